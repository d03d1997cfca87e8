/*
 * Tests the PsionPowerButton monitor thread against extra entry points of the native library. The
 * test simulates button presses and reads counters of standby, wake and suspend transitions.
 * Because the thread runs asynchronously, WaitForCounts polls the counters until they reach the
 * expected values. Expectations are taken relative to a baseline, so only the increments caused by
 * this test matter.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;
using System.Threading.Tasks;
using PsionPowerButtonControl;
using Xunit;

namespace CSharpTests
{
    public class PsionPowerButtonTests
    {
        // Extra entry points of the NativePsionPowerButtonControl stand-in: press the button, read the mode counters.
        [DllImport("NativePsionPowerButtonControl.dll")]
        static extern void NativePsionPowerButton_SimulatePress();

        [DllImport("NativePsionPowerButtonControl.dll")]
        static extern void NativePsionPowerButton_GetCounts(out int standby, out int wake, out int suspend);

        /// <summary>
        /// Polls up to 100 times, 50 ms apart, which gives about 5 seconds before the test fails.
        /// </summary>
        static void WaitForCounts(Func<int, int, int, bool> reached)
        {
            for (int i = 0; i < 100; i++)
            {
                NativePsionPowerButton_GetCounts(out int standby, out int wake, out int suspend);
                if (reached(standby, wake, suspend)) return;
                Thread.Sleep(50);
            }
            Assert.True(false, "the monitor loop did not reach the expected power mode");
        }

        [Fact]
        public void PressReachesTheCallbackWhoseAnswerSetsThePowerModeAndDisposeEndsTheThread()
        {
            NativePsionPowerButton_GetCounts(out int standby0, out int wake0, out int suspend0);
            var button = new PsionPowerButton();
            // Creating the control starts the monitor thread, which arms standby once.
            WaitForCounts((s, w, p) => s == standby0 + 1);

            // Without a callback a press only re-arms standby.
            NativePsionPowerButton_SimulatePress();
            WaitForCounts((s, w, p) => s == standby0 + 2);
            NativePsionPowerButton_GetCounts(out _, out int wake1, out int suspend1);
            Assert.Equal(wake0, wake1);
            Assert.Equal(suspend0, suspend1);

            int answer = 1, calls = 0;
            // The callback's answer picks the mode: 1 leads to suspend, 0 to wake. Each press also
            // re-arms standby, so the standby count rises by one per press.
            button.psionStandbyCallback = () => { Interlocked.Increment(ref calls); return answer; };
            NativePsionPowerButton_SimulatePress();
            WaitForCounts((s, w, p) => p == suspend0 + 1 && s == standby0 + 3);

            answer = 0;
            NativePsionPowerButton_SimulatePress();
            WaitForCounts((s, w, p) => w == wake0 + 1 && s == standby0 + 4);
            Assert.Equal(2, calls);

            // Run on a task with a 5-second limit, so a Dispose that never ends the thread fails
            // the test instead of hanging it.
            Assert.True(Task.Run(() => button.Dispose()).Wait(5000), "Dispose did not end the monitor thread");
        }
    }
}
