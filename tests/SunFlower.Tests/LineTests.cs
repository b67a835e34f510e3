using System;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using SunFlower.IOParameters;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace SunFlower.Tests
{
    /// <summary>
    /// The jobs of the control program, through PortManager, PortHandler and the command classes
    /// as Form1 joins them, against the device stand-in over a pty pair.
    /// </summary>
    public class LineTests
    {
        static void RequestAll(PortManager manager)
        {
            // Form1_Load and Обновить данные send the same three requests in this order.
            manager.AddToSend(new CMD_GET_ASTRO_POS());
            manager.AddToSend(new CMD_GET_COORD());
            // The request that is sent goes out first, and the queued ones follow in queue order,
            // which is why the time block leads the expected sequence of six blocks.
            manager.Send(new CMD_GET_TIMESTR());
        }

        [Fact]
        public void StartAndRefreshFillTimeSunAndStation()
        {
            using (var line = new DeviceLine())
            using (var station = new Station(line.Port))
            {
                // A second round on the same Station must add six more blocks, 12 in all, so a
                // refresh works after the first exchange has finished.
                for (int round = 1; round <= 2; round++)
                {
                    RequestAll(station.Manager);
                    Assert.True(DeviceLine.WaitFor(() => station.Blocks.Count == 6 * round), "blocks: " + station.Blocks.Count);
                }
                var types = station.Blocks.Take(6).Select(b => b.GetType().Name);
                Assert.Equal(new[] { "BLK_TYPE_TIME_STR", "BLK_TYPE_ASTRO_POS_X", "BLK_TYPE_ASTRO_POS_Y",
                    "BLK_TYPE_COORD_X", "BLK_TYPE_COORD_Y", "BLK_TYPE_COORD_MBARS" }, types);
                DateTime deviceTime = DateTime.ParseExact(station.Block<BLK_TYPE_TIME_STR>().Param, "yyyy.MM.dd  HH:mm:ss", null);
                Assert.InRange((DateTime.UtcNow - deviceTime).TotalSeconds, -2, 5);
                Assert.InRange(station.Block<BLK_TYPE_ASTRO_POS_X>().Param, 0, 360);
                Assert.InRange(station.Block<BLK_TYPE_ASTRO_POS_Y>().Param, 0, 180);
                Assert.Equal("55.75", station.Block<BLK_TYPE_COORD_Y>().Param);
                Assert.Equal("37.62", station.Block<BLK_TYPE_COORD_X>().Param);
                Assert.Equal(1013u, station.Block<BLK_TYPE_COORD_MBARS>().Param);
            }
        }

        [Fact]
        public void PortThatDoesNotExistReportsAnError()
        {
            // No DeviceLine is opened, so opening the port fails; the Error status is checked
            // without waiting, so it must already be recorded when RequestAll returns.
            using (var station = new Station("/nonexistent/port"))
            {
                RequestAll(station.Manager);
                Assert.Contains(station.Statuses, s => s.Status == PortStatus.Error);
                // PortManager's session timer is static: this session ends before the next test.
                Assert.True(DeviceLine.WaitFor(() => !station.Manager.Session));
            }
        }

        [Fact]
        public void SetTimeSetsTheDeviceClock()
        {
            using (var line = new DeviceLine())
            using (var station = new Station(line.Port))
            {
                // The reply is the device's clock read after setting it, so the last digit of the
                // seconds is left open in the check.
                station.Manager.Send(new CMD_SET_TIME_FROMSTR(new DateTime(2030, 1, 2, 3, 4, 5)));
                // The command adds two seconds for the time the frame takes to arrive.
                Assert.StartsWith("2030.01.02  03:04:0", station.Block<BLK_TYPE_TIME_STR>().Param);
                Assert.True(line.Logged("SET_TIME_FROMSTR: 2030-01-02 03:04:07"));
            }
        }

        [Fact]
        public void SetCoordinatesReturnsWhatTheDeviceStored()
        {
            using (var line = new DeviceLine())
            using (var station = new Station(line.Port))
            {
                // A negative value and four decimals come back as the same text, and the pressure
                // comes back as an unsigned number.
                station.Manager.Send(new CMD_SET_COORD(-33.8688, 151.2093, 998));
                Assert.Equal(998u, station.Block<BLK_TYPE_COORD_MBARS>().Param);
                Assert.Equal("-33.8688", station.Block<BLK_TYPE_COORD_Y>().Param);
                Assert.Equal("151.2093", station.Block<BLK_TYPE_COORD_X>().Param);
            }
        }

        [Fact]
        public void ZeroPositionSearchAnswersWithPositions()
        {
            using (var line = new DeviceLine())
            using (var station = new Station(line.Port))
            {
                // Zero-position search on both axes is answered with a status block and both real
                // positions at 0.
                station.Manager.Send(new CMD_RECALIBRATE_XY());
                Assert.NotNull(station.Block<BLK_TYPE_POS_STATUS>());
                Assert.Equal(0, station.Block<BLK_TYPE_REAL_POS_X>().Param);
                Assert.Equal(0, station.Block<BLK_TYPE_REAL_POS_Y>().Param);
                Assert.True(line.Logged("RECALIBRATE_XY"));
            }
        }

        [Fact]
        public void PortIsReopenedWithNewSettings()
        {
            using (var line = new DeviceLine())
            using (var station = new Station(line.Port))
            {
                // SetPort is called again on an open manager; the Free status names the new speed,
                // and a reply to the next command shows the port was reopened on the same pty.
                station.Manager.SetPort(line.Port, 19200);
                Assert.Contains(station.Statuses, s => s.Status == PortStatus.Free && s.Message.EndsWith("19200 b/s"));
                station.Manager.Send(new CMD_GET_COORD());
                Assert.Equal(1013u, station.Block<BLK_TYPE_COORD_MBARS>().Param);
            }
        }

        [Fact]
        public void SilentDeviceEndsTheSessionAndDropsTheQueue()
        {
            // Only the pty pair exists here, so nothing ever answers.
            using (var line = new DeviceLine(withDevice: false))
            using (var station = new Station(line.Port))
            {
                RequestAll(station.Manager);
                // The session is open as soon as the first request is sent, while its reply is
                // awaited.
                Assert.True(station.Manager.Session);
                // A command sent while a session is open is dropped, as Form1's search items are.
                station.Manager.Send(new CMD_RECALIBRATE_X());
                // The status list is joined into the failure message, so a timeout shows what
                // PortManager did report.
                Assert.True(DeviceLine.WaitFor(() => station.Statuses.Any(s => s.Message == "Прибор недоступен")), string.Join("; ", station.Statuses.Select(s => s.Status + " " + s.Message)));
                Assert.False(station.Manager.Session);
                // After 1.5 s more there is still a single Write status: only the first request
                // went out, and neither the queued requests nor the dropped command were written.
                Thread.Sleep(1500);
                Assert.Single(station.Statuses, s => s.Status == PortStatus.Write);
            }
        }

        [Fact]
        public void FirmwareFileIsWrittenToProgramMemory()
        {
            // Two 4-byte records at 0x0000 and 0x0050 give an extent of 0x54, 84 bytes, so Pieces
            // makes two commands: 64 bytes from 0 and 20 bytes from 0x40, with 0xFF in the gaps.
            string file = Path.GetTempFileName();
            File.WriteAllLines(file, new[] { ProtocolTests.Record(0x0000, 0, 0x00, 0x01, 0x02, 0x03),
                ProtocolTests.Record(0x0050, 0, 0xDE, 0xAD, 0xBE, 0xEF), ProtocolTests.Record(0, 1) });
            var commands = IOControllers.BootDialog.Pieces(new BinIntelHEX(file)).ToList();
            using (var line = new DeviceLine())
            using (var station = new Station(line.Port))
            {
                // BootDialog queues the rest before it sends the first.
                foreach (FLABase command in commands.Skip(1)) station.Manager.AddToSend(command);
                station.Manager.Send(commands[0]);
                string blank = string.Concat(Enumerable.Repeat(" FF", 16));
                // The second piece is written last, so the test waits for it; the first piece is
                // then already logged as 00 01 02 03 followed by 60 FF bytes, 12 plus 48.
                Assert.True(DeviceLine.WaitFor(() => line.Logged("WRITE_PROG_MEM: 00040" + blank + " DE AD BE EF")));
                Assert.True(line.Logged("WRITE_PROG_MEM: 00000 00 01 02 03" + blank.Substring(0, 36) + blank + blank + blank));
                // One Free status per piece, the same statuses BootDialog counts as written
                // pieces.
                Assert.True(DeviceLine.WaitFor(() => station.Statuses.Count(s => s.Status == PortStatus.Free) == 2));
            }
        }

        [Fact]
        public void HelpFileShipsBesideTheProgram()
        {
            // Form1's helpProvider1 names res/Help.chm, relative to the program's folder.
            byte[] help = File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "res", "Help.chm"));
            // A compiled HTML Help file begins with the ITSF signature, so this checks the file's
            // type as well as its presence.
            Assert.Equal("ITSF", Encoding.ASCII.GetString(help, 0, 4));
        }

        [Fact]
        public void ClosingClosesThePort()
        {
            using (var line = new DeviceLine())
            {
                // Port is a symlink made by socat; readlink gives the pty path that an open
                // descriptor of this process would point to.
                string pty = ReadLink(line.Port);
                var station = new Station(line.Port);
                // While Station holds the port, the pty is among this process's open files; after
                // Dispose it must be gone.
                Assert.Contains(pty, OpenFiles());
                station.Dispose();
                Assert.DoesNotContain(pty, OpenFiles());
            }
        }

        /// <summary>
        /// libc's readlink returns the number of bytes written, with no terminating zero, or -1 on
        /// failure, which ReadLink turns into an empty string.
        /// </summary>
        [DllImport("libc")]
        static extern int readlink(string path, byte[] buffer, int size);

        static string ReadLink(string path)
        {
            var buffer = new byte[4096];
            int length = readlink(path, buffer, buffer.Length);
            return length > 0 ? Encoding.UTF8.GetString(buffer, 0, length) : "";
        }

        static string[] OpenFiles()
        {
            // Each entry in /proc/self/fd is a link to one file this process has open.
            return Directory.GetFiles("/proc/self/fd").Select(ReadLink).ToArray();
        }
    }
}
