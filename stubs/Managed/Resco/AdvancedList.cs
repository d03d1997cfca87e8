// Stand-in for Resco.Controls.AdvancedList (AdvancedList, RowTemplate, TextCell, Mapping, Row): a list that loads rows from a data reader through RowAdding and reports the row tapped.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace Resco.Controls.AdvancedList
{
    public class CellSource
    {
        public string ColumnName { get; set; }
    }

    public class Cell
    {
        private readonly CellSource _source = new CellSource();

        public CellSource CellSource { get { return _source; } }
        public string Name { get; set; }
        public string DesignName { get; set; }
        public Point Location { get; set; }
        /// <summary>Width -1 stretches the cell to the row's width.</summary>
        public Size Size { get; set; }
        public Font TextFont { get; set; }
        public Color SelectedBackColor { get; set; }
        public Color SelectedForeColor { get; set; }
    }

    public class TextCell : Cell
    {
    }

    public class RowTemplate
    {
        private readonly List<Cell> _cells = new List<Cell>();

        public string Name { get; set; }
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public List<Cell> CellTemplates { get { return _cells; } }

        internal int Height
        {
            get
            {
                int height = 0;
                foreach (Cell c in _cells) height = Math.Max(height, c.Location.Y + c.Size.Height);
                return height > 0 ? height : 16;
            }
        }
    }

    /// <summary>The columns of a data reader, by name.</summary>
    public class Mapping
    {
        private readonly Dictionary<string, int> _ordinals = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);

        public Mapping(IDataRecord record)
        {
            for (int i = 0; i < record.FieldCount; i++) _ordinals[record.GetName(i)] = i;
        }

        internal int FieldCount { get { return _ordinals.Count; } }

        internal int Ordinal(string name)
        {
            int i;
            if (!_ordinals.TryGetValue(name, out i)) throw new ArgumentException("No column " + name, "name");
            return i;
        }
    }

    /// <summary>One row of data; Row("column") reads a value.</summary>
    public class Row
    {
        private readonly Mapping _mapping;
        private object[] _values;

        public Row(Mapping mapping)
        {
            _mapping = mapping;
            _values = new object[mapping.FieldCount];
        }

        internal AdvancedList Owner;
        internal bool IsSelected;

        public int TemplateIndex { get; set; }
        public int SelectedTemplateIndex { get; set; }

        /// <summary>Setting True selects this row in its list as a tap does (RowSelect is raised).</summary>
        public bool Selected
        {
            get { return IsSelected; }
            set
            {
                if (value && Owner != null) Owner.SelectRow(this);
                else IsSelected = value;
            }
        }

        public object this[string name]
        {
            get { return _values[_mapping.Ordinal(name)]; }
        }

        /// <summary>Copies the current record's values.</summary>
        public void SetData(IDataRecord record)
        {
            _values = new object[record.FieldCount];
            record.GetValues(_values);
        }
    }

    public class RowCollection : Collection<Row>
    {
        private readonly AdvancedList _owner;

        internal RowCollection(AdvancedList owner) { _owner = owner; }

        protected override void InsertItem(int index, Row item)
        {
            item.Owner = _owner;
            base.InsertItem(index, item);
            _owner.Invalidate();
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            _owner.Invalidate();
        }

        public int SelectedCount
        {
            get
            {
                int n = 0;
                foreach (Row r in this) if (r.Selected) n++;
                return n;
            }
        }
    }

    public class RowAddingEventArgs : EventArgs
    {
        public Row Row { get; set; }
        public bool Cancel { get; set; }
    }

    public class RowEventArgs : EventArgs
    {
        public RowEventArgs(Row row) { DataRow = row; }
        public Row DataRow { get; private set; }
    }

    public class DataLoadedEventArgs : EventArgs
    {
    }

    public delegate void RowAddingEventHandler(object sender, RowAddingEventArgs e);
    public delegate void RowEventHandler(object sender, RowEventArgs e);
    public delegate void DataLoadedEventHandler(object sender, DataLoadedEventArgs e);

    /// <summary>Draws each row with its template (the selected row with its SelectedTemplateIndex
    /// template); a tap on a row selects it and raises RowSelect.</summary>
    public class AdvancedList : Control
    {
        private readonly RowCollection _rows;
        private readonly List<RowTemplate> _templates = new List<RowTemplate>();

        public AdvancedList()
        {
            _rows = new RowCollection(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
        }

        public event RowAddingEventHandler RowAdding;
        public event RowEventHandler RowSelect;
        public event DataLoadedEventHandler DataLoaded;

        public RowCollection DataRows { get { return _rows; } }
        public List<RowTemplate> Templates { get { return _templates; } }
        public int SelectedTemplateIndex { get; set; }
        /// <summary>
        /// KeyNavigation is only stored in this stub; no key handling reads it, so arrow keys never
        /// move the selection, unlike Resco's list, where this setting turns on keyboard navigation
        /// of the rows.
        /// </summary>
        public bool KeyNavigation { get; set; }

        /// <summary>Raises RowAdding until a handler cancels, adding each Row it gives, then DataLoaded.</summary>
        public void LoadDataManually()
        {
            while (true)
            {
                RowAddingEventArgs e = new RowAddingEventArgs();
                RowAddingEventHandler handler = RowAdding;
                if (handler == null) break;
                handler(this, e);
                if (e.Cancel) break;
                if (e.Row != null) _rows.Add(e.Row);
            }
            Invalidate();
            DataLoadedEventHandler loaded = DataLoaded;
            if (loaded != null) loaded(this, new DataLoadedEventArgs());
        }

        private RowTemplate TemplateOf(Row row)
        {
            int index = row.Selected ? row.SelectedTemplateIndex : row.TemplateIndex;
            if (index >= 0 && index < _templates.Count) return _templates[index];
            return _templates.Count > 0 ? _templates[0] : null;
        }

        private int RowHeight(Row row)
        {
            RowTemplate t = TemplateOf(row);
            return t != null ? t.Height : 16;
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            int top = 0;
            foreach (Row row in _rows)
            {
                int height = RowHeight(row);
                if (e.Y >= top && e.Y < top + height)
                {
                    SelectRow(row);
                    return;
                }
                top += height;
            }
        }

        internal void SelectRow(Row row)
        {
            foreach (Row other in _rows) other.IsSelected = false;
            row.IsSelected = true;
            Invalidate();
            RowEventHandler handler = RowSelect;
            if (handler != null) handler(this, new RowEventArgs(row));
        }

        /// <summary>
        /// This stub always paints from the top with no scroll offset or scroll bar, so rows below
        /// the control's height are never shown and can't be tapped, unlike Resco's list, which
        /// scrolls its rows.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            int top = 0;
            foreach (Row row in _rows)
            {
                RowTemplate t = TemplateOf(row);
                int height = RowHeight(row);
                if (t != null)
                {
                    using (Brush b = new SolidBrush(t.BackColor)) g.FillRectangle(b, 0, top, Width, height);
                    foreach (Cell cell in t.CellTemplates)
                    {
                        object value = cell.CellSource.ColumnName == null ? null : row[cell.CellSource.ColumnName];
                        int width = cell.Size.Width < 0 ? Width - cell.Location.X : cell.Size.Width;
                        Rectangle r = new Rectangle(cell.Location.X, top + cell.Location.Y, width, cell.Size.Height);
                        Color fore = t.ForeColor;
                        if (row.Selected && cell.SelectedBackColor != Color.Empty)
                            using (Brush b = new SolidBrush(cell.SelectedBackColor)) g.FillRectangle(b, r);
                        if (row.Selected && cell.SelectedForeColor != Color.Empty) fore = cell.SelectedForeColor;
                        TextRenderer.DrawText(g, Convert.ToString(value), cell.TextFont ?? Font, r, fore, TextFormatFlags.Left | TextFormatFlags.VerticalCenter);
                    }
                }
                top += height;
            }
        }
    }
}
