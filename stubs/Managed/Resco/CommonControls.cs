// Stand-in for Resco.Controls.CommonControls (TabControl, TabPage, TabItem): a strip of tabs over the pages; a tap on a tab or SelectedIndex/SelectedTab switches the page.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Resco.Controls.CommonControls
{
    /// <summary>The look of a page's tab.</summary>
    public class TabItem
    {
        public string Name { get; set; }
        public string Text { get; set; }
        public Font Font { get; set; }
        public Size CustomSize { get; set; }
        public Bitmap ImageDefault { get; set; }
        public Bitmap ImagePressed { get; set; }
    }

    public class TabPage : Panel
    {
        private readonly TabItem _tabItem = new TabItem();
        private bool _tabVisible = true;

        public TabItem TabItem { get { return _tabItem; } }

        /// <summary>Whether the page has a tab: False hides the tab (and the page, if selected).</summary>
        public new bool Visible
        {
            get { return _tabVisible; }
            set
            {
                _tabVisible = value;
                TabControl owner = Parent as TabControl;
                if (owner != null) owner.LayoutPages();
            }
        }
    }

    public class TabPageCollection : Collection<TabPage>
    {
        private readonly TabControl _owner;

        internal TabPageCollection(TabControl owner) { _owner = owner; }

        protected override void InsertItem(int index, TabPage item)
        {
            base.InsertItem(index, item);
            _owner.Controls.Add(item);
            _owner.LayoutPages();
        }

        protected override void RemoveItem(int index)
        {
            TabPage page = this[index];
            base.RemoveItem(index);
            _owner.Controls.Remove(page);
            _owner.LayoutPages();
        }
    }

    public class TabControl : Control, ISupportInitialize
    {
        private readonly TabPageCollection _pages;
        private int _selectedIndex;

        public TabControl()
        {
            _pages = new TabPageCollection(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            ToolbarSize = new Size(0, 24);
        }

        public event EventHandler SelectedIndexChanged;

        public TabPageCollection TabPages { get { return _pages; } }
        /// <summary>
        /// The arrow bitmaps are only stored in this stub; the strip never scrolls, and every
        /// visible tab gets an equal share of the width however many there are, unlike Resco's tab
        /// control, which scrolls the tabs with arrow buttons.
        /// </summary>
        public Bitmap BmpArrowNext { get; set; }
        public Bitmap BmpArrowPrevious { get; set; }
        public Size ToolbarSize { get; set; }

        public int SelectedIndex
        {
            get { return _selectedIndex; }
            set
            {
                if (value == _selectedIndex) return;
                if (value < -1 || (value >= _pages.Count && _pages.Count > 0))
                    throw new ArgumentOutOfRangeException("value");
                _selectedIndex = value;
                LayoutPages();
                EventHandler handler = SelectedIndexChanged;
                if (handler != null) handler(this, EventArgs.Empty);
            }
        }

        public TabPage SelectedTab
        {
            get { return _selectedIndex >= 0 && _selectedIndex < _pages.Count ? _pages[_selectedIndex] : null; }
            set { SelectedIndex = _pages.IndexOf(value); }
        }

        public void BeginInit() { }
        public void EndInit() { LayoutPages(); }

        /// <summary>Shows the selected page (when its tab is visible) below the tab strip; hides the rest.</summary>
        internal void LayoutPages()
        {
            int top = ToolbarHeight;
            for (int i = 0; i < _pages.Count; i++)
            {
                TabPage page = _pages[i];
                page.SetBounds(0, top, Width, Math.Max(0, Height - top));
                ((Control)page).Visible = i == _selectedIndex && page.Visible;
            }
            Invalidate();
        }

        private int ToolbarHeight { get { return ToolbarSize.Height > 0 ? ToolbarSize.Height : 24; } }

        /// <summary>The strip is shared equally by the pages whose tab is visible.</summary>
        private Rectangle TabBounds(int visibleIndex, int visibleCount)
        {
            int width = Width / Math.Max(1, visibleCount);
            return new Rectangle(visibleIndex * width, 0, width, ToolbarHeight);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            LayoutPages();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            int count = 0;
            foreach (TabPage p in _pages) if (p.Visible) count++;
            int v = 0;
            for (int i = 0; i < _pages.Count; i++)
            {
                if (!_pages[i].Visible) continue;
                if (TabBounds(v++, count).Contains(e.Location)) { SelectedIndex = i; return; }
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            int count = 0;
            foreach (TabPage p in _pages) if (p.Visible) count++;
            int v = 0;
            for (int i = 0; i < _pages.Count; i++)
            {
                TabPage page = _pages[i];
                if (!page.Visible) continue;
                Rectangle r = TabBounds(v++, count);
                Bitmap image = i == _selectedIndex ? page.TabItem.ImagePressed : page.TabItem.ImageDefault;
                if (image != null) g.DrawImage(image, r);
                else using (Brush b = new SolidBrush(i == _selectedIndex ? SystemColors.Highlight : SystemColors.Control)) g.FillRectangle(b, r);
                TextRenderer.DrawText(g, page.TabItem.Text, page.TabItem.Font ?? Font, r,
                    i == _selectedIndex ? ForeColor : SystemColors.ControlText, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
            }
        }
    }
}
