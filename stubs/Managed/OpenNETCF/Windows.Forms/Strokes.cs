// Stand-in helper for the signature controls (OpenNETCF Signature, Resco InkBox): records the control's mouse strokes and draws them.
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace OpenNETCF.Windows.Forms
{
    internal class Strokes
    {
        private readonly List<List<Point>> _strokes = new List<List<Point>>();
        private List<Point> _current;

        /// <summary>Records the strokes drawn on owner with the left button, repainting it as they grow.</summary>
        public Strokes(Control owner)
        {
            owner.MouseDown += delegate(object sender, MouseEventArgs e)
            {
                if (e.Button != MouseButtons.Left) return;
                _current = new List<Point> { e.Location };
                _strokes.Add(_current);
            };
            owner.MouseMove += delegate(object sender, MouseEventArgs e)
            {
                if (_current == null) return;
                _current.Add(e.Location);
                owner.Invalidate();
            };
            owner.MouseUp += delegate
            {
                _current = null;
                owner.Invalidate();
            };
        }

        public void Clear()
        {
            _strokes.Clear();
            _current = null;
        }

        public void Draw(Graphics g, Color color, float width)
        {
            using (Pen pen = new Pen(color, width))
                foreach (List<Point> stroke in _strokes)
                {
                    if (stroke.Count == 1) g.FillRectangle(pen.Brush, stroke[0].X, stroke[0].Y, width, width);
                    else g.DrawLines(pen, stroke.ToArray());
                }
        }

        /// <summary>The strokes on a plain background, the size of the control.</summary>
        public Bitmap ToBitmap(Size size, Color background, Color color, float width)
        {
            Bitmap bmp = new Bitmap(System.Math.Max(1, size.Width), System.Math.Max(1, size.Height));
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.Clear(background);
                Draw(g, color, width);
            }
            return bmp;
        }
    }
}
