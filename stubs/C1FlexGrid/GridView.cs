// Stand-in for ComponentOne's grid control C1FlexGrid (C1.Win.C1FlexGrid): layout, scrolling,
// painting, mouse, keyboard and editing (the data side is in C1FlexGrid.cs).
// Members written here:
//   Redraw, TopRow, LeftCol, BottomRow, MouseRow, MouseCol, ScrollBars, ExtendLastCol, DrawMode, FocusRect,
//   HighLight, KeyActionEnter, KeyActionTab, AutoSearch, AutoSearchDelay, ShowButtons, Editor,
//   HitTest(x, y), GetCellRect, ShowCell, AutoSizeCols, AutoSizeCol, AutoSizeRows, AutoSizeRow,
//   StartEditing(), StartEditing(row, col), FinishEditing(), FinishEditing(cancel)
//   events BeforeMouseDown, BeforeEdit, StartEdit, SetupEditor, KeyPressEdit, KeyDownEdit,
//   ChangeEdit, ValidateEdit, AfterEdit, ComboDropDown, ComboCloseUp, CellButtonClick,
//   BeforeSort, AfterSort, AfterResizeColumn, AfterScroll, OwnerDrawCell, BeforeDragRow
// Editing: a column's own Editor control if it has one (its Value property, else its Text,
// carries the cell value), a drop-down list for a ComboList or DataMap, a date picker for dates,
// else a text box; Boolean cells show a check box that a click or the space bar toggles (BeforeEdit,
// StartEdit, ValidateEdit, AfterEdit, as a real edit).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    public partial class C1FlexGrid
    {
        private const int mc_nButtonWidth = 17;
        private VScrollBar m_objVScroll;
        private HScrollBar m_objHScroll;
        private int m_nTopRow, m_nLeftCol;
        private bool m_bRedraw = true, m_bScrolling, m_bFinishing;
        private int m_nMouseRow = -1, m_nMouseCol = -1;
        private int m_nResizeCol = -1, m_nResizeOffset, m_nSortClickCol = -1, m_nDragRow = -1;
        private string m_szSearch = "";
        private DateTime m_dtSearch;
        private Control m_objEditor;
        private int m_nEditRow, m_nEditCol;
        private ScrollBars m_eScrollBars = ScrollBars.Both;

        public event EventHandler<BeforeMouseDownEventArgs> BeforeMouseDown;
        public event EventHandler<RowColEventArgs> BeforeEdit;
        public event EventHandler<RowColEventArgs> StartEdit;
        public event EventHandler<RowColEventArgs> SetupEditor;
        public event EventHandler<KeyPressEditEventArgs> KeyPressEdit;
        public event EventHandler<KeyEditEventArgs> KeyDownEdit;
        public event EventHandler ChangeEdit;
        public event EventHandler<ValidateEditEventArgs> ValidateEdit;
        public event EventHandler<RowColEventArgs> AfterEdit;
        public event EventHandler<RowColEventArgs> ComboDropDown;
        public event EventHandler<RowColEventArgs> ComboCloseUp;
        public event EventHandler<RowColEventArgs> CellButtonClick;
        public event EventHandler<SortColEventArgs> BeforeSort;
        public event EventHandler<SortColEventArgs> AfterSort;
        public event EventHandler<RowColEventArgs> AfterResizeColumn;
        public event EventHandler<RangeEventArgs> AfterScroll;
        public event EventHandler<OwnerDrawCellEventArgs> OwnerDrawCell;
        public event EventHandler<DragRowColEventArgs> BeforeDragRow;

        private void InitView()
        {
            m_objVScroll = new VScrollBar { Visible = false, TabStop = false };
            m_objHScroll = new HScrollBar { Visible = false, TabStop = false };
            m_objVScroll.ValueChanged += (s, e) => { if (!m_bScrolling) TopRow = m_objVScroll.Value; };
            m_objHScroll.ValueChanged += (s, e) => { if (!m_bScrolling) LeftCol = m_objHScroll.Value; };
            Controls.Add(m_objVScroll);
            Controls.Add(m_objHScroll);
        }

        #region Settings

        public bool ExtendLastCol { get; set; }
        public DrawModeEnum DrawMode { get; set; } = DrawModeEnum.Normal;
        public FocusRectEnum FocusRect { get; set; } = FocusRectEnum.Light;
        public HighLightEnum HighLight { get; set; } = HighLightEnum.Always;
        public KeyActionEnum KeyActionEnter { get; set; } = KeyActionEnum.MoveDown;
        public KeyActionEnum KeyActionTab { get; set; } = KeyActionEnum.None;
        public AutoSearchEnum AutoSearch { get; set; } = AutoSearchEnum.None;
        /// <summary>Milliseconds after which typed search text starts afresh.</summary>
        public double AutoSearchDelay { get; set; } = 1000;
        public ShowButtonsEnum ShowButtons { get; set; } = ShowButtonsEnum.WhenEditing;

        public ScrollBars ScrollBars
        {
            get => m_eScrollBars;
            set { m_eScrollBars = value; LayoutChanged(); }
        }

        /// <summary>False stops painting (and layout) until it is set back to True.</summary>
        public bool Redraw
        {
            get => m_bRedraw;
            set
            {
                m_bRedraw = value;
                if (value) LayoutChanged();
            }
        }

        /// <summary>The control editing the current cell, or Nothing.</summary>
        public Control Editor => m_objEditor;

        public int MouseRow => m_nMouseRow;
        public int MouseCol => m_nMouseCol;

        #endregion

        #region Layout

        internal void LayoutChanged()
        {
            if (m_bInit || m_objVScroll == null || !m_bRedraw) return;
            UpdateScrollBars();
            Invalidate();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            LayoutChanged();
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            LayoutChanged();
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            Invalidate();
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            Invalidate();
        }

        private int FixedHeight => SumHeights(0, Rows.Fixed);
        private int FixedWidth => SumWidths(0, Cols.Fixed);

        private int SumHeights(int from, int to)
        {
            int h = 0;
            for (int r = from; r < to; r++) h += Rows[r].HeightDisplay;
            return h;
        }

        private int SumWidths(int from, int to)
        {
            int w = 0;
            for (int c = from; c < to; c++) w += Cols[c].WidthDisplay;
            return w;
        }

        private Rectangle DataArea => new Rectangle(0, 0,
            ClientSize.Width - (m_objVScroll.Visible ? m_objVScroll.Width : 0),
            ClientSize.Height - (m_objHScroll.Visible ? m_objHScroll.Height : 0));

        private void UpdateScrollBars()
        {
            int nRowsHeight = SumHeights(Rows.Fixed, Rows.Count), nColsWidth = SumWidths(Cols.Fixed, Cols.Count);
            bool bV = false, bH = false;
            for (int i = 0; i < 2; i++)
            {
                bV = (m_eScrollBars & ScrollBars.Vertical) != 0 && nRowsHeight > ClientSize.Height - FixedHeight - (bH ? SystemInformation.HorizontalScrollBarHeight : 0);
                bH = (m_eScrollBars & ScrollBars.Horizontal) != 0 && nColsWidth > ClientSize.Width - FixedWidth - (bV ? SystemInformation.VerticalScrollBarWidth : 0);
            }
            m_bScrolling = true;
            m_objVScroll.Visible = bV;
            m_objHScroll.Visible = bH;
            int w = ClientSize.Width, h = ClientSize.Height;
            if (bV)
            {
                m_objVScroll.SetBounds(w - SystemInformation.VerticalScrollBarWidth, 0, SystemInformation.VerticalScrollBarWidth, h - (bH ? SystemInformation.HorizontalScrollBarHeight : 0));
                m_objVScroll.Minimum = Rows.Fixed;
                m_objVScroll.Maximum = Math.Max(Rows.Fixed, Rows.Count - 1);
                m_objVScroll.LargeChange = Math.Max(1, (h - FixedHeight) / Math.Max(1, Rows.DefaultSize) - 1);
            }
            else m_nTopRow = Rows.Fixed;
            if (bH)
            {
                m_objHScroll.SetBounds(0, h - SystemInformation.HorizontalScrollBarHeight, w - (bV ? SystemInformation.VerticalScrollBarWidth : 0), SystemInformation.HorizontalScrollBarHeight);
                m_objHScroll.Minimum = Cols.Fixed;
                m_objHScroll.Maximum = Math.Max(Cols.Fixed, Cols.Count - 1);
                m_objHScroll.LargeChange = 1;
            }
            else m_nLeftCol = Cols.Fixed;
            m_nTopRow = Math.Max(Rows.Fixed, Math.Min(m_nTopRow, Rows.Count - 1));
            m_nLeftCol = Math.Max(Cols.Fixed, Math.Min(m_nLeftCol, Cols.Count - 1));
            if (bV) m_objVScroll.Value = Math.Max(m_objVScroll.Minimum, Math.Min(m_nTopRow, m_objVScroll.Maximum));
            if (bH) m_objHScroll.Value = Math.Max(m_objHScroll.Minimum, Math.Min(m_nLeftCol, m_objHScroll.Maximum));
            m_bScrolling = false;
        }

        /// <summary>The first scrollable row shown.</summary>
        public int TopRow
        {
            get => Math.Max(m_nTopRow, Rows.Fixed);
            set => ScrollTo(value, m_nLeftCol);
        }

        /// <summary>The first scrollable column shown.</summary>
        public int LeftCol
        {
            get => Math.Max(m_nLeftCol, Cols.Fixed);
            set => ScrollTo(m_nTopRow, value);
        }

        /// <summary>The last row shown (perhaps in part).</summary>
        public int BottomRow
        {
            get
            {
                List<int[]> rows = ShownRows(DataArea.Height);
                return rows.Count > 0 ? rows[rows.Count - 1][0] : -1;
            }
        }

        private void ScrollTo(int row, int col)
        {
            row = Math.Max(Rows.Fixed, Math.Min(row, Rows.Count - 1));
            col = Math.Max(Cols.Fixed, Math.Min(col, Cols.Count - 1));
            if (row == m_nTopRow && col == m_nLeftCol) return;
            if (m_objEditor != null) FinishEditing(false);
            CellRange objOld = new CellRange(this, m_nTopRow, m_nLeftCol, m_nTopRow, m_nLeftCol);
            m_nTopRow = row;
            m_nLeftCol = col;
            if (m_bRedraw) UpdateScrollBars();
            Invalidate();
            AfterScroll?.Invoke(this, new RangeEventArgs(objOld, new CellRange(this, row, col, row, col)));
        }

        /// <summary>The rows drawn: (index, top, height), fixed ones first.</summary>
        private List<int[]> ShownRows(int nHeight)
        {
            List<int[]> list = new List<int[]>();
            int y = 0;
            for (int r = 0; r < Rows.Count && y < nHeight; r++)
            {
                if (r == Rows.Fixed) r = TopRow;
                int h = Rows[r].HeightDisplay;
                if (h > 0) list.Add(new[] { r, y, h });
                y += h;
            }
            return list;
        }

        /// <summary>The columns drawn: (index, left, width); ExtendLastCol widens the last one.</summary>
        private List<int[]> ShownCols(int nWidth)
        {
            List<int[]> list = new List<int[]>();
            int x = 0;
            for (int c = 0; c < Cols.Count && x < nWidth; c++)
            {
                if (c == Cols.Fixed) c = LeftCol;
                int w = Cols[c].WidthDisplay;
                if (w > 0) list.Add(new[] { c, x, w });
                x += w;
            }
            if (ExtendLastCol && list.Count > 0)
            {
                int[] last = list[list.Count - 1];
                if (last[0] == LastVisibleCol() && last[1] + last[2] < nWidth) last[2] = nWidth - last[1];
            }
            return list;
        }

        private int LastVisibleCol()
        {
            for (int c = Cols.Count - 1; c >= 0; c--)
                if (Cols[c].Visible) return c;
            return -1;
        }

        /// <summary>The cell's rectangle in client coordinates (outside the client area when
        /// scrolled out of view).</summary>
        public Rectangle GetCellRect(int row, int col)
        {
            int y = row < Rows.Fixed ? SumHeights(0, row)
                : row >= TopRow ? FixedHeight + SumHeights(TopRow, row) : FixedHeight - SumHeights(row, TopRow);
            int x = col < Cols.Fixed ? SumWidths(0, col)
                : col >= LeftCol ? FixedWidth + SumWidths(LeftCol, col) : FixedWidth - SumWidths(col, LeftCol);
            int w = Cols[col].WidthDisplay;
            if (ExtendLastCol && col == LastVisibleCol() && x + w < DataArea.Width) w = DataArea.Width - x;
            return new Rectangle(x, y, w, Rows[row].HeightDisplay);
        }

        /// <summary>Scrolls so that the cell is in view.</summary>
        public void ShowCell(int row, int col)
        {
            int nTop = TopRow, nLeft = LeftCol;
            Rectangle area = DataArea;
            if (row >= Rows.Fixed && row < Rows.Count)
            {
                if (row < nTop) nTop = row;
                else
                    while (nTop < row && FixedHeight + SumHeights(nTop, row + 1) > area.Height) nTop++;
            }
            if (col >= Cols.Fixed && col < Cols.Count)
            {
                if (col < nLeft) nLeft = col;
                else
                    while (nLeft < col && FixedWidth + SumWidths(nLeft, col + 1) > area.Width) nLeft++;
            }
            ScrollTo(nTop, nLeft);
        }

        public HitTestInfo HitTest(int x, int y)
        {
            Point pt = new Point(x, y);
            Rectangle area = DataArea;
            if (!area.Contains(pt)) return new HitTestInfo(HitTestTypeEnum.None, -1, -1, pt);
            int[] row = ShownRows(area.Height).Find(a => y >= a[1] && y < a[1] + a[2]);
            int[] col = ShownCols(area.Width).Find(a => x >= a[1] && x < a[1] + a[2]);
            if (row == null || col == null) return new HitTestInfo(HitTestTypeEnum.None, row?[0] ?? -1, col?[0] ?? -1, pt);
            int r = row[0], c = col[0];
            HitTestTypeEnum eType = HitTestTypeEnum.Cell;
            if (r < Rows.Fixed)
                eType = x >= col[1] + col[2] - 3 && Cols[c].AllowResizing && (AllowResizing == AllowResizingEnum.Columns || AllowResizing == AllowResizingEnum.Both)
                    ? HitTestTypeEnum.ColumnResize : HitTestTypeEnum.ColumnHeader;
            else if (c < Cols.Fixed)
                eType = y >= row[1] + row[2] - 2 && (AllowResizing == AllowResizingEnum.Rows || AllowResizing == AllowResizingEnum.Both)
                    ? HitTestTypeEnum.RowResize : HitTestTypeEnum.RowHeader;
            return new HitTestInfo(eType, r, c, pt);
        }

        #endregion

        #region Sizing

        public void AutoSizeCols()
        {
            for (int c = 0; c < Cols.Count; c++) AutoSizeCol(c);
        }

        /// <summary>Widens or narrows the column to its widest text.</summary>
        public void AutoSizeCol(int col)
        {
            int w = 8;
            using (Graphics g = CreateGraphics())
                for (int r = 0; r < Rows.Count; r++)
                {
                    if (!Rows[r].Visible) continue;
                    CellStyle s = GetCellStyleDisplay(r, col);
                    int n = IsCheckCell(r, col) ? mc_nButtonWidth
                        : (int)Math.Ceiling(g.MeasureString(GetDataDisplay(r, col), s.Font).Width) + s.Margins.Left + s.Margins.Right + 2;
                    if (r < Rows.Fixed && col == m_nSortCol) n += 12;
                    w = Math.Max(w, n);
                }
            Cols[col].Width = w;
        }

        public void AutoSizeRows() => AutoSizeRows(0, 0, Rows.Count - 1, Cols.Count - 1, 0, AutoSizeFlags.None);

        public void AutoSizeRow(int row) => AutoSizeRows(row, 0, row, Cols.Count - 1, 0, AutoSizeFlags.None);

        /// <summary>Gives rows row1 to row2 the height the word-wrapped text of columns col1 to col2
        /// needs plus extraSpace (at least the default height).</summary>
        public void AutoSizeRows(int row1, int col1, int row2, int col2, int extraSpace, AutoSizeFlags flags)
        {
            using (Graphics g = CreateGraphics())
                for (int r = row1; r <= row2; r++)
                {
                    int h = Rows.DefaultSize;
                    for (int c = col1; c <= col2; c++)
                    {
                        if (!Cols[c].Visible) continue;
                        CellStyle s = GetCellStyleDisplay(r, c);
                        int nWidth = Cols[c].WidthDisplay - s.Margins.Left - s.Margins.Right;
                        SizeF size = s.WordWrap ? g.MeasureString(GetDataDisplay(r, c), s.Font, Math.Max(1, nWidth)) : g.MeasureString(GetDataDisplay(r, c), s.Font);
                        h = Math.Max(h, (int)Math.Ceiling(size.Height) + s.Margins.Top + s.Margins.Bottom + extraSpace);
                    }
                    if (Rows.MinSize > 0) h = Math.Max(h, Rows.MinSize);
                    if (Rows.MaxSize > 0) h = Math.Min(h, Rows.MaxSize);
                    Rows[r].Height = h == Rows.DefaultSize ? -1 : h;
                }
        }

        #endregion

        #region Painting

        protected override void OnPaint(PaintEventArgs e)
        {
            if (!m_bRedraw || m_bInit) return;
            Graphics g = e.Graphics;
            Rectangle area = DataArea;
            using (SolidBrush b = new SolidBrush(Styles.EmptyArea.BackColor)) g.FillRectangle(b, ClientRectangle);
            List<int[]> objRows = ShownRows(area.Height), objCols = ShownCols(area.Width);
            HashSet<long> objDrawn = new HashSet<long>();
            int nFixedH = FixedHeight, nFixedW = FixedWidth;
            // Scrolling cells first, then the fixed rows, the fixed columns and their corner over them.
            for (int nPass = 0; nPass < 4; nPass++)
            {
                bool bFixedRow = nPass == 1 || nPass == 3, bFixedCol = nPass >= 2;
                g.SetClip(new Rectangle(bFixedCol ? 0 : nFixedW, bFixedRow ? 0 : nFixedH,
                    bFixedCol ? nFixedW : area.Width - nFixedW, bFixedRow ? nFixedH : area.Height - nFixedH));
                foreach (int[] r in objRows)
                {
                    if ((r[0] < Rows.Fixed) != bFixedRow) continue;
                    foreach (int[] c in objCols)
                        if ((c[0] < Cols.Fixed) == bFixedCol) DrawCellAt(g, r[0], c[0], new Rectangle(c[1], r[1], c[2], r[2]), objDrawn);
                }
            }
            g.ResetClip();
            if (FocusRect != FocusRectEnum.None && Focused && m_objEditor == null && m_nRow >= 0 && m_nCol >= 0)
            {
                Rectangle rc = GetCellRect(m_nRow, m_nCol);
                if (rc.Y >= nFixedH && rc.X >= nFixedW) ControlPaint.DrawFocusRectangle(g, new Rectangle(rc.X, rc.Y, rc.Width - 1, rc.Height - 1));
            }
            if (m_objVScroll.Visible && m_objHScroll.Visible)
                g.FillRectangle(SystemBrushes.Control, m_objVScroll.Left, m_objHScroll.Top, m_objVScroll.Width, m_objHScroll.Height);
            base.OnPaint(e);
        }

        private void DrawCellAt(Graphics g, int row, int col, Rectangle rc, HashSet<long> objDrawn)
        {
            CellRange m = GetMergedRange(row, col);
            if (m.r1 != m.r2 || m.c1 != m.c2)
            {
                if (!objDrawn.Add(((long)m.r1 << 32) | (uint)m.c1)) return;
                rc = Rectangle.Union(GetCellRect(m.r1, m.c1), GetCellRect(m.r2, m.c2));
            }
            CellStyle s = GetCellStyleDisplay(row, col);
            if (IsHighlighted(row, col)) s = CellStyle.Compose(s, Styles.Highlight);
            if (row == m_nRow && col == m_nCol && Focused) s = CellStyle.Compose(s, Styles.Focus);
            string text = GetDataDisplay(row, col);
            if (DrawMode == DrawModeEnum.OwnerDraw)
            {
                OwnerDrawCellEventArgs e = new OwnerDrawCellEventArgs(this, g, row, col, rc, s, text);
                OwnerDrawCell?.Invoke(this, e);
                if (e.Handled) return;
                s = e.Style;
                text = e.Text;
            }
            PaintCell(g, row, col, rc, s, text, DrawCellFlags.All);
        }

        private bool IsHighlighted(int row, int col)
        {
            if (row < Rows.Fixed || col < Cols.Fixed || m_nRow < 0) return false;
            if (HighLight == HighLightEnum.Never || (HighLight == HighLightEnum.WithFocus && !ContainsFocus)) return false;
            bool bInRows = row >= Math.Min(m_nRow, m_nRowSel) && row <= Math.Max(m_nRow, m_nRowSel);
            switch (SelectionMode)
            {
                case SelectionModeEnum.ListBox: return Rows[row].m_bSelected;
                case SelectionModeEnum.Row: return bInRows;
                case SelectionModeEnum.Column: return col >= Math.Min(m_nCol, m_nColSel) && col <= Math.Max(m_nCol, m_nColSel);
                default:
                    return (m_nRow != m_nRowSel || m_nCol != m_nColSel) && bInRows
                        && col >= Math.Min(m_nCol, m_nColSel) && col <= Math.Max(m_nCol, m_nColSel);
            }
        }

        /// <summary>Equal neighbouring texts merge across rows that allow merging and down columns
        /// that allow it (in fixed cells only for FixedOnly).</summary>
        private CellRange GetMergedRange(int row, int col)
        {
            CellRange single = new CellRange(this, row, col, row, col);
            bool bFixed = row < Rows.Fixed || col < Cols.Fixed;
            if (AllowMerging == AllowMergingEnum.None || (AllowMerging == AllowMergingEnum.FixedOnly && !bFixed)) return single;
            string text = GetDataDisplay(row, col);
            if (text.Length == 0) return single;
            if (Rows[row].AllowMerging)
            {
                int nMin = col < Cols.Fixed ? 0 : Cols.Fixed, nMax = col < Cols.Fixed ? Cols.Fixed : Cols.Count;
                int c1 = col, c2 = col;
                while (c1 - 1 >= nMin && GetDataDisplay(row, c1 - 1) == text) c1--;
                while (c2 + 1 < nMax && GetDataDisplay(row, c2 + 1) == text) c2++;
                if (c1 != c2) return new CellRange(this, row, c1, row, c2);
            }
            if (Cols[col].AllowMerging)
            {
                int nMin = row < Rows.Fixed ? 0 : Rows.Fixed, nMax = row < Rows.Fixed ? Rows.Fixed : Rows.Count;
                int r1 = row, r2 = row;
                while (r1 - 1 >= nMin && GetDataDisplay(r1 - 1, col) == text) r1--;
                while (r2 + 1 < nMax && GetDataDisplay(r2 + 1, col) == text) r2++;
                if (r1 != r2) return new CellRange(this, r1, col, r2, col);
            }
            return single;
        }

        internal void PaintCell(Graphics g, int row, int col, Rectangle rc, CellStyle s, string text, DrawCellFlags flags)
        {
            if ((flags & DrawCellFlags.Background) != 0)
                using (SolidBrush b = new SolidBrush(s.BackColor)) g.FillRectangle(b, rc);
            if ((flags & DrawCellFlags.Content) != 0)
            {
                Rectangle rcText = new Rectangle(rc.X + s.Margins.Left, rc.Y + s.Margins.Top,
                    rc.Width - s.Margins.Left - s.Margins.Right, rc.Height - s.Margins.Top - s.Margins.Bottom);
                if (IsCheckCell(row, col))
                {
                    int n = Math.Min(13, Math.Min(rc.Width, rc.Height) - 2);
                    ControlPaint.DrawCheckBox(g, new Rectangle(rc.X + (rc.Width - n) / 2, rc.Y + (rc.Height - n) / 2, n, n),
                        GetData(row, col) is bool b && b ? ButtonState.Checked | ButtonState.Flat : ButtonState.Flat);
                    text = "";
                }
                if (row == Rows.Fixed - 1 && col == m_nSortCol && ShowSort && m_eSortOrder != SortFlags.None)
                {
                    int x = rc.Right - 10, y = rc.Y + rc.Height / 2;
                    Point[] pts = (m_eSortOrder & SortFlags.Descending) != 0
                        ? new[] { new Point(x - 4, y - 2), new Point(x + 4, y - 2), new Point(x, y + 3) }
                        : new[] { new Point(x - 4, y + 2), new Point(x + 4, y + 2), new Point(x, y - 3) };
                    using (SolidBrush b = new SolidBrush(s.ForeColor)) g.FillPolygon(b, pts);
                    rcText.Width -= 12;
                }
                Image img = GetCellImage(row, col);
                if (img != null)
                {
                    int h = Math.Min(img.Height, rcText.Height);
                    int w = img.Height > 0 ? img.Width * h / img.Height : 0;
                    g.DrawImage(img, rcText.X, rcText.Y + (rcText.Height - h) / 2, w, h);
                    rcText.X += w + 2;
                    rcText.Width -= w + 2;
                }
                if (row == m_nRow && col == m_nCol && HasCellButton(row, col))
                {
                    Rectangle rcButton = new Rectangle(rc.Right - mc_nButtonWidth, rc.Y, mc_nButtonWidth, rc.Height);
                    ControlPaint.DrawButton(g, rcButton, ButtonState.Normal);
                    TextRenderer.DrawText(g, "...", Font, rcButton, SystemColors.ControlText);
                    rcText.Width -= mc_nButtonWidth;
                }
                if (!string.IsNullOrEmpty(text) && rcText.Width > 0)
                    using (StringFormat sf = new StringFormat())
                    using (SolidBrush b = new SolidBrush(s.ForeColor))
                    {
                        TextAlignEnum eAlign = s.TextAlign;
                        if (eAlign == TextAlignEnum.GeneralCenter)
                            eAlign = row >= Rows.Fixed && IsNumber(GetData(row, col)) ? TextAlignEnum.RightCenter : TextAlignEnum.LeftCenter;
                        sf.Alignment = eAlign == TextAlignEnum.RightCenter ? StringAlignment.Far
                            : eAlign == TextAlignEnum.CenterCenter ? StringAlignment.Center : StringAlignment.Near;
                        sf.LineAlignment = eAlign == TextAlignEnum.LeftTop ? StringAlignment.Near : StringAlignment.Center;
                        if (!s.WordWrap) sf.FormatFlags |= StringFormatFlags.NoWrap;
                        sf.Trimming = StringTrimming.EllipsisCharacter;
                        g.DrawString(text, s.Font, b, rcText, sf);
                    }
            }
            if ((flags & DrawCellFlags.Border) != 0 && s.Border.Style != BorderStyleEnum.None)
                using (Pen p = new Pen(s.Border.Color, s.Border.Width))
                {
                    if (s.Border.Direction != BorderDirEnum.Horizontal) g.DrawLine(p, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1);
                    if (s.Border.Direction != BorderDirEnum.Vertical) g.DrawLine(p, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1);
                }
        }

        #endregion

        #region Mouse

        protected override void OnMouseDown(MouseEventArgs e)
        {
            BeforeMouseDownEventArgs be = new BeforeMouseDownEventArgs(e);
            BeforeMouseDown?.Invoke(this, be);
            if (be.Cancel) return;
            if (m_objEditor == null) Focus();
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left) return;
            HitTestInfo hit = HitTest(e.X, e.Y);
            int r = hit.Row, c = hit.Column;
            switch (hit.Type)
            {
                case HitTestTypeEnum.ColumnResize:
                    m_nResizeCol = c;
                    m_nResizeOffset = e.X - Cols[c].WidthDisplay;
                    break;
                case HitTestTypeEnum.ColumnHeader:
                    if (AllowSorting != AllowSortingEnum.None && Cols[c].AllowSorting) m_nSortClickCol = c;
                    break;
                case HitTestTypeEnum.RowHeader:
                    if (AllowDragging == AllowDraggingEnum.Rows && Rows[r].AllowDragging) m_nDragRow = r;
                    SelectByClick(r, Math.Max(Cols.Fixed, m_nCol));
                    break;
                case HitTestTypeEnum.Cell:
                    bool bCurrent = r == m_nRow && c == m_nCol && m_objEditor == null;
                    if (bCurrent && HasCellButton(r, c) && e.X >= GetCellRect(r, c).Right - mc_nButtonWidth)
                        CellButtonClick?.Invoke(this, new RowColEventArgs(r, c));
                    else if (SelectByClick(r, c))
                    {
                        if (IsCheckCell(r, c)) ToggleCheck(r, c);
                        else if (bCurrent && (ModifierKeys & (Keys.Shift | Keys.Control)) == 0) BeginEdit(r, c, null);
                    }
                    break;
            }
        }

        /// <summary>Moves the cursor to the clicked cell: Shift extends the selection; in ListBox
        /// mode Control toggles the row and Shift selects the rows between.</summary>
        private bool SelectByClick(int r, int c)
        {
            bool bShift = (ModifierKeys & Keys.Shift) != 0, bCtrl = (ModifierKeys & Keys.Control) != 0;
            int nAnchor = m_nRow;
            if (!(bShift && nAnchor >= 0 ? MoveSelection(nAnchor, m_nCol, r, c) : MoveSelection(r, c, r, c))) return false;
            if (SelectionMode == SelectionModeEnum.ListBox)
            {
                if (bCtrl) Rows[r].m_bSelected = !Rows[r].m_bSelected;
                else
                    for (int i = Rows.Fixed; i < Rows.Count; i++)
                        Rows[i].m_bSelected = bShift && nAnchor >= 0 ? i >= Math.Min(nAnchor, r) && i <= Math.Max(nAnchor, r) : i == r;
                Invalidate();
            }
            return true;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            HitTestInfo hit = HitTest(e.X, e.Y);
            m_nMouseRow = hit.Row;
            m_nMouseCol = hit.Column;
            if (m_nResizeCol >= 0) Cols[m_nResizeCol].Width = Math.Max(1, e.X - m_nResizeOffset);
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            HitTestInfo hit = HitTest(e.X, e.Y);
            if (m_nResizeCol >= 0)
            {
                int c = m_nResizeCol;
                m_nResizeCol = -1;
                AfterResizeColumn?.Invoke(this, new RowColEventArgs(-1, c));
            }
            else if (m_nSortClickCol >= 0 && hit.Column == m_nSortClickCol && hit.Type == HitTestTypeEnum.ColumnHeader)
                HeaderSort(m_nSortClickCol);
            else if (m_nDragRow >= 0 && hit.Row >= Rows.Fixed && hit.Row != m_nDragRow)
            {
                DragRowColEventArgs de = new DragRowColEventArgs(m_nDragRow, hit.Row);
                BeforeDragRow?.Invoke(this, de);
                if (!de.Cancel) Rows.Move(m_nDragRow, hit.Row);
            }
            m_nSortClickCol = m_nDragRow = -1;
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            m_nMouseRow = m_nMouseCol = -1;
            base.OnMouseLeave(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            TopRow -= e.Delta / 120 * 3;
        }

        protected override void OnDragOver(DragEventArgs e)
        {
            TrackDragPoint(e);
            base.OnDragOver(e);
        }

        protected override void OnDragDrop(DragEventArgs e)
        {
            TrackDragPoint(e);
            base.OnDragDrop(e);
        }

        private void TrackDragPoint(DragEventArgs e)
        {
            Point pt = PointToClient(new Point(e.X, e.Y));
            HitTestInfo hit = HitTest(pt.X, pt.Y);
            m_nMouseRow = hit.Row;
            m_nMouseCol = hit.Column;
        }

        /// <summary>A header click: BeforeSort (the handler may cancel or change the order), the
        /// sort, the glyph, AfterSort.</summary>
        private void HeaderSort(int col)
        {
            SortFlags eOrder = m_nSortCol == col && (m_eSortOrder & SortFlags.Ascending) != 0 ? SortFlags.Descending : SortFlags.Ascending;
            SortColEventArgs e = new SortColEventArgs(col, eOrder);
            BeforeSort?.Invoke(this, e);
            if (e.Cancel) return;
            Sort(e.Order, col);
            ShowSortAt(e.Order, col);
            AfterSort?.Invoke(this, new SortColEventArgs(col, e.Order));
        }

        #endregion

        #region Keyboard

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Up: case Keys.Down: case Keys.Left: case Keys.Right:
                case Keys.PageUp: case Keys.PageDown: case Keys.Home: case Keys.End:
                    return true;
                case Keys.Enter:
                    return KeyActionEnter != KeyActionEnum.None;
                case Keys.Tab:
                    return KeyActionTab != KeyActionEnum.None && (keyData & (Keys.Control | Keys.Alt)) == 0;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || m_nRow < 0 || m_nCol < 0) return;
            int nPage = Math.Max(1, (DataArea.Height - FixedHeight) / Math.Max(1, Rows.DefaultSize) - 1);
            switch (e.KeyCode)
            {
                case Keys.Up: MoveCursor(NextRow(m_nRow, -1), m_nCol, e.Shift); break;
                case Keys.Down: MoveCursor(NextRow(m_nRow, 1), m_nCol, e.Shift); break;
                case Keys.Left: MoveCursor(m_nRow, NextCol(m_nCol, -1), e.Shift); break;
                case Keys.Right: MoveCursor(m_nRow, NextCol(m_nCol, 1), e.Shift); break;
                case Keys.PageUp: MoveCursor(m_nRow - nPage, m_nCol, e.Shift); break;
                case Keys.PageDown: MoveCursor(m_nRow + nPage, m_nCol, e.Shift); break;
                case Keys.Home: MoveCursor(e.Control ? Rows.Fixed : m_nRow, Cols.Fixed, e.Shift); break;
                case Keys.End: MoveCursor(e.Control ? Rows.Count - 1 : m_nRow, Cols.Count - 1, e.Shift); break;
                case Keys.Enter: DoKeyAction(KeyActionEnter, false); break;
                case Keys.Tab: DoKeyAction(KeyActionTab, e.Shift); break;
                case Keys.F2: BeginEdit(m_nRow, m_nCol, null); break;
                case Keys.Space:
                    if (IsCheckCell(m_nRow, m_nCol)) ToggleCheck(m_nRow, m_nCol);
                    break;
                default: return;
            }
            e.Handled = true;
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || char.IsControl(e.KeyChar) || m_nRow < 0 || m_nCol < 0) return;
            if (e.KeyChar == ' ' && IsCheckCell(m_nRow, m_nCol)) return;
            if (CanEdit(m_nRow, m_nCol) && !IsCheckCell(m_nRow, m_nCol)) BeginEdit(m_nRow, m_nCol, e.KeyChar);
            else if (AutoSearch != AutoSearchEnum.None) SearchFor(e.KeyChar);
            e.Handled = true;
        }

        /// <summary>AutoSearch: typed text (reset after AutoSearchDelay) selects the first row whose
        /// cell in the cursor column starts with it.</summary>
        private void SearchFor(char ch)
        {
            if ((DateTime.Now - m_dtSearch).TotalMilliseconds > AutoSearchDelay) m_szSearch = "";
            m_szSearch += ch;
            m_dtSearch = DateTime.Now;
            int r = FindRow(m_szSearch, AutoSearch == AutoSearchEnum.FromTop ? Rows.Fixed : m_nRow, m_nCol, false, false, true);
            if (r >= 0) MoveCursor(r, m_nCol, false);
        }

        private int NextRow(int r, int nStep)
        {
            for (int i = r + nStep; i >= Rows.Fixed && i < Rows.Count; i += nStep)
                if (Rows[i].Visible) return i;
            return r;
        }

        private int NextCol(int c, int nStep)
        {
            for (int i = c + nStep; i >= Cols.Fixed && i < Cols.Count; i += nStep)
                if (Cols[i].Visible) return i;
            return c;
        }

        private void MoveCursor(int r, int c, bool bExtend)
        {
            r = ClampRow(r);
            c = ClampCol(c);
            bool bDone = bExtend ? MoveSelection(m_nRow, m_nCol, r, c) : MoveSelection(r, c, r, c);
            if (!bDone) return;
            if (SelectionMode == SelectionModeEnum.ListBox && !bExtend)
            {
                for (int i = Rows.Fixed; i < Rows.Count; i++) Rows[i].m_bSelected = i == r;
                Invalidate();
            }
            ShowCell(r, c);
        }

        private void DoKeyAction(KeyActionEnum eAction, bool bBack)
        {
            int nStep = bBack ? -1 : 1;
            switch (eAction)
            {
                case KeyActionEnum.MoveDown:
                case KeyActionEnum.MoveDownAbsolute:
                    MoveCursor(NextRow(m_nRow, nStep), m_nCol, false);
                    break;
                case KeyActionEnum.MoveAcross:
                case KeyActionEnum.MoveAcrossOut:
                    int c = NextCol(m_nCol, nStep);
                    if (c != m_nCol) MoveCursor(m_nRow, c, false);
                    else
                    {
                        int r = NextRow(m_nRow, nStep);
                        if (r != m_nRow) MoveCursor(r, bBack ? LastVisibleCol() : NextCol(Cols.Fixed - 1, 1), false);
                        else if (eAction == KeyActionEnum.MoveAcrossOut) Parent?.SelectNextControl(this, !bBack, true, true, true);
                    }
                    break;
            }
        }

        #endregion

        #region Editing

        private bool CanEdit(int r, int c) =>
            AllowEditing && r >= Rows.Fixed && c >= Cols.Fixed && r < Rows.Count && c < Cols.Count
            && Cols[c].AllowEditing && Rows[r].AllowEditing;

        private bool IsCheckCell(int r, int c) =>
            r >= Rows.Fixed && c >= Cols.Fixed && Cols[c].DataMap == null
            && (Cols[c].DataType == typeof(bool) || GetData(r, c) is bool);

        private bool HasCellButton(int r, int c) => Cols[c].ComboList == "..." && CanEdit(r, c);

        private void ToggleCheck(int r, int c)
        {
            if (!CanEdit(r, c)) return;
            RowColEventArgs e = new RowColEventArgs(r, c);
            BeforeEdit?.Invoke(this, e);
            if (e.Cancel) return;
            e = new RowColEventArgs(r, c);
            StartEdit?.Invoke(this, e);
            if (e.Cancel) return;
            ValidateEditEventArgs ve = new ValidateEditEventArgs(r, c);
            ValidateEdit?.Invoke(this, ve);
            if (ve.Cancel) return;
            SetData(r, c, !(GetData(r, c) is bool b && b));
            AfterEdit?.Invoke(this, new RowColEventArgs(r, c));
        }

        public bool StartEditing() => BeginEdit(m_nRow, m_nCol, null);

        public bool StartEditing(int row, int col) => BeginEdit(row, col, null);

        /// <summary>BeforeEdit and StartEdit (either may cancel), the editor made, SetupEditor,
        /// the editor shown over the cell.</summary>
        private bool BeginEdit(int row, int col, char? ch)
        {
            if (m_objEditor != null && !FinishEditing(false)) return false;
            if (!CanEdit(row, col) || IsCheckCell(row, col)) return false;
            if ((row != m_nRow || col != m_nCol) && !MoveSelection(row, col, row, col)) return false;
            RowColEventArgs e = new RowColEventArgs(row, col);
            BeforeEdit?.Invoke(this, e);
            if (e.Cancel) return false;
            e = new RowColEventArgs(row, col);
            StartEdit?.Invoke(this, e);
            if (e.Cancel) return false;
            ShowCell(row, col);
            m_objEditor = MakeEditor(row, col, ch);
            m_nEditRow = row;
            m_nEditCol = col;
            m_objEditor.KeyDown += Editor_KeyDown;
            m_objEditor.KeyPress += Editor_KeyPress;
            m_objEditor.TextChanged += Editor_TextChanged;
            m_objEditor.Leave += Editor_Leave;
            SetupEditor?.Invoke(this, new RowColEventArgs(row, col));
            Rectangle rc = GetCellRect(row, col);
            m_objEditor.SetBounds(rc.X, rc.Y, rc.Width, m_objEditor is TextBox ? rc.Height : Math.Max(rc.Height, m_objEditor.Height));
            Controls.Add(m_objEditor);
            m_objEditor.Visible = true;
            m_objEditor.BringToFront();
            m_objEditor.Focus();
            Invalidate();
            // The key that started editing is typed into the empty editor: KeyPressEdit, then
            // ChangeEdit (whose handler may already move on and end editing).
            if (ch.HasValue && m_objEditor is TextBox tb)
            {
                KeyPressEditEventArgs ke = new KeyPressEditEventArgs(row, col, ch.Value);
                KeyPressEdit?.Invoke(this, ke);
                if (!ke.Handled) tb.Text = ke.KeyChar.ToString();
                if (m_objEditor == tb) tb.Select(tb.TextLength, 0);
            }
            return true;
        }

        private Control MakeEditor(int row, int col, char? ch)
        {
            Column c = Cols[col];
            object v = GetData(row, col);
            string text = ch.HasValue ? ch.Value.ToString() : GetDataDisplay(row, col);
            CellStyle s = GetCellStyleDisplay(row, col);
            if (c.Editor != null)
            {
                PropertyInfo pi = c.Editor.GetType().GetProperty("Value");
                if (pi != null && pi.CanWrite && !ch.HasValue) pi.SetValue(c.Editor, v ?? DBNull.Value, null);
                else c.Editor.Text = text;
                return c.Editor;
            }
            if (c.DataMap != null || (!string.IsNullOrEmpty(c.ComboList) && c.ComboList != "..."))
            {
                GridComboEditor cb = new GridComboEditor { Font = s.Font };
                bool bEditable = c.DataMap == null && c.ComboList.StartsWith("|", StringComparison.Ordinal);
                cb.DropDownStyle = bEditable ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
                if (c.DataMap != null)
                    foreach (DictionaryEntry de in c.DataMap) cb.Items.Add(Convert.ToString(de.Value, CultureInfo.CurrentCulture));
                else
                    foreach (string item in c.ComboList.Split('|'))
                        if (!(bEditable && item.Length == 0)) cb.Items.Add(item);
                int n = cb.Items.IndexOf(text);
                // A list keeps its current item when the key that started the edit matches none.
                if (n < 0 && !bEditable) n = cb.Items.IndexOf(GetDataDisplay(row, col));
                if (n >= 0) cb.SelectedIndex = n;
                else if (bEditable) cb.Text = text;
                cb.DropDown += (o, a) => ComboDropDown?.Invoke(this, new RowColEventArgs(row, col));
                cb.DropDownClosed += (o, a) => ComboCloseUp?.Invoke(this, new RowColEventArgs(row, col));
                return cb;
            }
            if (c.DataType == typeof(DateTime))
            {
                DateTimePicker dp = new DateTimePicker { Font = s.Font, Format = DateTimePickerFormat.Short };
                if (!string.IsNullOrEmpty(c.Format) && c.Format.Length > 1)
                {
                    dp.Format = DateTimePickerFormat.Custom;
                    dp.CustomFormat = c.Format;
                }
                dp.Value = v is DateTime d ? d : DateTime.Today;
                return dp;
            }
            return new TextBox { Font = s.Font, Text = ch.HasValue ? "" : text, BorderStyle = BorderStyle.FixedSingle };
        }

        /// <summary>The edited value: the custom editor's Value, the DataMap key of the chosen
        /// text, the picked date, else the text.</summary>
        private object EditorValue(int col)
        {
            Column c = Cols[col];
            if (m_objEditor == c.Editor)
            {
                PropertyInfo pi = m_objEditor.GetType().GetProperty("Value");
                if (pi != null)
                {
                    object v = pi.GetValue(m_objEditor, null);
                    return v is DBNull ? null : v;
                }
            }
            if (m_objEditor is DateTimePicker dp) return dp.Value;
            if (c.DataMap != null)
                foreach (DictionaryEntry de in c.DataMap)
                    if (Convert.ToString(de.Value, CultureInfo.CurrentCulture) == m_objEditor.Text) return de.Key;
            return m_objEditor.Text;
        }

        public void FinishEditing() => FinishEditing(false);

        /// <summary>Ends editing: unless cancel, ValidateEdit (which may cancel), the value stored
        /// and AfterEdit. Returns False while the editor stays open.</summary>
        public bool FinishEditing(bool cancel)
        {
            if (m_objEditor == null) return true;
            if (m_bFinishing) return false;
            m_bFinishing = true;
            try
            {
                int r = m_nEditRow, c = m_nEditCol;
                if (!cancel)
                {
                    ValidateEditEventArgs ve = new ValidateEditEventArgs(r, c);
                    ValidateEdit?.Invoke(this, ve);
                    if (ve.Cancel || !SetData(r, c, EditorValue(c)))
                    {
                        m_objEditor.Focus();
                        return false;
                    }
                }
                Control ed = m_objEditor;
                m_objEditor = null;
                ed.KeyDown -= Editor_KeyDown;
                ed.KeyPress -= Editor_KeyPress;
                ed.TextChanged -= Editor_TextChanged;
                ed.Leave -= Editor_Leave;
                bool bFocus = ed.ContainsFocus;
                Controls.Remove(ed);
                if (ed != Cols[c].Editor) ed.Dispose();
                if (bFocus) Focus();
                Invalidate();
                if (!cancel) AfterEdit?.Invoke(this, new RowColEventArgs(r, c));
                return true;
            }
            finally
            {
                m_bFinishing = false;
            }
        }

        private void Editor_KeyDown(object sender, KeyEventArgs e)
        {
            KeyEditEventArgs ke = new KeyEditEventArgs(m_nEditRow, m_nEditCol, e.KeyData);
            KeyDownEdit?.Invoke(this, ke);
            if (ke.Handled)
            {
                e.Handled = true;
                return;
            }
            bool bList = sender is ComboBox cb && cb.DroppedDown;
            switch (e.KeyCode)
            {
                case Keys.Escape:
                    FinishEditing(true);
                    break;
                case Keys.Enter:
                    if (bList) return;
                    if (FinishEditing(false)) DoKeyAction(KeyActionEnter, false);
                    break;
                case Keys.Tab:
                    if (!FinishEditing(false)) break;
                    if (KeyActionTab == KeyActionEnum.None) Parent?.SelectNextControl(this, !e.Shift, true, true, true);
                    else DoKeyAction(KeyActionTab, e.Shift);
                    break;
                case Keys.Up:
                case Keys.Down:
                    if (!(sender is TextBox)) return;
                    if (FinishEditing(false)) MoveCursor(NextRow(m_nRow, e.KeyCode == Keys.Up ? -1 : 1), m_nCol, false);
                    break;
                default:
                    return;
            }
            e.Handled = true;
            e.SuppressKeyPress = true;
        }

        private void Editor_KeyPress(object sender, KeyPressEventArgs e)
        {
            KeyPressEditEventArgs ke = new KeyPressEditEventArgs(m_nEditRow, m_nEditCol, e.KeyChar);
            KeyPressEdit?.Invoke(this, ke);
            e.Handled = ke.Handled;
        }

        private void Editor_TextChanged(object sender, EventArgs e) => ChangeEdit?.Invoke(this, EventArgs.Empty);

        private void Editor_Leave(object sender, EventArgs e)
        {
            if (!m_bFinishing) FinishEditing(false);
        }

        /// <summary>The grid's drop-down list editor.</summary>
        private class GridComboEditor : ComboBox
        {
            protected override bool IsInputKey(Keys keyData) =>
                (keyData & Keys.KeyCode) == Keys.Tab || (keyData & Keys.KeyCode) == Keys.Enter || base.IsInputKey(keyData);
        }

        #endregion
    }
}
