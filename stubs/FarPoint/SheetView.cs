// Stand-in for the FarPoint Spread grid's sheet (FarPoint.Win.Spread.SheetView and the parts it
// holds): the commercial grid is not available here. A sheet keeps the row and column counts, the
// cells with their values and styles, the headers, the active cell and the protection it is given.
// A cell's lock and cell type come from the cell, else its row, else its column, else the sheet's
// default style; a locked cell is read-only only while the sheet is protected.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using FarPoint.Win.Spread.CellType;

namespace FarPoint.Win
{
    /// <summary>
    /// Keeps a whole grid sheet in memory: the row and column bands grow on first access up to any
    /// index asked for, and cells live in a dictionary keyed by (row, column) and are made on first
    /// read, so even reading an empty cell adds an entry. Lowering the row or column count drops
    /// the sheet's rows, columns and cells past it, so their values and styles are gone if the
    /// count grows again. Value edits, count changes, SetActiveCell and Reset call Changed, which
    /// repaints the owning control unless the sheet is between BeginInit and EndInit. Reset builds
    /// new style, band, cell and header objects, so references taken before it no longer reach the
    /// sheet.
    /// </summary>
    public enum VisualStyles { Auto, Off }
}

namespace FarPoint.Win.Spread
{
    public enum CellHorizontalAlignment { General, Center, Right }
    public enum CellVerticalAlignment { General, Center, Bottom }
    public enum OperationMode { Normal, RowMode }
    public enum ReferenceStyle { A1, R1C1 }

    public class StyleInfo
    {
        public CellHorizontalAlignment HorizontalAlignment { get; set; }
        public CellVerticalAlignment VerticalAlignment { get; set; }
        public bool Locked { get; set; }
        // The name of the style this one is based on.
        public string Parent { get; set; }
        public VisualStyles VisualStyles { get; set; }
    }

    // What a row, a column and a cell may each set; unset values come from the next level up.
    public abstract class CellStyle
    {
        internal bool? locked;
        internal ICellType cellType;
        internal Color backColor = Color.Empty;
        internal CellHorizontalAlignment? horizontalAlignment;
        internal CellVerticalAlignment? verticalAlignment;

        public bool Locked { get => locked ?? InheritedLocked; set => locked = value; }
        public ICellType CellType { get => cellType; set => cellType = value; }
        public Color BackColor { get => backColor; set => backColor = value; }
        public CellHorizontalAlignment HorizontalAlignment { get => horizontalAlignment ?? CellHorizontalAlignment.General; set => horizontalAlignment = value; }
        public CellVerticalAlignment VerticalAlignment { get => verticalAlignment ?? CellVerticalAlignment.General; set => verticalAlignment = value; }
        public VisualStyles VisualStyles { get; set; }

        internal abstract bool InheritedLocked { get; }
    }

    public class Column : CellStyle
    {
        readonly StyleInfo defaultStyle;
        internal Column(StyleInfo defaultStyle) { this.defaultStyle = defaultStyle; }
        public float Width { get; set; } = 60F;
        public string Label { get; set; }
        public bool Visible { get; set; } = true;
        public bool Resizable { get; set; } = true;
        internal override bool InheritedLocked => defaultStyle.Locked;
    }

    public class Row : CellStyle
    {
        readonly StyleInfo defaultStyle;
        internal Row(StyleInfo defaultStyle) { this.defaultStyle = defaultStyle; }
        public float Height { get; set; } = 20F;
        public bool Visible { get; set; } = true;
        internal override bool InheritedLocked => defaultStyle.Locked;
    }

    public class Cell : CellStyle
    {
        readonly Cells owner;
        readonly int row, column;
        object value;

        internal Cell(Cells owner, int row, int column) { this.owner = owner; this.row = row; this.column = column; }

        public object Value { get => value; set { this.value = value; owner.Sheet.Changed(); } }
        // The value as shown; setting the text stores it as the value.
        public string Text { get => Convert.ToString(value, ParseFormatInfo ?? CultureInfo.CurrentCulture) ?? ""; set => Value = value; }
        public Font Font { get; set; }
        public int RowSpan { get; set; } = 1;
        public int ColumnSpan { get; set; } = 1;
        public IFormatProvider ParseFormatInfo { get; set; }
        public string ParseFormatString { get; set; }

        internal override bool InheritedLocked => owner.Rows.Get(row).locked ?? owner.Columns.Get(column).locked ?? owner.DefaultStyle.Locked;
        internal ICellType EffectiveCellType => cellType ?? owner.Rows.Get(row).cellType ?? owner.Columns.Get(column).cellType;
        internal Color EffectiveBackColor => !backColor.IsEmpty ? backColor : !owner.Rows.Get(row).backColor.IsEmpty ? owner.Rows.Get(row).backColor : owner.Columns.Get(column).backColor;
        internal CellHorizontalAlignment EffectiveHorizontalAlignment => horizontalAlignment ?? owner.Columns.Get(column).horizontalAlignment ?? owner.DefaultStyle.HorizontalAlignment;
    }

    public class Cells
    {
        readonly Dictionary<(int Row, int Column), Cell> cells = new Dictionary<(int, int), Cell>();
        internal readonly SheetView Sheet;
        internal readonly Rows Rows;
        internal readonly Columns Columns;
        internal readonly StyleInfo DefaultStyle;

        internal Cells(SheetView sheet, Rows rows, Columns columns, StyleInfo defaultStyle)
        {
            Sheet = sheet; Rows = rows; Columns = columns; DefaultStyle = defaultStyle;
        }

        public Cell this[int row, int column] => Get(row, column);

        public Cell Get(int row, int column)
        {
            if (!cells.TryGetValue((row, column), out var cell))
            {
                cell = new Cell(this, row, column);
                cells.Add((row, column), cell);
            }

            return cell;
        }

        internal bool TryFind(int row, int column, out Cell cell) => cells.TryGetValue((row, column), out cell);

        // Drops the cells beyond the given counts, as a sheet does when it loses rows or columns.
        internal void Trim(int rowCount, int columnCount)
        {
            foreach (var key in cells.Keys.Where(k => k.Row >= rowCount || k.Column >= columnCount).ToList()) { cells.Remove(key); }
        }
    }

    public abstract class Band<T> : IEnumerable<T>
    {
        readonly List<T> items = new List<T>();
        readonly Func<int> count;
        readonly Func<T> create;

        internal Band(Func<int> count, Func<T> create) { this.count = count; this.create = create; Default = create(); }

        public T Default { get; }
        public int Count => count();
        public T this[int index] => Get(index);

        public T Get(int index)
        {
            while (items.Count <= index) { items.Add(create()); }
            return items[index];
        }

        internal void Trim(int n) { if (items.Count > n) { items.RemoveRange(n, items.Count - n); } }

        public IEnumerator<T> GetEnumerator() { for (int i = 0; i < Count; i++) { yield return Get(i); } }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Columns : Band<Column>
    {
        internal Columns(Func<int> count, StyleInfo defaultStyle) : base(count, () => new Column(defaultStyle)) { }
    }

    public class Rows : Band<Row>
    {
        internal Rows(Func<int> count, StyleInfo defaultStyle) : base(count, () => new Row(defaultStyle)) { }
    }

    // A column header, row header or column footer: its own cells, rows and columns.
    public class Header
    {
        internal Header(SheetView sheet, Func<int> rowCount, Func<int> columnCount)
        {
            Rows = new Rows(rowCount, DefaultStyle);
            Columns = new Columns(columnCount, DefaultStyle);
            Cells = new Cells(sheet, Rows, Columns, DefaultStyle);
        }

        public StyleInfo DefaultStyle { get; } = new StyleInfo();
        public Cells Cells { get; }
        public Rows Rows { get; }
        public Columns Columns { get; }
        public bool Visible { get; set; } = true;
    }

    public class FilterBar
    {
        public StyleInfo DefaultStyle { get; } = new StyleInfo();
    }

    public class SheetView : ISupportInitialize
    {
        int rowCount, columnCount, columnHeaderRowCount;
        bool initializing;
        internal FpSpread Owner;

        public SheetView() { Reset(); }

        public string SheetName { get; set; }
        public ReferenceStyle ReferenceStyle { get; set; }
        public SheetSkin ActiveSkin { get; set; }
        public bool Protect { get; set; }
        public OperationMode OperationMode { get; set; }

        public StyleInfo DefaultStyle { get; private set; }
        public StyleInfo SheetCornerStyle { get; private set; }
        public StyleInfo FilterBarHeaderStyle { get; private set; }
        public StyleInfo ColumnFooterSheetCornerStyle { get; private set; }
        public FilterBar FilterBar { get; private set; }
        public Rows Rows { get; private set; }
        public Columns Columns { get; private set; }
        public Cells Cells { get; private set; }
        public Header ColumnHeader { get; private set; }
        public Header RowHeader { get; private set; }
        public Header ColumnFooter { get; private set; }

        public int RowCount { get => rowCount; set { rowCount = value; Rows.Trim(value); Cells.Trim(value, columnCount); RowHeader.Cells.Trim(value, 1); Changed(); } }

        public int ColumnCount
        {
            get => columnCount;
            set
            {
                columnCount = value;
                Columns.Trim(value);
                Cells.Trim(rowCount, value);
                ColumnHeader.Cells.Trim(columnHeaderRowCount, value);
                Changed();
            }
        }

        public int ColumnHeaderRowCount { get => columnHeaderRowCount; set { columnHeaderRowCount = value; ColumnHeader.Cells.Trim(value, columnCount); Changed(); } }

        public int ActiveRowIndex { get; set; }
        public int ActiveColumnIndex { get; set; }
        public Cell ActiveCell => Cells[ActiveRowIndex, ActiveColumnIndex];

        public void SetActiveCell(int row, int column)
        {
            ActiveRowIndex = row;
            ActiveColumnIndex = column;
            Changed();
        }

        // Back to an empty sheet: no rows or columns, one column header row, default styles.
        public void Reset()
        {
            rowCount = 0;
            columnCount = 0;
            columnHeaderRowCount = 1;
            DefaultStyle = new StyleInfo();
            SheetCornerStyle = new StyleInfo();
            FilterBarHeaderStyle = new StyleInfo();
            ColumnFooterSheetCornerStyle = new StyleInfo();
            FilterBar = new FilterBar();
            Rows = new Rows(() => rowCount, DefaultStyle);
            Columns = new Columns(() => columnCount, DefaultStyle);
            Cells = new Cells(this, Rows, Columns, DefaultStyle);
            ColumnHeader = new Header(this, () => columnHeaderRowCount, () => columnCount);
            RowHeader = new Header(this, () => rowCount, () => 1);
            ColumnFooter = new Header(this, () => 1, () => columnCount);
            ActiveRowIndex = 0;
            ActiveColumnIndex = 0;
            Protect = false;
            OperationMode = OperationMode.Normal;
            Changed();
        }

        public void BeginInit() { initializing = true; }

        public void EndInit()
        {
            initializing = false;
            Changed();
        }

        internal void Changed()
        {
            if (!initializing) { Owner?.Invalidate(); }
        }
    }
}
