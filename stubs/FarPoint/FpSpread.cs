// Stand-in for the FarPoint Spread grid control for WinForms (FarPoint.Win.Spread.FpSpread): the
// commercial grid is not available here. A plain control that holds the sheets it is given, draws
// the active sheet's headers and cells from its top row on, and answers a mouse click on a cell:
// CellClick, then LeaveCell when the active cell moves, then, on an
// unlocked check box cell (or any check box cell of an unprotected sheet), toggles its value and
// raises ButtonClicked. The skin, scroll bar and tab strip settings are kept; no scroll bar or tab
// strip is drawn, the mouse wheel moves the top row.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;

namespace FarPoint.Win.Spread
{
    public enum ScrollBarPolicy { AsNeeded }
    public enum TabStripPlacement { Top }
    public enum TabStripButtonPolicy { Never }

    public class SpreadSkin
    {
    }

    public class SheetSkin
    {
    }

    public static class DefaultSpreadSkins
    {
        public static SpreadSkin Classic { get; } = new SpreadSkin();
    }

    public static class DefaultSkins
    {
        public static SheetSkin Default { get; } = new SheetSkin();
    }

    // Draws the frame around the active cell.
    public class DefaultFocusIndicatorRenderer
    {
        public virtual void Paint(Graphics g, Rectangle bounds) { ControlPaint.DrawFocusRectangle(g, bounds); }
    }

    // Kept as the scroll bar's renderer; the stand-in draws no scroll bar.
    public class DefaultScrollBarRenderer
    {
    }

    // The scroll bar's buttons, given as one comma-separated list of names.
    public class FpScrollBarButtonCollection : List<string>
    {
        public FpScrollBarButtonCollection(string buttons) : base((buttons ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(s => s.Trim())) { }
    }

    public class SpreadScrollBar
    {
        public FpScrollBarButtonCollection Buttons { get; set; }
        public string Name { get; set; }
        public DefaultScrollBarRenderer Renderer { get; set; }
    }

    public class TabStrip
    {
        public TabStripButtonPolicy ButtonPolicy { get; set; }
    }

    public class LeaveCellEventArgs : EventArgs
    {
        public LeaveCellEventArgs(int newRow) { NewRow = newRow; }
        public int NewRow { get; }
    }

    public class CellClickEventArgs : EventArgs
    {
        public CellClickEventArgs(int row, bool columnHeader) { Row = row; ColumnHeader = columnHeader; }
        public int Row { get; }
        public bool ColumnHeader { get; }
    }

    public class EditorNotifyEventArgs : EventArgs
    {
    }

    public delegate void LeaveCellEventHandler(object sender, LeaveCellEventArgs e);
    public delegate void CellClickEventHandler(object sender, CellClickEventArgs e);
    public delegate void EditorNotifyEventHandler(object sender, EditorNotifyEventArgs e);

    public class SheetViewCollection : List<SheetView>
    {
        readonly FpSpread owner;
        internal SheetViewCollection(FpSpread owner) { this.owner = owner; }

        public new void Add(SheetView sheet)
        {
            sheet.Owner = owner;
            base.Add(sheet);
            owner.Invalidate();
        }

        public void AddRange(SheetView[] sheets) { foreach (var s in sheets) { Add(s); } }
    }

    public class FpSpread : Control, ISupportInitialize
    {
        const int RowHeaderWidth = 40;
        const int HeaderRowHeight = 20;
        int topRow;

        public FpSpread()
        {
            Sheets = new SheetViewCollection(this);
            DoubleBuffered = true;
            SetStyle(ControlStyles.Selectable | ControlStyles.ResizeRedraw, true);
        }

        public SheetViewCollection Sheets { get; }
        public int ActiveSheetIndex { get; set; }
        public SheetView ActiveSheet => ActiveSheetIndex < Sheets.Count ? Sheets[ActiveSheetIndex] : null;
        public DefaultFocusIndicatorRenderer FocusRenderer { get; set; }
        public SpreadScrollBar HorizontalScrollBar { get; } = new SpreadScrollBar();
        public ScrollBarPolicy HorizontalScrollBarPolicy { get; set; }
        public ScrollBarPolicy VerticalScrollBarPolicy { get; set; }
        public string MessageBoxCaption { get; set; }
        public SpreadSkin Skin { get; set; }
        public TabStrip TabStrip { get; } = new TabStrip();
        public TabStripPlacement TabStripPlacement { get; set; }
        public VisualStyles VisualStyles { get; set; }

        public event LeaveCellEventHandler LeaveCell;
        public event CellClickEventHandler CellClick;
        public event EditorNotifyEventHandler ButtonClicked;

        // Scrolls the active sheet so that the given row is the first one shown.
        public void SetViewportTopRow(int rowViewportIndex, int row)
        {
            // The viewport index is ignored in this stub, which has a single viewport, while the
            // real grid sets the top row of the given row viewport.
            topRow = Math.Max(0, row);
            Invalidate();
        }

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        // The visible columns with their left edges and widths.
        List<(int Index, int Start, int Size)> ColumnLayout(SheetView sheet)
        {
            var list = new List<(int, int, int)>();
            int x = sheet.RowHeader.Visible ? RowHeaderWidth : 0;
            for (int c = 0; c < sheet.ColumnCount; c++)
            {
                var col = sheet.Columns[c];
                if (!col.Visible) { continue; }
                list.Add((c, x, (int)col.Width));
                x += (int)col.Width;
            }

            return list;
        }

        // The visible rows from the top row on, with their top edges and heights, as far as the control shows.
        List<(int Index, int Start, int Size)> RowLayout(SheetView sheet)
        {
            var list = new List<(int, int, int)>();
            int y = sheet.ColumnHeader.Visible ? sheet.ColumnHeaderRowCount * HeaderRowHeight : 0;
            for (int r = Math.Min(topRow, sheet.RowCount); r < sheet.RowCount && y < ClientSize.Height; r++)
            {
                var row = sheet.Rows[r];
                if (!row.Visible) { continue; }
                list.Add((r, y, (int)row.Height));
                y += (int)row.Height;
            }

            return list;
        }

        static Rectangle SpanBounds(List<(int Index, int Start, int Size)> cols, List<(int Index, int Start, int Size)> rows, int c, int r, int columnSpan, int rowSpan)
        {
            var cs = cols.Where(p => p.Index >= c && p.Index < c + columnSpan).ToList();
            var rs = rows.Where(p => p.Index >= r && p.Index < r + rowSpan).ToList();
            if (cs.Count == 0 || rs.Count == 0) { return Rectangle.Empty; }
            return new Rectangle(cs[0].Start, rs[0].Start, cs.Sum(p => p.Size), rs.Sum(p => p.Size));
        }

        static void DrawText(Graphics g, Font font, string text, Rectangle bounds, CellHorizontalAlignment alignment)
        {
            var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix;
            flags |= alignment == CellHorizontalAlignment.Center ? TextFormatFlags.HorizontalCenter : alignment == CellHorizontalAlignment.Right ? TextFormatFlags.Right : TextFormatFlags.Left;
            TextRenderer.DrawText(g, text, font, bounds, SystemColors.ControlText, flags);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var sheet = ActiveSheet;
            if (sheet == null) { return; }

            var g = e.Graphics;
            var cols = ColumnLayout(sheet);
            var rows = RowLayout(sheet);
            var headerRows = Enumerable.Range(0, sheet.ColumnHeader.Visible ? sheet.ColumnHeaderRowCount : 0).Select(i => (Index: i, Start: i * HeaderRowHeight, Size: HeaderRowHeight)).ToList();

            // Column header: its cells, and a column's label where its last header row holds none.
            foreach (var hr in headerRows)
            {
                foreach (var c in cols)
                {
                    g.FillRectangle(SystemBrushes.Control, c.Start, hr.Start, c.Size, HeaderRowHeight);
                    g.DrawRectangle(SystemPens.ControlDark, c.Start, hr.Start, c.Size, HeaderRowHeight);
                }
            }

            foreach (var hr in headerRows)
            {
                foreach (var c in cols)
                {
                    sheet.ColumnHeader.Cells.TryFind(hr.Index, c.Index, out var cell);
                    var text = cell?.Text ?? "";
                    if (text.Length == 0 && hr.Index == headerRows.Count - 1) { text = sheet.Columns[c.Index].Label ?? ""; }
                    var bounds = SpanBounds(cols, headerRows, c.Index, hr.Index, cell?.ColumnSpan ?? 1, cell?.RowSpan ?? 1);
                    DrawText(g, cell?.Font ?? Font, text, bounds, CellHorizontalAlignment.Center);
                }
            }

            // Row header: the row numbers.
            if (sheet.RowHeader.Visible)
            {
                foreach (var r in rows)
                {
                    var bounds = new Rectangle(0, r.Start, RowHeaderWidth, r.Size);
                    g.FillRectangle(SystemBrushes.Control, bounds);
                    g.DrawRectangle(SystemPens.ControlDark, bounds);
                    DrawText(g, Font, (r.Index + 1).ToString(), bounds, CellHorizontalAlignment.Center);
                }
            }

            // Cells: backgrounds and grid first, then check boxes and texts over their spans.
            foreach (var r in rows)
            {
                foreach (var c in cols)
                {
                    var bounds = new Rectangle(c.Start, r.Start, c.Size, r.Size);
                    sheet.Cells.TryFind(r.Index, c.Index, out var cell);
                    var back = cell?.EffectiveBackColor ?? (sheet.Rows[r.Index].BackColor.IsEmpty ? sheet.Columns[c.Index].BackColor : sheet.Rows[r.Index].BackColor);
                    if (sheet.OperationMode == OperationMode.RowMode && r.Index == sheet.ActiveRowIndex) { back = SystemColors.GradientInactiveCaption; }
                    using (var brush = new SolidBrush(back.IsEmpty ? SystemColors.Window : back)) { g.FillRectangle(brush, bounds); }
                    g.DrawRectangle(SystemPens.ControlLight, bounds);
                }
            }

            foreach (var r in rows)
            {
                foreach (var c in cols)
                {
                    var cell = sheet.Cells[r.Index, c.Index];
                    if (cell.EffectiveCellType is CheckBoxCellType)
                    {
                        var box = new Rectangle(c.Start + (c.Size - 13) / 2, r.Start + (r.Size - 13) / 2, 13, 13);
                        ControlPaint.DrawCheckBox(g, box, (cell.Value is true ? ButtonState.Checked : ButtonState.Normal) | (sheet.Protect && cell.Locked ? ButtonState.Inactive : 0));
                    }
                    else if (cell.Value != null)
                    {
                        DrawText(g, cell.Font ?? Font, cell.Text, SpanBounds(cols, rows, c.Index, r.Index, cell.ColumnSpan, cell.RowSpan), cell.EffectiveHorizontalAlignment);
                    }
                }
            }

            var active = SpanBounds(cols, rows, sheet.ActiveColumnIndex, sheet.ActiveRowIndex, 1, 1);
            if (Focused && !active.IsEmpty) { FocusRenderer?.Paint(g, active); }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            var sheet = ActiveSheet;
            if (sheet == null) { return; }

            var cols = ColumnLayout(sheet);
            var col = cols.FindIndex(p => e.X >= p.Start && e.X < p.Start + p.Size);
            bool rowHeader = sheet.RowHeader.Visible && e.X < RowHeaderWidth;
            int headerHeight = sheet.ColumnHeader.Visible ? sheet.ColumnHeaderRowCount * HeaderRowHeight : 0;
            bool columnHeader = e.Y < headerHeight;
            var rows = RowLayout(sheet);
            var row = rows.FindIndex(p => e.Y >= p.Start && e.Y < p.Start + p.Size);

            int r = columnHeader ? e.Y / HeaderRowHeight : row < 0 ? -1 : rows[row].Index;
            int c = rowHeader ? 0 : col < 0 ? -1 : cols[col].Index;
            if (r < 0 || c < 0) { return; }

            CellClick?.Invoke(this, new CellClickEventArgs(r, columnHeader));
            if (columnHeader || rowHeader || e.Button != MouseButtons.Left) { return; }

            // Only a mouse click moves the active cell in this stub. Unlike the real grid, the
            // arrow and Tab keys do not, so LeaveCell is raised only here.
            if (r != sheet.ActiveRowIndex || c != sheet.ActiveColumnIndex)
            {
                LeaveCell?.Invoke(this, new LeaveCellEventArgs(r));
                sheet.SetActiveCell(r, c);
            }

            // This stub has no cell editor, so a click on a text cell only makes it active, while
            // the real grid lets text cells be edited in place.
            var cell = sheet.Cells[r, c];
            if (cell.EffectiveCellType is CheckBoxCellType && !(sheet.Protect && cell.Locked))
            {
                cell.Value = !(cell.Value is true);
                ButtonClicked?.Invoke(this, new EditorNotifyEventArgs());
            }
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            SetViewportTopRow(0, topRow - Math.Sign(e.Delta) * 3);
        }
    }
}
