// Stand-in for OpenNETCF.WindowsCE.LargeIntervalTimer: ticks first at FirstEventTime, then every Interval, on the thread that enabled it.
using System;
using System.Threading;

namespace OpenNETCF.WindowsCE
{
    public class LargeIntervalTimer : IDisposable
    {
        private Timer _timer;
        private SynchronizationContext _context;
        private bool _enabled;
        private int _generation;

        public LargeIntervalTimer()
        {
            Interval = TimeSpan.FromMinutes(1);
        }

        public event EventHandler Tick;

        public TimeSpan Interval { get; set; }
        public bool OneShot { get; set; }
        public DateTime FirstEventTime { get; set; }

        /// <summary>Setting True starts the timer: the first Tick comes at FirstEventTime (at once if
        /// it is past), then every Interval unless OneShot. Ticks are raised through the
        /// SynchronizationContext of the thread that set Enabled (the UI thread for forms).</summary>
        public bool Enabled
        {
            get { return _enabled; }
            set
            {
                lock (this)
                {
                    StopTimer();
                    _enabled = value;
                    if (!value) return;
                    _context = SynchronizationContext.Current;
                    TimeSpan due = FirstEventTime - DateTime.Now;
                    if (due < TimeSpan.Zero) due = TimeSpan.Zero;
                    TimeSpan period = OneShot || Interval <= TimeSpan.Zero ? Timeout.InfiniteTimeSpan : Interval;
                    _timer = new Timer(OnTimer, _generation, due, period);
                }
            }
        }

        private void OnTimer(object generation)
        {
            if (OneShot) lock (this) { _enabled = false; }
            if (_context != null) _context.Post(delegate { RaiseTick((int)generation); }, null);
            else RaiseTick((int)generation);
        }

        private void RaiseTick(int generation)
        {
            if (generation != _generation) return; // stopped or restarted since this tick was due
            EventHandler handler = Tick;
            if (handler != null) handler(this, EventArgs.Empty);
        }

        private void StopTimer()
        {
            if (_timer != null) _timer.Dispose();
            _timer = null;
            _generation++;
        }

        public void Dispose()
        {
            lock (this) { StopTimer(); _enabled = false; }
        }
    }
}
