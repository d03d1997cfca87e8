// Stand-in for OpenNETCF.IO.Serial (Port, its settings and enums) over System.IO.Ports; "COMn:" maps to a device path by a setting.
using System;
using System.IO;
using System.IO.Ports;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace OpenNETCF.IO.Serial
{
    public enum BaudRates
    {
        CBR_110 = 110, CBR_300 = 300, CBR_600 = 600, CBR_1200 = 1200, CBR_2400 = 2400, CBR_4800 = 4800,
        CBR_9600 = 9600, CBR_14400 = 14400, CBR_19200 = 19200, CBR_38400 = 38400, CBR_57600 = 57600, CBR_115200 = 115200
    }

    /// <summary>CE numbering: 0 None, 1 Odd, 2 Even, 3 Mark, 4 Space.</summary>
    public enum Parity { None = 0, Odd = 1, Even = 2, Mark = 3, Space = 4 }

    /// <summary>CE numbering: 0 one, 1 one and a half, 2 two.</summary>
    public enum StopBits { One = 0, OnePointFive = 1, Two = 2 }

    public class DetailedPortSettings
    {
        public BaudRates BaudRate = BaudRates.CBR_9600;
        public byte ByteSize = 8;
        public Parity Parity = Parity.None;
        public StopBits StopBits = StopBits.One;
    }

    /// <summary>Maps a CE port name to this machine's device: "COMn:" or "\$device\COMn" goes to the environment
    /// variable GPS_PORT_COMn, else GPS_PORT, else /dev/ttyS(n-1).</summary>
    public static class PortNames
    {
        public static string DevicePath(string cePort)
        {
            Match m = Regex.Match(cePort ?? "", @"COM(\d+)", RegexOptions.IgnoreCase);
            if (!m.Success) return cePort;
            int n = int.Parse(m.Groups[1].Value);
            return Environment.GetEnvironmentVariable("GPS_PORT_COM" + n)
                ?? Environment.GetEnvironmentVariable("GPS_PORT")
                ?? "/dev/ttyS" + (n - 1);
        }

        internal static SerialLink Open(string cePort, int baud, int byteSize, int parity, int stopBits)
        {
            return new SerialLink(DevicePath(cePort), baud, byteSize, parity, stopBits);
        }
    }

    /// <summary>An open serial device: System.IO.Ports's SerialPort where it takes the device. A pseudo-terminal (the
    /// receiver stand-in's socat pty), which Mono's SerialPort refuses on current kernels (its modem-line ioctl fails
    /// with ENOTTY), is read and written through libc instead.</summary>
    internal sealed class SerialLink : IDisposable
    {
        private SerialPort sp;
        private int fd = -1;

        [StructLayout(LayoutKind.Sequential)] private struct PollFd { public int fd; public short events, revents; }
        [DllImport("libc", SetLastError = true)] private static extern int open(string path, int flags);
        [DllImport("libc")] private static extern int close(int fd);
        [DllImport("libc", SetLastError = true)] private static extern IntPtr read(int fd, byte[] buf, IntPtr count);
        [DllImport("libc", SetLastError = true)] private static extern IntPtr write(int fd, byte[] buf, IntPtr count);
        [DllImport("libc", SetLastError = true)] private static extern int poll([In, Out] PollFd[] fds, uint n, int timeout);
        [DllImport("libc")] private static extern int ioctl(int fd, int request, out int value);
        [DllImport("libc")] private static extern IntPtr realpath(string path, IntPtr resolved);

        public SerialLink(string path, int baud, int byteSize, int parity, int stopBits)
        {
            sp = new SerialPort(path, baud, (System.IO.Ports.Parity)parity, byteSize,
                stopBits == 2 ? System.IO.Ports.StopBits.Two : stopBits == 1 ? System.IO.Ports.StopBits.OnePointFive : System.IO.Ports.StopBits.One);
            sp.ReadTimeout = 200;
            try { sp.Open(); }
            catch (IOException)
            {
                IntPtr real = realpath(path, IntPtr.Zero);
                if (real == IntPtr.Zero || !Marshal.PtrToStringAnsi(real).StartsWith("/dev/pts/")) throw;
                sp = null;
                fd = open(path, 2 | 0x100 | 0x800); // O_RDWR | O_NOCTTY | O_NONBLOCK
                if (fd < 0) throw new IOException("Cannot open " + path + " (errno " + Marshal.GetLastWin32Error() + ")");
            }
        }

        /// <summary>Waits up to timeout ms for data; returns 0 when none came.</summary>
        public int Read(byte[] buffer, int timeout)
        {
            if (sp != null)
            {
                try { return sp.Read(buffer, 0, buffer.Length); }
                catch (TimeoutException) { return 0; }
            }
            var p = new[] { new PollFd { fd = fd, events = 1 } };
            if (poll(p, 1, timeout) <= 0) return 0;
            if ((p[0].revents & 1) == 0) throw new IOException("Serial device closed");
            long n = read(fd, buffer, (IntPtr)buffer.Length).ToInt64();
            if (n <= 0) throw new IOException("Serial device closed");
            return (int)n;
        }

        public void Write(byte[] data)
        {
            if (sp != null) { sp.Write(data, 0, data.Length); return; }
            if (write(fd, data, (IntPtr)data.Length).ToInt64() != data.Length) throw new IOException("Write to serial device failed");
        }

        public int BytesToRead
        {
            get
            {
                if (sp != null) return sp.BytesToRead;
                int n;
                return ioctl(fd, 0x541B, out n) == 0 ? n : 0; // FIONREAD
            }
        }

        public void Dispose()
        {
            if (sp != null) sp.Close();
            if (fd >= 0) close(fd);
            sp = null;
            fd = -1;
        }
    }

    public class Port : IDisposable
    {
        private readonly string portName;
        private SerialLink link;
        public DetailedPortSettings Settings = new DetailedPortSettings();

        public Port(string portName) { this.portName = portName; }

        public bool IsOpen { get { return link != null; } }

        public bool Open()
        {
            // The real OpenNETCF Port opens the Windows CE port name such as "COM1:" directly
            // through the Windows serial driver. Here the name is first mapped by PortNames to a
            // device path: GPS_PORT_COM1, else GPS_PORT, else /dev/ttyS0 for "COM1:".
            link = PortNames.Open(portName, (int)Settings.BaudRate, Settings.ByteSize, (int)Settings.Parity, (int)Settings.StopBits);
            return true;
        }

        public int InBufferCount { get { return IsOpen ? link.BytesToRead : 0; } }

        /// <summary>Reads what is waiting in the input buffer.</summary>
        public byte[] Input
        {
            get
            {
                byte[] data = new byte[InBufferCount];
                int n = data.Length == 0 ? 0 : link.Read(data, 0);
                Array.Resize(ref data, n);
                return data;
            }
        }

        public void Close() { if (link != null) link.Dispose(); link = null; }

        public void Dispose() { Close(); }
    }
}
