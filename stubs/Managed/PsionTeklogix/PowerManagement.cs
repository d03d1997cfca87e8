// Stand-in for PsionTeklogix.Power.PowerManagement: power transition notifications; Simulate raises them (the desktop never suspends).
using System;
using System.Collections.Generic;
using System.Threading;

namespace PsionTeklogix.Power
{
    public class PowerTransitionEventArgs : EventArgs
    {
        public PowerTransitionEventArgs(string name) { Name = name; }
        /// <summary>The power state's name, e.g. "SUSPEND", "RESUMING", "ON".</summary>
        public string Name { get; private set; }
    }

    public delegate void PowerTransitionEventHandler(object sender, PowerTransitionEventArgs e);

    public class PowerManagement : IDisposable
    {
        private static readonly List<PowerManagement> live = new List<PowerManagement>();

        public event PowerTransitionEventHandler PowerTransitionEvent;

        public PowerManagement() { lock (live) live.Add(this); }

        public void Dispose() { lock (live) live.Remove(this); }

        /// <summary>Raises the given transitions in order on a notification thread, to every live instance,
        /// as the device does on suspend and resume. Returns the thread.</summary>
        public static Thread Simulate(params string[] names)
        {
            var t = new Thread(() =>
            {
                foreach (string name in names)
                {
                    PowerManagement[] targets;
                    lock (live) targets = live.ToArray();
                    foreach (var pm in targets)
                    {
                        var h = pm.PowerTransitionEvent;
                        if (h != null) h(pm, new PowerTransitionEventArgs(name));
                    }
                }
            }) { IsBackground = true, Name = "Power notifications" };
            t.Start();
            return t;
        }
    }
}
