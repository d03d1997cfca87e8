// Stand-in for OpenNETCF.Windows.Forms.ProgressBar2: a progress bar drawn plain or as a gradient, with the value or percentage as text.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace OpenNETCF.Windows.Forms
{
    public enum DrawStyle
    {
        LeftToRight = 1,
        Gradient = 2
    }

    public class ProgressBar2 : Control
    {
        private int _minimum, _maximum = 100, _value;

        public ProgressBar2()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            BarColor = SystemColors.Highlight;
            BarGradientColor = SystemColors.Highlight;
            BorderColor = Color.Black;
        }

        public int Minimum { get { return _minimum; } set { _minimum = value; if (_maximum < value) _maximum = value; if (_value < value) _value = value; Invalidate(); } }
        public int Maximum { get { return _maximum; } set { _maximum = value; if (_minimum > value) _minimum = value; if (_value > value) _value = value; Invalidate(); } }

        public int Value
        {
            get { return _value; }
            set
            {
                if (value < _minimum || value > _maximum)
                    throw new ArgumentOutOfRangeException("value", value, "Value must lie between Minimum and Maximum");
                _value = value;
                Invalidate();
            }
        }

        public int Step { get; set; }
        public bool ShowValueText { get; set; }
        public bool ShowPercentValueText { get; set; }
        public Color BarColor { get; set; }
        public Color BarGradientColor { get; set; }
        public Color BorderColor { get; set; }
        public Point BorderPadding { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public DrawStyle DrawStyle { get; set; }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            Rectangle inner = new Rectangle(BorderPadding.X, BorderPadding.Y, Width - 2 * BorderPadding.X, Height - 2 * BorderPadding.Y);
            int range = _maximum - _minimum;
            int filled = range <= 0 ? 0 : (int)((long)inner.Width * (_value - _minimum) / range);
            if (filled > 0 && inner.Height > 0)
            {
                Rectangle bar = new Rectangle(inner.X, inner.Y, filled, inner.Height);
                if (DrawStyle == DrawStyle.Gradient)
                    using (Brush b = new LinearGradientBrush(inner, BarColor, BarGradientColor, LinearGradientMode.Vertical)) g.FillRectangle(b, bar);
                else
                    using (Brush b = new SolidBrush(BarColor)) g.FillRectangle(b, bar);
            }
            string text = ShowPercentValueText ? (range <= 0 ? 0 : 100 * (_value - _minimum) / range) + "%"
                : ShowValueText ? _value.ToString() : null;
            if (text != null)
                TextRenderer.DrawText(g, text, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            if (BorderStyle != BorderStyle.None)
                using (Pen p = new Pen(BorderColor)) g.DrawRectangle(p, 0, 0, Width - 1, Height - 1);
        }
    }
}
