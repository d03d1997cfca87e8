/*
 * Runs a background thread that keeps putting the device into standby through the native library,
 * blocks in the native wait, then asks the registered callback what to do next. The thread starts
 * in the constructor, so a callback set afterwards misses any wait that returned before it was
 * assigned. Disposing clears the run flag, calls the native stop and joins the thread, whose
 * finally block closes the native library.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;

namespace PsionPowerButtonControl
{
    // Management class
    public class PsionPowerButton : IDisposable
    {
        private bool disposed = false;
        private Thread eventThread;

        // Callback delegate
        public delegate int OnPsionStandby();
        /// <summary>
        /// Invoked on the monitor thread, not the caller's thread; if null when a wait returns, the
        /// loop simply re-enters standby.
        /// </summary>
        public OnPsionStandby psionStandbyCallback;

        // NativePsionPowerButtonControl.dll wrappers
        [DllImport("NativePsionPowerButtonControl.dll")]
        static extern void NativePsionPowerButton_Start();

        [DllImport("NativePsionPowerButtonControl.dll")]
        static extern void NativePsionPowerButton_Stop();

        [DllImport("NativePsionPowerButtonControl.dll")]
        static extern void NativePsionPowerButton_Close();

        [DllImport("NativePsionPowerButtonControl.dll")]
        static extern void NativePsionPowerButton_SetStandbyMode();

        [DllImport("NativePsionPowerButtonControl.dll")]
        static extern void NativePsionPowerButton_WakeFromStandby();

        [DllImport("NativePsionPowerButtonControl.dll")]
        static extern void NativePsionPowerButton_SetSuspendMode();

        [DllImport("NativePsionPowerButtonControl.dll")]
        static extern void NativePsionPowerButton_Wait(IntPtr wake_event);

        /// <summary>
        /// Cleared only by Dispose; checked again after each wait, so no callback runs once
        /// stopping has begun.
        /// </summary>
        private bool runThread = true;

        public PsionPowerButton()
        {
            eventThread = new Thread(PowerMonitorThread);
            eventThread.IsBackground = true;
            eventThread.Start();
        }

        ~PsionPowerButton()
        {
            Dispose(false);
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                // Flag first so the loop exits after its current wait, then the native stop, then
                // the join, which also waits for the close in the finally block.
                runThread = false;
                NativePsionPowerButton_Stop();

                // Wait for the monitor thread
                eventThread.Join();
            }
            disposed = true;
        }

        void PowerMonitorThread()
        {
            try
            {
                NativePsionPowerButton_Start();

                while (runThread)
                {
                    NativePsionPowerButton_SetStandbyMode();
                    NativePsionPowerButton_Wait(IntPtr.Zero);
                    if (runThread && psionStandbyCallback != null)
                    {
                        // A result of 0 wakes from standby and 1 switches to suspend; any other
                        // value takes no action before standby is set again.
                        switch (psionStandbyCallback.Invoke())
                        {
                            case 0:
                                NativePsionPowerButton_WakeFromStandby();
                                break;
                            case 1:
                                NativePsionPowerButton_SetSuspendMode();
                                break;
                        }
                    }
                }
            }
            finally
            {
                NativePsionPowerButton_Close();
            }
        }
    }
}
