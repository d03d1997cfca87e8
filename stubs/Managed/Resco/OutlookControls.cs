// Stand-in for Resco.Controls.OutlookControls (ImageButton, GradientColor, FillDirection, InkBox): a gradient-painted button and a pen-stroke box.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Resco.Controls.OutlookControls
{
    public enum FillDirection
    {
        Horizontal,
        Vertical,
        ToRight,
        TopToBottom,
        BackwardDiagonal,
        DiagonalLeft
    }

    /// <summary>A fill from StartColor to EndColor (through the middle colours, where not
    /// transparent, at their offsets in percent) along FillDirection.</summary>
    public class GradientColor
    {
        public GradientColor(Color startColor, Color endColor, FillDirection fillDirection)
            : this(startColor, Color.Transparent, Color.Transparent, endColor, 50, 50, fillDirection)
        {
        }

        public GradientColor(Color startColor, Color middleColor1, Color middleColor2, Color endColor,
            int middleColor1Offset, int middleColor2Offset, FillDirection fillDirection)
        {
            StartColor = startColor;
            MiddleColor1 = middleColor1;
            MiddleColor2 = middleColor2;
            EndColor = endColor;
            MiddleColor1Offset = middleColor1Offset;
            MiddleColor2Offset = middleColor2Offset;
            FillDirection = fillDirection;
        }

        public Color StartColor { get; set; }
        public Color MiddleColor1 { get; set; }
        public Color MiddleColor2 { get; set; }
        public Color EndColor { get; set; }
        public int MiddleColor1Offset { get; set; }
        public int MiddleColor2Offset { get; set; }
        public FillDirection FillDirection { get; set; }

        internal void Fill(Graphics g, Rectangle r)
        {
            if (r.Width <= 0 || r.Height <= 0) return;
            LinearGradientMode mode;
            switch (FillDirection)
            {
                case FillDirection.Horizontal:
                case FillDirection.ToRight: mode = LinearGradientMode.Horizontal; break;
                case FillDirection.BackwardDiagonal:
                case FillDirection.DiagonalLeft: mode = LinearGradientMode.BackwardDiagonal; break;
                default: mode = LinearGradientMode.Vertical; break;
            }
            using (LinearGradientBrush brush = new LinearGradientBrush(r, StartColor, EndColor, mode))
            {
                if (MiddleColor1 != Color.Transparent && MiddleColor2 != Color.Transparent)
                {
                    float o1 = Math.Max(0, Math.Min(100, MiddleColor1Offset)) / 100f;
                    float o2 = Math.Max(o1, Math.Min(100, MiddleColor2Offset) / 100f);
                    brush.InterpolationColors = new ColorBlend
                    {
                        Colors = new[] { StartColor, MiddleColor1, MiddleColor2, EndColor },
                        Positions = new[] { 0f, o1, o2, 1f }
                    };
                }
                g.FillRectangle(brush, r);
            }
        }
    }

    /// <summary>A button painted with GradientColors (GradientColorsPressed while held down), its
    /// text at TextLocation (-1 centres) and a border.</summary>
    public class ImageButton : Button, ISupportInitialize
    {
        public enum ButtonType
        {
            std,
            Bar,
            BarButton,
            Button3D,
            CaptionOnly,
            Rectangle1,
            RoundImageButton,
            Rounded,
            Vista,
            VistaButton
        }

        private bool _pressed;

        public ImageButton()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            GradientColors = new GradientColor(SystemColors.Control, SystemColors.ControlDark, FillDirection.Vertical);
            GradientColorsPressed = new GradientColor(SystemColors.ControlDark, SystemColors.Control, FillDirection.Vertical);
            BorderColor = SystemColors.ControlDark;
            TextLocation = new Point(-1, -1);
        }

        /// <summary>
        /// ButtonStyle is only stored in this stub, and so are Checked, FocusedColor,
        /// PressedBackColor, VistaButtonInflate and MaxStretchImageSize. Every style paints the
        /// same gradient, text and border, unlike Resco's ImageButton, where the button type picks
        /// how it is drawn.
        /// </summary>
        public ButtonType ButtonStyle { get; set; }
        public GradientColor GradientColors { get; set; }
        public GradientColor GradientColorsPressed { get; set; }
        public Color BorderColor { get; set; }
        public Color FocusedBorderColor { get; set; }
        public Color FocusedColor { get; set; }
        public Color PressedBackColor { get; set; }
        public Color PressedBorderColor { get; set; }
        public Point TextLocation { get; set; }
        public Point ImageLocation { get; set; }
        public Size VistaButtonInflate { get; set; }
        public Size MaxStretchImageSize { get; set; }
        public bool Checked { get; set; }
        public string TextDefault { get; set; }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            _pressed = true;
            Invalidate();
            base.OnMouseDown(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            _pressed = false;
            Invalidate();
            base.OnMouseUp(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            Rectangle r = ClientRectangle;
            GradientColor fill = _pressed ? GradientColorsPressed : GradientColors;
            if (fill != null) fill.Fill(g, r);
            if (Image != null)
            {
                Point at = ImageLocation.X < 0 || ImageLocation.Y < 0
                    ? new Point((Width - Image.Width) / 2, (Height - Image.Height) / 2) : ImageLocation;
                g.DrawImage(Image, at);
            }
            string text = string.IsNullOrEmpty(Text) ? TextDefault : Text;
            if (!string.IsNullOrEmpty(text))
            {
                Color color = Enabled ? ForeColor : SystemColors.GrayText;
                if (TextLocation.X < 0 || TextLocation.Y < 0)
                    TextRenderer.DrawText(g, text, Font, r, color, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.WordBreak);
                else
                    TextRenderer.DrawText(g, text, Font, TextLocation, color);
            }
            Color border = _pressed && PressedBorderColor != Color.Empty ? PressedBorderColor
                : Focused && FocusedBorderColor != Color.Empty ? FocusedBorderColor : BorderColor;
            using (Pen p = new Pen(border)) g.DrawRectangle(p, 0, 0, Width - 1, Height - 1);
        }
    }

    /// <summary>Takes pen strokes with the mouse; ImageWithoutBackground gives them in black on white,
    /// without the background image.</summary>
    public class InkBox : Control
    {
        private readonly OpenNETCF.Windows.Forms.Strokes _strokes;
        private BorderStyle _borderStyle;

        public InkBox()
        {
            _strokes = new OpenNETCF.Windows.Forms.Strokes(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            BackColor = Color.White;
            ForeColor = Color.Black;
        }

        public BorderStyle BorderStyle { get { return _borderStyle; } set { _borderStyle = value; Invalidate(); } }

        public Bitmap ImageWithoutBackground
        {
            get { return _strokes.ToBitmap(ClientSize, Color.White, ForeColor, 2f); }
        }

        public void Clear()
        {
            _strokes.Clear();
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            _strokes.Draw(e.Graphics, ForeColor, 2f);
            if (_borderStyle != BorderStyle.None)
                using (Pen p = new Pen(Color.Black)) e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1);
        }
    }
}
