/*
 * Pins the byte-level rules without a device: the CRC, the frame around a command's blocks, the
 * block headers each command class writes, how values are encoded and decoded, how Intel HEX
 * records are placed in the image, and which block lengths the parser rejects. Blocks unwraps a
 * built packet by hand and checks its length prefix and CRC on the way, so every command test also
 * tests the framing. Record is public so that LineTests can build firmware files with it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using SunFlower.IOParameters;
using SunFlower.LineAssembly;
using Xunit;

namespace SunFlower.Tests
{
    /// <summary>
    /// The frame and block rules that the jobs rest on.
    /// </summary>
    public class ProtocolTests
    {
        [Fact]
        public void Crc16IsTheXmodemCrc()
        {
            // 0x31C3 is the published check value of CRC-16/XMODEM over the ASCII digits 1 to 9;
            // CRC gives the same value as two bytes, high byte first.
            Assert.Equal(0x31C3, BaseLineAssembly.CRC16(Encoding.ASCII.GetBytes("123456789")));
            Assert.Equal(new byte[] { 0x31, 0xC3 }, BaseLineAssembly.CRC(Encoding.ASCII.GetBytes("123456789")));
        }

        [Fact]
        public void PacketFramesTheBlocks()
        {
            // The body starts with its own length, 6, as two little-endian bytes, then a zero
            // byte, then one block whose two-byte length, 3, counts the length bytes and the
            // command code.
            byte[] body = { 0x06, 0x00, 0x00, 0x03, 0x00, CMD.CMD_GET_TIMESTR };
            byte[] expected = new byte[] { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xAA, 0x55 }.Concat(body)
                .Concat(BaseLineAssembly.CRC(body)).ToArray();
            Assert.Equal(expected, new CMD_GET_TIMESTR().LineAssembly.Packet());
        }

        static List<AssemblageItem> Blocks(FLABase command)
        {
            byte[] packet = command.LineAssembly.Packet();
            // A packet is 7 preamble bytes, the body and a 2-byte CRC, so the body is the packet
            // length minus 9.
            byte[] body = packet.Skip(7).Take(packet.Length - 9).ToArray();
            Assert.Equal(body.Length, (int)BaseLineAssembly.toUInt(body[0], body[1]));
            Assert.Equal(BaseLineAssembly.CRC(body), packet.Skip(packet.Length - 2).ToArray());
            // The 3-byte body header is skipped so that only blocks reach the parser.
            return BaseLineAssembly.Parser(body.Skip(3).ToArray());
        }

        static int[] Headers(FLABase command)
        {
            return Blocks(command).Select(item => item.header).ToArray();
        }

        [Fact]
        public void EveryCommandBuildsItsFrame()
        {
            Assert.Equal(new[] { CMD.CMD_GET_ASTRO_POS }, Headers(new CMD_GET_ASTRO_POS()));
            Assert.Equal(new[] { CMD.CMD_GET_COORD }, Headers(new CMD_GET_COORD()));
            // CMD_GET_PRM bundles three requests in one frame, in this order.
            Assert.Equal(new[] { CMD.CMD_GET_COORD, CMD.CMD_GET_ASTRO_POS, CMD.CMD_GET_TIMESTR }, Headers(new CMD_GET_PRM()));
            Assert.Equal(new[] { CMD.CMD_GET_REAL_POS }, Headers(new CMD_GET_REAL_POS()));
            Assert.Equal(new[] { CMD.CMD_MOVE_THSD_STEP_UP }, Headers(new CMD_MOVE_UP(CMD_MOVE.StepValue.THSD)));
            Assert.Equal(new[] { CMD.CMD_MOVE_ONE_STEP_DOWN }, Headers(new CMD_MOVE_DOWN(CMD_MOVE.StepValue.ONE)));
            Assert.Equal(new[] { CMD.CMD_MOVE_TEN_STEP_LEFT }, Headers(new CMD_MOVE_LEFT(CMD_MOVE.StepValue.TEN)));
            Assert.Equal(new[] { CMD.CMD_MOVE_HNDRD_STEP_RIGHT }, Headers(new CMD_MOVE_RIGHT(CMD_MOVE.StepValue.HNDRD)));
            Assert.Equal(new[] { CMD.CMD_READ_SUN_INTENS }, Headers(new CMD_READ_SUN_INTENS()));
            Assert.Equal(new[] { CMD.CMD_RECALIBRATE_X }, Headers(new CMD_RECALIBRATE_X()));
            Assert.Equal(new[] { CMD.CMD_RECALIBRATE_Y }, Headers(new CMD_RECALIBRATE_Y()));
            Assert.Equal(new[] { CMD.CMD_RECALIBRATE_XY }, Headers(new CMD_RECALIBRATE_XY()));
            Assert.Equal(new[] { CMD.CMD_SET_ASTRO_POS, CMD.BLK_TYPE_ASTRO_POS_X, CMD.BLK_TYPE_ASTRO_POS_Y }, Headers(new CMD_SET_ASTRO_POS(1, 2)));
            Assert.Equal(new[] { CMD.CMD_SET_COORD, CMD.BLK_TYPE_COORD_X, CMD.BLK_TYPE_COORD_Y, CMD.BLK_TYPE_COORD_MBARS }, Headers(new CMD_SET_COORD(1, 2, 3)));
            Assert.Equal(new[] { CMD.CMD_SET_REAL_POS, CMD.BLK_TYPE_REAL_POS_X, CMD.BLK_TYPE_REAL_POS_Y }, Headers(new CMD_SET_REAL_POS(1, 2)));
            // The time-setting command carries a time request too, which is why the device answers
            // it with the time.
            Assert.Equal(new[] { CMD.CMD_SET_TIME_FROMSTR, CMD.CMD_GET_TIMESTR }, Headers(new CMD_SET_TIME_FROMSTR(DateTime.UtcNow)));
        }

        [Fact]
        public void CommandValuesGoLittleEndianAndAsZeroTerminatedText()
        {
            // The first argument lands in the Y block and the second in the X block; 1013 is
            // 0x03F5, written low byte first as F5 03.
            var items = Blocks(new CMD_SET_COORD(55.75, -37.5, 1013));
            Assert.Equal("-37.5\0", Encoding.ASCII.GetString(items[1].content));
            Assert.Equal("55.75\0", Encoding.ASCII.GetString(items[2].content));
            Assert.Equal(new byte[] { 0xF5, 0x03 }, items[3].content);
            var time = Blocks(new CMD_SET_TIME_FROMSTR(new DateTime(2030, 1, 2, 3, 4, 5)));
            // 03:04:05 plus the command's two seconds gives 03:04:07, written as the digits
            // yyyyMMddHHmmss with a closing zero byte.
            Assert.Equal("20300102030407\0", Encoding.ASCII.GetString(time[0].content));
        }

        /// <summary>
        /// Builds one Intel HEX line: byte count, big-endian 16-bit address, type, data, then the
        /// low byte of the negated sum of those bytes; Record(0, 1) gives :00000001FF.
        /// </summary>
        public static string Record(int address, int type, params byte[] data)
        {
            byte[] fields = new byte[] { (byte)data.Length, (byte)(address >> 8), (byte)address, (byte)type }.Concat(data).ToArray();
            return ":" + BitConverter.ToString(fields).Replace("-", "") + ((byte)-fields.Sum(b => b)).ToString("X2");
        }

        [Fact]
        public void IntelHexRecordsPlaceTheirBytes()
        {
            string file = Path.GetTempFileName();
            // Type 2 with 0x0800 sets a segment base of 0x0800 × 16 = 0x8000, so 0xAA lands at
            // 0x8010; type 4 with 0x0001 sets a linear base of 0x10000, so 0xBB lands at 0x10020;
            // the type 5 record places no bytes.
            File.WriteAllLines(file, new[] {
                Record(0x0000, 0, 0x01, 0x02),
                Record(0, 2, 0x08, 0x00), Record(0x0010, 0, 0xAA),
                Record(0, 4, 0x00, 0x01), Record(0x0020, 0, 0xBB),
                Record(0, 5, 0x00, 0x00, 0x00, 0x00),
                // Past the 128 KB of program memory, as a configuration word is.
                Record(0, 4, 0x00, 0x30), Record(0x0000, 0, 0xDD),
                Record(0, 1), Record(0x0030, 0, 0xCC) });
            var hex = new BinIntelHEX(file);
            // Byte 2 is never written, so it reads 0xFF, the value of every gap in the image.
            Assert.Equal(new byte[] { 0x01, 0x02, 0xFF }, hex.HEXdata.Take(3));
            Assert.Equal(0xAA, hex.HEXdata[0x8010]);
            Assert.Equal(0xBB, hex.HEXdata[0x10020]);
            // Records after the end-of-file record are not read.
            Assert.Equal(0xFF, hex.HEXdata[0x10030]);
            // The extent is the highest placed address plus one, 0x10020 + 1; the 0xDD past
            // program memory does not raise it.
            Assert.Equal(0x10021, hex.ExtentData);
            Assert.StartsWith("00000: 01 02 FF", hex.ToString());
            // The dump rows start with a five-digit hex address, and string interpolation gives
            // the same text as ToString.
            Assert.Equal(hex.ToString(), $"{hex}");
        }

        [Theory]
        [InlineData(new byte[] { 0x03 })]
        [InlineData(new byte[] { 0x02, 0x00, 0x10 })]
        [InlineData(new byte[] { 0x05, 0x00, 0x10, 0x01 })]
        [InlineData(new byte[] { 0x03, 0x00, 0x10, 0x09, 0x00 })]
        public void ParserRejectsBadBlockLengths(byte[] payload)
        {
            // Traced cases: a lone byte holds no full length; length 2 is shorter than a block's
            // own length bytes and header; length 5 claims more than the 4 bytes present; a valid
            // 3-byte block is followed by a length of 9 with only 2 bytes left.
            Assert.Throws<FormatException>(() => BaseLineAssembly.Parser(payload));
        }

        [Fact]
        public void BlocksAreDecoded()
        {
            byte[] minusOne = { 0xFF, 0xFF, 0xFF, 0xFF };
            // Fourteen digits with a closing zero become the two-space format the time group
            // shows; an 8-digit date alone throws.
            Assert.Equal("2026.12.16  02:10:25", new BLK_TYPE_TIME_STR(Encoding.ASCII.GetBytes("20261216021025\0")).Param);
            Assert.Throws<ArgumentOutOfRangeException>(() => new BLK_TYPE_TIME_STR(Encoding.ASCII.GetBytes("20261216\0")));
            // Four 0xFF bytes decode as −1, so the position is a signed 32-bit value.
            Assert.Equal(-1, new BLK_TYPE_REAL_POS_X(minusOne).Param);
            Assert.Equal(-1 / 3200.0, new BLK_TYPE_ASTRO_POS_Y(minusOne).Param);
            // 00 19 00 00 read little-endian is 0x1900, 6400, and 6400 / 3200 = 2.0; the Y block
            // is scaled the same way, giving −1/3200 for −1.
            Assert.Equal(2.0, new BLK_TYPE_ASTRO_POS_X(new byte[] { 0x00, 0x19, 0x00, 0x00 }).Param);
            // The text ends at the first zero byte; whatever follows it is ignored.
            Assert.Equal("55.75", new BLK_TYPE_COORD_Y(Encoding.ASCII.GetBytes("55.75\0xyz")).Param);
            Assert.Equal(1013u, new BLK_TYPE_COORD_MBARS(new byte[] { 0xF5, 0x03 }).Param);
            // BLK_TYPE_2CH3 reads the first four bytes little-endian and ignores the fifth;
            // BLK_TYPE_1CH0 gives 0 for an empty block.
            Assert.Equal(0x04030201u, new BLK_TYPE_2CH3(new byte[] { 1, 2, 3, 4, 5 }).Param);
            Assert.Equal(0u, new BLK_TYPE_1CH0(new byte[0]).Param);
        }
    }
}
