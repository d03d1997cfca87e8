// Stand-in for OpenNETCF.Windows.Forms.Signature: takes pen strokes with the mouse; ToBitmap gives the strokes on the control's background colour.
using System.Drawing;
using System.Windows.Forms;

namespace OpenNETCF.Windows.Forms
{
    public class Signature : Control
    {
        private readonly Strokes _strokes;

        public Signature()
        {
            _strokes = new Strokes(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            BorderColor = Color.Black;
            PenWidth = 1f;
        }

        public Color BorderColor { get; set; }
        public float PenWidth { get; set; }

        public void Clear()
        {
            _strokes.Clear();
            Invalidate();
        }

        /// <summary>The strokes drawn so far, in ForeColor on BackColor, without the background image.</summary>
        public Bitmap ToBitmap()
        {
            return _strokes.ToBitmap(ClientSize, BackColor, ForeColor, PenWidth);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            _strokes.Draw(e.Graphics, ForeColor, PenWidth);
            using (Pen p = new Pen(BorderColor)) e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1);
        }
    }
}
