// Stand-in for Microsoft.WindowsCE.Forms.MessageWindow and Message: a message-only window; the OS side (BroadcastPortChange) delivers WM_DEVICECHANGE for a port arrival or removal.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;

namespace Microsoft.WindowsCE.Forms
{
    public struct Message
    {
        public IntPtr HWnd { get; set; }
        public int Msg { get; set; }
        public IntPtr WParam { get; set; }
        public IntPtr LParam { get; set; }
        public IntPtr Result { get; set; }

        public static Message Create(IntPtr hWnd, int msg, IntPtr wparam, IntPtr lparam)
        {
            return new Message { HWnd = hWnd, Msg = msg, WParam = wparam, LParam = lparam };
        }
    }

    /// <summary>A window that only receives messages. Each is handled on the thread (synchronization
    /// context) that created it, as a window's messages are on CE.</summary>
    public class MessageWindow : IDisposable
    {
        public const int WM_DEVICECHANGE = 0x0219;
        private const int DBT_DEVICEARRIVAL = 0x8000;
        private const int DBT_DEVICEREMOVECOMPLETE = 0x8004;
        private const int DBT_DEVTYP_PORT = 3;

        private static readonly List<MessageWindow> s_windows = new List<MessageWindow>();
        private static int s_lastHandle = 0x10000;

        private readonly SynchronizationContext _context;
        private readonly Thread _thread = Thread.CurrentThread;

        public MessageWindow()
        {
            _context = SynchronizationContext.Current;
            Hwnd = new IntPtr(Interlocked.Increment(ref s_lastHandle));
            lock (s_windows)
                s_windows.Add(this);
        }

        public IntPtr Hwnd { get; private set; }

        protected virtual void WndProc(ref Message m)
        {
        }

        public void Dispose()
        {
            lock (s_windows)
                s_windows.Remove(this);
        }

        /// <summary>What the OS does when a serial port comes or goes: WM_DEVICECHANGE to every window whose thread still runs,
        /// WParam the event and LParam a DEV_BROADCAST_PORT block (size, type, reserved, then the name in UTF-16).</summary>
        public static void BroadcastPortChange(bool arrived, string portName)
        {
            byte[] name = System.Text.Encoding.Unicode.GetBytes(portName + "\0");
            IntPtr block = Marshal.AllocHGlobal(12 + name.Length);
            try
            {
                Marshal.WriteInt32(block, 0, 12 + name.Length);
                Marshal.WriteInt32(block, 4, DBT_DEVTYP_PORT);
                Marshal.WriteInt32(block, 8, 0);
                Marshal.Copy(name, 0, block + 12, name.Length);
                MessageWindow[] windows;
                lock (s_windows)
                    windows = s_windows.ToArray();
                foreach (MessageWindow w in windows.Where(w => w._thread.IsAlive))
                    w.Deliver(Message.Create(w.Hwnd, WM_DEVICECHANGE, new IntPtr(arrived ? DBT_DEVICEARRIVAL : DBT_DEVICEREMOVECOMPLETE), block));
            }
            finally
            {
                Marshal.FreeHGlobal(block);
            }
        }

        private IntPtr Deliver(Message m)
        {
            if (_context == null || _context == SynchronizationContext.Current)
            {
                WndProc(ref m);
                return m.Result;
            }
            _context.Send(state => WndProc(ref m), null);
            return m.Result;
        }
    }
}
