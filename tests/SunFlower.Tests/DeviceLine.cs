using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using SunFlower;

namespace SunFlower.Tests
{
    /// <summary>
    /// A serial line for one test: a socat pty pair with the device stand-in from stubs/ on the
    /// device's end, or nothing there for a silent device. The program opens Port.
    /// </summary>
    sealed class DeviceLine : IDisposable
    {
        readonly List<Process> processes = new List<Process>();
        public readonly string Port;
        public readonly List<string> DeviceLog = new List<string>();

        public DeviceLine(bool withDevice = true)
        {
            // A new Guid, formatted without dashes, gives every line its own folder, so the links
            // of two lines never collide.
            string dir = Path.Combine(Path.GetTempPath(), "sunflower-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            Port = Path.Combine(dir, "port");
            string device = Path.Combine(dir, "device");
            // raw,echo=0 on both ends passes bytes unchanged and echoes nothing back to the
            // sender.
            Start("socat", "pty,raw,echo=0,link=" + device + " pty,raw,echo=0,link=" + Port);
            // The links exist only once socat has made the ptys, so the constructor polls for up
            // to 5 s and throws if they never appear.
            Assert(WaitFor(() => File.Exists(device) && File.Exists(Port)), "socat made no pty pair");
            if (!withDevice) return;
            string root = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(root, "stubs", "device.py"))) root = Path.GetDirectoryName(root);
            Process stand = Start("python3", "-u " + Path.Combine(root, "stubs", "device.py") + " " + device + " --lat 55.75 --lon 37.62 --mbar 1013");
            // The handler runs on another thread while tests read DeviceLog, hence the lock; a
            // null Data marks the end of the stream and is skipped.
            stand.OutputDataReceived += (s, e) => { if (e.Data != null) lock (DeviceLog) DeviceLog.Add(e.Data); };
            stand.BeginOutputReadLine();
            Assert(WaitFor(() => Logged("listening")), "the device stand-in did not start");
        }

        Process Start(string file, string arguments)
        {
            var info = new ProcessStartInfo(file, arguments) { UseShellExecute = false, RedirectStandardOutput = true };
            Process process = Process.Start(info);
            processes.Add(process);
            return process;
        }

        public bool Logged(string text)
        {
            lock (DeviceLog) return DeviceLog.Any(line => line.Contains(text));
        }

        /// <summary>
        /// Polls every 20 ms, about 250 times with the default 5000 ms, and checks once more after
        /// the deadline, so a condition that turns true at the very end still counts.
        /// </summary>
        public static bool WaitFor(Func<bool> condition, int milliseconds = 5000)
        {
            for (var watch = Stopwatch.StartNew(); watch.ElapsedMilliseconds < milliseconds; Thread.Sleep(20))
                if (condition()) return true;
            return condition();
        }

        static void Assert(bool condition, string message)
        {
            if (!condition) throw new InvalidOperationException(message);
        }

        public void Dispose()
        {
            foreach (Process process in processes)
                if (!process.HasExited) process.Kill();
        }
    }

    /// <summary>
    /// A PortManager joined to the line as Form1 joins it: the port is set, then the handlers are
    /// attached. It records every block and status it raises.
    /// </summary>
    sealed class Station : IDisposable
    {
        public readonly PortManager Manager = new PortManager();
        readonly List<object> blocks = new List<object>();
        readonly List<StatusEventArgs> statuses = new List<StatusEventArgs>();

        public Station(string port, int speed = 9600)
        {
            Manager.SetPort(port, speed);
            Manager.ActionRecept += (s, e) => { lock (blocks) blocks.Add(((ReceptEventArgs)e).Data); };
            Manager.ActionStatus += (s, e) => { lock (statuses) statuses.Add((StatusEventArgs)e); };
        }

        public List<object> Blocks
        {
            get { lock (blocks) return blocks.ToList(); }
        }

        public List<StatusEventArgs> Statuses
        {
            get { lock (statuses) return statuses.ToList(); }
        }

        /// <summary>
        /// Waits up to 5 s for a block of type T and returns the latest one recorded; if none
        /// comes, it returns default(T).
        /// </summary>
        public T Block<T>()
        {
            T found = default(T);
            DeviceLine.WaitFor(() => (found = Blocks.OfType<T>().LastOrDefault()) != null);
            return found;
        }

        public void Dispose()
        {
            Manager.Dispose();
        }
    }
}
