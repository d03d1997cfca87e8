// Stand-in for OpenNETCF.Windows.Forms battery classes (BatteryLife, BatteryMonitor, PowerStatus, PowerLineStatus): the battery is env BATTERY_PERCENT (default 80), mains is env AC_POWER.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace OpenNETCF.Windows.Forms
{
    public enum PowerLineStatus
    {
        Offline = 0,
        Online = 1,
        BackupPower = 2,
        Unknown = 255
    }

    /// <summary>A reading of the device's power source.</summary>
    public class PowerStatus
    {
        public byte BatteryLifePercent { get; internal set; }
        public PowerLineStatus PowerLineStatus { get; internal set; }

        internal static PowerStatus Read()
        {
            return new PowerStatus
            {
                BatteryLifePercent = PowerSource.BatteryPercent,
                PowerLineStatus = PowerSource.ACOnline ? PowerLineStatus.Online : PowerLineStatus.Offline
            };
        }
    }

    /// <summary>Shows the battery level as a bar; UpdateBatteryLife reads the level again.</summary>
    public class BatteryLife : Control
    {
        private PowerStatus _status = PowerStatus.Read();

        public BatteryLife()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            BorderColor = Color.Black;
            PercentageBarColor = Color.Green;
        }

        public Color BorderColor { get; set; }
        public Color PercentageBarColor { get; set; }

        public PowerStatus PowerStatus { get { return _status; } }

        public void UpdateBatteryLife()
        {
            _status = PowerStatus.Read();
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            int filled = (Width - 2) * _status.BatteryLifePercent / 100;
            using (Brush b = new SolidBrush(PercentageBarColor)) g.FillRectangle(b, 1, 1, filled, Height - 2);
            TextRenderer.DrawText(g, _status.BatteryLifePercent + "%", Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            using (Pen p = new Pen(BorderColor)) g.DrawRectangle(p, 0, 0, Width - 1, Height - 1);
        }
    }

    /// <summary>Checks the battery every Interval ms while Enabled and raises
    /// PrimaryBatteryLifeNotification when the level falls to PrimaryBatteryLifeTrigger percent or below.</summary>
    public class BatteryMonitor : Component
    {
        private readonly Timer _timer = new Timer();
        private bool _wasLow;

        public BatteryMonitor()
        {
            _timer.Interval = 10000;
            _timer.Tick += delegate { Check(); };
        }

        public BatteryMonitor(IContainer container) : this()
        {
            if (container != null) container.Add(this);
        }

        public event EventHandler PrimaryBatteryLifeNotification;

        public int PrimaryBatteryLifeTrigger { get; set; }
        public int Interval { get { return _timer.Interval; } set { _timer.Interval = value; } }
        public bool Enabled { get { return _timer.Enabled; } set { _timer.Enabled = value; } }

        private void Check()
        {
            bool low = PowerSource.BatteryPercent <= PrimaryBatteryLifeTrigger;
            if (low && !_wasLow)
            {
                EventHandler handler = PrimaryBatteryLifeNotification;
                if (handler != null) handler(this, EventArgs.Empty);
            }
            _wasLow = low;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _timer.Dispose();
            base.Dispose(disposing);
        }
    }
}
