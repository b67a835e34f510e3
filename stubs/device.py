#!/usr/bin/env python3
"""Stand-in for the sun-tracking device on the serial line; the device itself is not here.

It opens its end of a pty pair (made by socat) as a plain file, reads the program's frames, drops a
frame whose CRC is wrong and answers each request frame with one reply frame of the same framing,
from its own state: a clock, the station coordinates and pressure and the two axis positions; a
program memory write is acknowledged. It prints a line for each command it handles.

usage: device.py PORT [--lat DEG] [--lon DEG] [--mbar HPA]
"""
import argparse
import math
import os
import struct
import sys
from datetime import datetime, timedelta, timezone

GET_TIMESTR, SET_TIME_FROMSTR = 0x10, 0x11
RECALIBRATE_X, RECALIBRATE_Y, RECALIBRATE_XY = 0x1B, 0x1C, 0x1D
GET_ASTRO_POS, SET_COORD, GET_COORD = 0x1F, 0x20, 0x21
WRITE_PROG_MEM = 0x2B
TIME_STR, REAL_POS_X, REAL_POS_Y, POS_STATUS = 0x80, 0x81, 0x82, 0x83
ASTRO_POS_X, ASTRO_POS_Y = 0x84, 0x85
COORD_X, COORD_Y, COORD_MBARS = 0x86, 0x87, 0x88
PROG_ADRS, PROG_BYTES, PROG_RSLT = 0x8A, 0x8B, 0x8C


def crc16(data):
    """CRC-16 with polynomial 0x1021 and start value 0, bit by bit."""
    crc = 0
    for byte in data:
        crc ^= byte << 8
        for _ in range(8):
            crc = ((crc << 1) ^ 0x1021 if crc & 0x8000 else crc << 1) & 0xFFFF
    return crc


def block(header, content=b""):
    return struct.pack("<HB", len(content) + 3, header) + content


def frame(blocks):
    body = struct.pack("<HB", len(blocks) + 3, 0) + blocks
    return b"\xFF" * 5 + b"\xAA\x55" + body + struct.pack(">H", crc16(body))


def text(value):
    return value.encode("ascii") + b"\0"


def sun_position(when, lat, lon):
    """Azimuth (from north, clockwise) and zenith in degrees, by the low-precision solar formulas."""
    d = (when - datetime(2000, 1, 1, 12, tzinfo=timezone.utc)).total_seconds() / 86400
    g = math.radians(357.529 + 0.98560028 * d)
    q = 280.459 + 0.98564736 * d
    ecl_lon = math.radians(q + 1.915 * math.sin(g) + 0.020 * math.sin(2 * g))
    eps = math.radians(23.439 - 0.00000036 * d)
    ra = math.atan2(math.cos(eps) * math.sin(ecl_lon), math.cos(ecl_lon))
    dec = math.asin(math.sin(eps) * math.sin(ecl_lon))
    hour_angle = math.radians(18.697374558 * 15 + 24.06570982441908 * 15 * d + lon) - ra
    phi = math.radians(lat)
    alt = math.asin(math.sin(phi) * math.sin(dec) + math.cos(phi) * math.cos(dec) * math.cos(hour_angle))
    az = math.atan2(-math.sin(hour_angle), math.tan(dec) * math.cos(phi) - math.sin(phi) * math.cos(hour_angle))
    return math.degrees(az) % 360, 90 - math.degrees(alt)


class Device:
    def __init__(self, lat, lon, mbar):
        self.clock_offset = timedelta(0)
        self.lat, self.lon, self.mbar = lat, lon, mbar
        self.pos_x = self.pos_y = 0

    def now(self):
        return datetime.now(timezone.utc) + self.clock_offset

    def time_blocks(self):
        return block(TIME_STR, text(self.now().strftime("%Y%m%d%H%M%S")))

    def coord_blocks(self):
        return (block(COORD_X, text("%.8g" % self.lon)) + block(COORD_Y, text("%.8g" % self.lat))
                + block(COORD_MBARS, struct.pack("<H", self.mbar)))

    def position_blocks(self):
        return (block(REAL_POS_X, struct.pack("<i", self.pos_x)) + block(REAL_POS_Y, struct.pack("<i", self.pos_y))
                + block(POS_STATUS, b"\0"))

    def answer(self, blocks):
        """Applies the request's blocks to the state, then builds the reply's blocks."""
        values = {header: content for header, content in blocks}
        reply = b""
        for header, content in blocks:
            if header == GET_TIMESTR:
                reply += self.time_blocks()
                log("GET_TIMESTR", self.now().strftime("%Y-%m-%d %H:%M:%S"))
            elif header == SET_TIME_FROMSTR:
                wanted = datetime.strptime(content.rstrip(b"\0").decode("ascii"), "%Y%m%d%H%M%S")
                self.clock_offset = wanted.replace(tzinfo=timezone.utc) - datetime.now(timezone.utc)
                log("SET_TIME_FROMSTR", wanted.strftime("%Y-%m-%d %H:%M:%S"))
            elif header == GET_ASTRO_POS:
                az, zen = sun_position(self.now(), self.lat, self.lon)
                reply += block(ASTRO_POS_X, struct.pack("<i", round(az * 3200)))
                reply += block(ASTRO_POS_Y, struct.pack("<i", round(zen * 3200)))
                log("GET_ASTRO_POS", "azimuth %.3f zenith %.3f" % (az, zen))
            elif header in (GET_COORD, SET_COORD):
                if header == SET_COORD:
                    self.lon = float(values[COORD_X].rstrip(b"\0"))
                    self.lat = float(values[COORD_Y].rstrip(b"\0"))
                    self.mbar = struct.unpack("<H", values[COORD_MBARS][:2])[0]
                reply += self.coord_blocks()
                log("SET_COORD" if header == SET_COORD else "GET_COORD",
                    "lat %.8g lon %.8g mbar %d" % (self.lat, self.lon, self.mbar))
            elif header in (RECALIBRATE_X, RECALIBRATE_Y, RECALIBRATE_XY):
                if header != RECALIBRATE_Y:
                    self.pos_x = 0
                if header != RECALIBRATE_X:
                    self.pos_y = 0
                reply += self.position_blocks()
                log({RECALIBRATE_X: "RECALIBRATE_X", RECALIBRATE_Y: "RECALIBRATE_Y"}.get(header, "RECALIBRATE_XY"),
                    "x %d y %d" % (self.pos_x, self.pos_y))
            elif header == WRITE_PROG_MEM:
                address = struct.unpack("<I", values[PROG_ADRS][:4])[0]
                data = values[PROG_BYTES]
                reply += block(PROG_RSLT, b"\0")
                log("WRITE_PROG_MEM", "%05X %s" % (address, data.hex(" ").upper()))
            elif header < 0x80:
                log("unknown command 0x%02X" % header, content.hex(" "))
        return reply


def log(command, values):
    print("%s: %s" % (command, values), flush=True)


def parse_blocks(body):
    blocks, pos = [], 0
    while pos + 3 <= len(body):
        length = struct.unpack_from("<H", body, pos)[0]
        if length < 3 or pos + length > len(body):
            raise ValueError("bad block length")
        blocks.append((body[pos + 2], body[pos + 3:pos + length]))
        pos += length
    return blocks


def frames(port):
    """Yields the block part of each frame read from the line whose CRC is right."""
    buffer = b""
    while True:
        start = buffer.find(b"\xAA\x55")
        if start >= 0 and len(buffer) >= start + 4:
            length = struct.unpack_from("<H", buffer, start + 2)[0]
            end = start + 2 + length + 2
            if len(buffer) >= end:
                body, crc = buffer[start + 2:end - 2], buffer[end - 2:end]
                buffer = buffer[end:]
                if struct.unpack(">H", crc)[0] != crc16(body):
                    log("CRC error", "frame dropped")
                elif body[2] == 0:
                    yield body[3:]
                continue
        chunk = os.read(port, 4096)
        if not chunk:
            return
        buffer += chunk


def main():
    parser = argparse.ArgumentParser(description="Stand-in for the sun-tracking device.")
    parser.add_argument("port", help="the device's end of the pty pair")
    parser.add_argument("--lat", type=float, default=55.7558, help="station latitude, degrees")
    parser.add_argument("--lon", type=float, default=37.6173, help="station longitude, degrees")
    parser.add_argument("--mbar", type=int, default=1013, help="air pressure, hPa")
    args = parser.parse_args()
    device = Device(args.lat, args.lon, args.mbar)
    port = os.open(args.port, os.O_RDWR | os.O_NOCTTY)
    log("device", "listening on %s" % args.port)
    for body in frames(port):
        try:
            os.write(port, frame(device.answer(parse_blocks(body))))
        except (ValueError, KeyError, struct.error) as error:
            log("bad request", repr(error))


if __name__ == "__main__":
    sys.exit(main())
