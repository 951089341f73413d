// Stand-in for ComponentOne's grid control C1FlexGrid (C1.Win.C1FlexGrid), written from the
// project's calls: this file holds the grid's data, selection, sorting and binding; GridView.cs
// holds its layout, painting, mouse, keyboard and editing.
// Members written here:
//   Rows, Cols, Styles, ColumnInfo, DataSource, AutoResize, Item(row, col), Item(row, name),
//   GetData, SetData, GetDataDisplay, GetCellStyle, SetCellStyle, GetCellStyleDisplay,
//   GetCellImage, SetCellImage,
//   GetCellRange, Row, Col, RowSel, ColSel, Selection, Select(r, c), Select(r, c, show),
//   Select(r1, c1, r2, c2),
//   AddItem (string, object[]), RemoveItem, FindRow, Sort(flags, col), Sort(flags, col1, col2), Sort(comparer),
//   ShowSortAt, ShowSort, AllowSorting, AllowEditing, AllowAddNew, AllowDelete, AllowMerging,
//   AllowResizing, AllowDragging, AllowFreezing, SelectionMode, BeginInit, EndInit
//   events BeforeRowColChange, AfterRowColChange, RowColChange, BeforeSelChange, AfterSelChange,
//   SelChange, EnterCell, CellChanged
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    public partial class C1FlexGrid : Control, ISupportInitialize
    {
        private CellStyleCollection m_objStyles;
        private int m_nRow = -1, m_nCol = -1, m_nRowSel = -1, m_nColSel = -1;
        private int m_nSortCol = -1;
        private SortFlags m_eSortOrder = SortFlags.None;
        private object m_objDataSource;
        private DataView m_objView;
        private bool m_bInit = true;

        public event EventHandler<RangeEventArgs> BeforeRowColChange;
        public event EventHandler<RangeEventArgs> AfterRowColChange;
        public event EventHandler RowColChange;
        public event EventHandler<RangeEventArgs> BeforeSelChange;
        public event EventHandler<RangeEventArgs> AfterSelChange;
        public event EventHandler SelChange;
        public event EventHandler EnterCell;
        public event EventHandler<RowColEventArgs> CellChanged;

        public C1FlexGrid()
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer
                | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            base.BackColor = SystemColors.Window;
            m_objStyles = new CellStyleCollection(null) { Grid = this };
            Rows = new RowCollection(this);
            Cols = new ColumnCollection(this);
            Cols.Count = 10;
            Cols.Fixed = 1;
            Rows.Count = 50;
            Rows.Fixed = 1;
            InitView();
            m_bInit = false;
            CollectionChanged();
        }

        #region Structure

        public RowCollection Rows { get; }
        public ColumnCollection Cols { get; }

        public CellStyleCollection Styles
        {
            get => m_objStyles;
            set
            {
                m_objStyles = value ?? new CellStyleCollection(null);
                m_objStyles.Grid = this;
                LayoutChanged();
            }
        }

        /// <summary>"count,fixed,,,,default width,Columns:" then one "index{Key:Value;...}" a column,
        /// tab-separated, as the Designer files write it.</summary>
        public string ColumnInfo
        {
            get => string.Format("{0},{1},0,0,0,{2},Columns:", Cols.Count, Cols.Fixed, Cols.DefaultSize);
            set
            {
                int n = value.IndexOf("Columns:", StringComparison.Ordinal);
                string[] head = (n >= 0 ? value.Substring(0, n) : value).Split(',');
                Cols.Count = int.Parse(head[0]);
                Cols.Fixed = int.Parse(head[1]);
                if (head.Length > 5 && int.TryParse(head[5], out int nWidth)) Cols.DefaultSize = nWidth;
                if (n < 0) return;
                foreach (string def in value.Substring(n + 8).Split('\t'))
                {
                    int b = def.IndexOf('{');
                    if (b <= 0 || !int.TryParse(def.Substring(0, b), out int nCol) || nCol >= Cols.Count) continue;
                    Column col = Cols[nCol];
                    foreach (string item in def.Substring(b + 1).TrimEnd('}').Split(';'))
                    {
                        int k = item.IndexOf(':');
                        if (k <= 0) continue;
                        string v = item.Substring(k + 1).Trim('"');
                        bool bValue = v == "True";
                        switch (item.Substring(0, k))
                        {
                            case "Width": col.Width = int.Parse(v); break;
                            case "Name": col.Name = v; break;
                            case "Caption": col.Caption = v; break;
                            case "DataType": col.DataType = Type.GetType(v); break;
                            case "TextAlign": col.TextAlign = (TextAlignEnum)Enum.Parse(typeof(TextAlignEnum), v); break;
                            case "TextAlignFixed": col.TextAlignFixed = (TextAlignEnum)Enum.Parse(typeof(TextAlignEnum), v); break;
                            case "AllowSorting": col.AllowSorting = bValue; break;
                            case "AllowDragging": col.AllowDragging = bValue; break;
                            case "AllowResizing": col.AllowResizing = bValue; break;
                            case "AllowEditing": col.AllowEditing = bValue; break;
                            case "AllowMerging": col.AllowMerging = bValue; break;
                            case "Visible": col.Visible = bValue; break;
                        }
                    }
                }
            }
        }

        /// <summary>Called when rows or columns are added, removed or moved: keeps the cursor on
        /// the grid.</summary>
        internal void CollectionChanged()
        {
            if (m_bInit) return;
            if (Rows.Count <= Rows.Fixed) m_nRow = m_nRowSel = -1;
            else if (m_nRow < Rows.Fixed) m_nRow = m_nRowSel = Rows.Fixed;
            else if (m_nRow >= Rows.Count) m_nRow = m_nRowSel = Rows.Count - 1;
            if (m_nRowSel >= Rows.Count) m_nRowSel = m_nRow;
            if (Cols.Count <= Cols.Fixed) m_nCol = m_nColSel = -1;
            else if (m_nCol < Cols.Fixed) m_nCol = m_nColSel = Cols.Fixed;
            else if (m_nCol >= Cols.Count) m_nCol = m_nColSel = Cols.Count - 1;
            if (m_nColSel >= Cols.Count) m_nColSel = m_nCol;
            LayoutChanged();
        }

        #endregion

        #region Settings

        public bool AllowEditing { get; set; } = true;
        public bool AllowAddNew { get; set; }
        public bool AllowDelete { get; set; }
        public AllowDraggingEnum AllowDragging { get; set; } = AllowDraggingEnum.None;
        public AllowFreezingEnum AllowFreezing { get; set; } = AllowFreezingEnum.None;
        public AllowMergingEnum AllowMerging { get; set; } = AllowMergingEnum.None;
        public AllowResizingEnum AllowResizing { get; set; } = AllowResizingEnum.Columns;
        public AllowSortingEnum AllowSorting { get; set; } = AllowSortingEnum.SingleColumn;
        public SelectionModeEnum SelectionMode { get; set; } = SelectionModeEnum.Default;
        /// <summary>Draws the sort glyph that ShowSortAt and header clicks set.</summary>
        public bool ShowSort { get; set; } = true;
        /// <summary>Sizes the columns to their contents whenever the grid is bound.</summary>
        public bool AutoResize { get; set; }

        #endregion

        #region Data

        public object this[int row, int col]
        {
            get => GetData(row, col);
            set => SetData(row, col, value);
        }

        public object this[int row, string colName]
        {
            get => GetData(row, ColIndex(colName));
            set => SetData(row, ColIndex(colName), value);
        }

        private int ColIndex(string colName)
        {
            int n = Cols.IndexOfName(colName);
            if (n < 0) throw new ArgumentException("No column named " + colName);
            return n;
        }

        public object GetData(int row, int col)
        {
            Row r = Rows[row];
            Column c = Cols[col];
            if (row == 0 && Rows.Fixed > 0) return c.HeaderValue;
            if (r.DataSource is DataRowView drv && c.Name != null && drv.Row.Table.Columns.Contains(c.Name)) return drv[c.Name];
            return r.Data.TryGetValue(c, out object v) ? v : null;
        }

        /// <summary>Stores value converted to the column's DataType; returns False (and keeps the
        /// old value) when it does not convert.</summary>
        public bool SetData(int row, int col, object value)
        {
            Row r = Rows[row];
            Column c = Cols[col];
            if (row == 0 && Rows.Fixed > 0)
                c.HeaderValue = value;
            else
            {
                if (row >= Rows.Fixed && col >= Cols.Fixed && !TryConvert(value, c.DataType ?? r.DataType, out value)) return false;
                if (r.DataSource is DataRowView drv && c.Name != null && drv.Row.Table.Columns.Contains(c.Name))
                {
                    drv[c.Name] = value ?? DBNull.Value;
                    drv.EndEdit();
                }
                else if (value == null) r.Data.Remove(c);
                else r.Data[c] = value;
            }
            Invalidate();
            CellChanged?.Invoke(this, new RowColEventArgs(row, col));
            return true;
        }

        private static bool TryConvert(object value, Type type, out object result)
        {
            result = value;
            if (value == null || value is DBNull || type == null || type.IsInstanceOfType(value)) return true;
            try
            {
                if (value is string s)
                {
                    if (s.Length == 0) { result = null; return true; }
                    if (type == typeof(DateTime)) { result = DateTime.Parse(s, CultureInfo.CurrentCulture); return true; }
                }
                result = type.IsEnum ? Enum.ToObject(type, value) : Convert.ChangeType(value, type, CultureInfo.CurrentCulture);
                return true;
            }
            catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is OverflowException)
            {
                result = value;
                return false;
            }
        }

        /// <summary>The cell's text as drawn: mapped through the column's DataMap and Format.</summary>
        public string GetDataDisplay(int row, int col)
        {
            object v = GetData(row, col);
            if (v == null || v is DBNull) return "";
            if (row < Rows.Fixed || col < Cols.Fixed) return Convert.ToString(v, CultureInfo.CurrentCulture);
            Column c = Cols[col];
            if (c.DataMap != null && c.DataMap.Contains(v)) return Convert.ToString(c.DataMap[v], CultureInfo.CurrentCulture);
            string fmt = !string.IsNullOrEmpty(c.Format) ? c.Format : GetCellStyleDisplay(row, col).Format;
            if (!string.IsNullOrEmpty(fmt) && v is IFormattable f) return f.ToString(fmt, CultureInfo.CurrentCulture);
            return Convert.ToString(v, CultureInfo.CurrentCulture);
        }

        /// <summary>The cell's own style, or Nothing.</summary>
        public CellStyle GetCellStyle(int row, int col) =>
            Rows[row].CellStyles.TryGetValue(Cols[col], out CellStyle s) ? s : null;

        public void SetCellStyle(int row, int col, CellStyle style)
        {
            if (style == null) Rows[row].CellStyles.Remove(Cols[col]);
            else Rows[row].CellStyles[Cols[col]] = style;
            Invalidate();
        }

        /// <summary>The style the cell is drawn with (selection aside): its own, then its row's,
        /// then its column's, over Fixed or Normal.</summary>
        public CellStyle GetCellStyleDisplay(int row, int col)
        {
            bool bFixed = row < Rows.Fixed || col < Cols.Fixed;
            CellStyle baseStyle = bFixed ? Styles.Fixed : Styles.Normal;
            CellStyle objOwn = GetCellStyle(row, col), objRow = Rows[row].OwnStyle, objCol = Cols[col].OwnStyle;
            CellStyle s = CellStyle.Compose(baseStyle, objOwn, objRow, objCol);
            // The column's alignment comes between the row's and cell's styles and the base style.
            bool bAlignSet = (objOwn?.HasOwn("TextAlign") ?? false) || (objRow?.HasOwn("TextAlign") ?? false) || (objCol?.HasOwn("TextAlign") ?? false);
            TextAlignEnum? eAlign = Rows[row].m_eTextAlign ?? (row < Rows.Fixed ? Cols[col].m_eTextAlignFixed : Cols[col].m_eTextAlign);
            if (!bAlignSet && eAlign.HasValue) s.TextAlign = eAlign.Value;
            return s;
        }

        public Image GetCellImage(int row, int col) =>
            Rows[row].Images.TryGetValue(Cols[col], out Image img) ? img : null;

        /// <summary>A picture drawn at the left of the cell, before its text.</summary>
        public void SetCellImage(int row, int col, Image image)
        {
            if (image == null) Rows[row].Images.Remove(Cols[col]);
            else Rows[row].Images[Cols[col]] = image;
            Invalidate();
        }

        public CellRange GetCellRange(int row, int col) => new CellRange(this, row, col, row, col);

        public CellRange GetCellRange(int row1, int col1, int row2, int col2) => new CellRange(this, row1, col1, row2, col2);

        /// <summary>Inserts a row at index (appends when index is past the end) and fills it from a
        /// tab-separated string.</summary>
        public Row AddItem(string item, int index)
        {
            return AddItem(item == null ? new object[0] : item.Split('\t'), index, Math.Min(Cols.Fixed, Cols.Count));
        }

        public Row AddItem(string item) => AddItem(item, Rows.Count);

        /// <summary>Appends a row holding one item a column from column 0, as callers fill their
        /// arrays by column index.</summary>
        public Row AddItem(object[] items) => AddItem(items, Rows.Count, 0);

        /// <summary>Inserts a row at rowIndex and fills it from colIndex on with items.</summary>
        public Row AddItem(object[] items, int rowIndex, int colIndex)
        {
            Row r = rowIndex >= Rows.Count ? Rows.Add() : Rows.Insert(rowIndex);
            for (int i = 0; i < items.Length && colIndex + i < Cols.Count; i++)
                SetData(r.Index, colIndex + i, items[i]);
            return r;
        }

        public void RemoveItem(int index) => Rows.Remove(index);

        public void RemoveItem() => Rows.Remove(Rows.Count - 1);

        /// <summary>The first row from rowStart whose cell in col matches text (the whole text when
        /// fullMatch, else its start), wrapping to the top when wrap; -1 when none.</summary>
        public int FindRow(string text, int rowStart, int col, bool caseSensitive, bool fullMatch, bool wrap)
        {
            StringComparison cmp = caseSensitive ? StringComparison.CurrentCulture : StringComparison.CurrentCultureIgnoreCase;
            int n = Rows.Count - Rows.Fixed;
            if (rowStart < Rows.Fixed) rowStart = Rows.Fixed;
            for (int i = 0; i < n; i++)
            {
                int r = rowStart + i;
                if (r >= Rows.Count)
                {
                    if (!wrap) break;
                    r -= n;
                }
                string s = GetDataDisplay(r, col);
                if (fullMatch ? string.Equals(s, text, cmp) : s.StartsWith(text ?? "", cmp)) return r;
            }
            return -1;
        }

        public int FindRow(object value, int rowStart, int col, bool wrap)
        {
            int n = Rows.Count - Rows.Fixed;
            if (rowStart < Rows.Fixed) rowStart = Rows.Fixed;
            for (int i = 0; i < n; i++)
            {
                int r = rowStart + i;
                if (r >= Rows.Count)
                {
                    if (!wrap) break;
                    r -= n;
                }
                if (Equals(GetData(r, col), value)) return r;
            }
            return -1;
        }

        /// <summary>Binds the grid to a DataTable or DataView: a column for each table column after
        /// the fixed ones, a row for each view row; edits write back to the rows.</summary>
        public object DataSource
        {
            get => m_objDataSource;
            set
            {
                if (m_objView != null) m_objView.ListChanged -= View_ListChanged;
                m_objDataSource = value;
                m_objView = value as DataView ?? (value as DataTable)?.DefaultView;
                if (m_objView != null) m_objView.ListChanged += View_ListChanged;
                Bind();
            }
        }

        /// <summary>A changed row is only redrawn (the grid keeps its own order); rows added,
        /// removed or reordered in the view, or a changed table, bind again.</summary>
        private void View_ListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemChanged) Invalidate();
            else Bind();
        }

        private void Bind()
        {
            if (m_objView == null) return;
            DataTable t = m_objView.Table;
            Cols.Count = Cols.Fixed + t.Columns.Count;
            for (int i = 0; i < t.Columns.Count; i++)
            {
                Column c = Cols[Cols.Fixed + i];
                c.Name = t.Columns[i].ColumnName;
                c.Caption = t.Columns[i].Caption;
                c.DataType = t.Columns[i].DataType;
            }
            Rows.Count = Rows.Fixed + m_objView.Count;
            for (int i = 0; i < m_objView.Count; i++) Rows[Rows.Fixed + i].DataSource = m_objView[i];
            if (AutoResize) AutoSizeCols();
            Invalidate();
        }

        #endregion

        #region Selection

        /// <summary>The cursor row, -1 when there is none.</summary>
        public int Row
        {
            get => m_nRow;
            set => MoveSelection(value, m_nCol, value, m_nCol);
        }

        public int Col
        {
            get => m_nCol;
            set => MoveSelection(m_nRow, value, m_nRow, value);
        }

        /// <summary>The far corner of the selection (the cursor is the near one).</summary>
        public int RowSel
        {
            get => m_nRowSel;
            set => MoveSelection(m_nRow, m_nCol, value, m_nColSel);
        }

        public int ColSel
        {
            get => m_nColSel;
            set => MoveSelection(m_nRow, m_nCol, m_nRowSel, value);
        }

        public CellRange Selection => new CellRange(this, m_nRow, m_nCol, m_nRowSel, m_nColSel);

        public void Select(int row, int col) => Select(row, col, row, col);

        /// <summary>Selects the cell and, when show, scrolls it into view.</summary>
        public void Select(int row, int col, bool show)
        {
            Select(row, col, row, col);
            if (show) ShowCell(row, col);
        }

        /// <summary>Selects the range; in ListBox mode its rows become the selected rows.</summary>
        public void Select(int row1, int col1, int row2, int col2)
        {
            if (!MoveSelection(row1, col1, row2, col2)) return;
            if (SelectionMode != SelectionModeEnum.ListBox) return;
            for (int r = Rows.Fixed; r < Rows.Count; r++)
                Rows[r].m_bSelected = r >= Math.Min(row1, row2) && r <= Math.Max(row1, row2);
            Invalidate();
        }

        /// <summary>Moves the cursor and selection, raising the Before events (which may cancel),
        /// then the After events. Returns False when cancelled.</summary>
        internal bool MoveSelection(int row, int col, int rowSel, int colSel)
        {
            row = ClampRow(row); rowSel = ClampRow(rowSel);
            col = ClampCol(col); colSel = ClampCol(colSel);
            if (row == m_nRow && col == m_nCol && rowSel == m_nRowSel && colSel == m_nColSel) return true;
            CellRange oldRange = Selection;
            CellRange newRange = new CellRange(this, row, col, rowSel, colSel);
            bool bRowCol = row != m_nRow || col != m_nCol;
            RangeEventArgs e;
            if (bRowCol)
            {
                e = new RangeEventArgs(oldRange, newRange);
                BeforeRowColChange?.Invoke(this, e);
                if (e.Cancel) return false;
            }
            e = new RangeEventArgs(oldRange, newRange);
            BeforeSelChange?.Invoke(this, e);
            if (e.Cancel) return false;
            if (Editor != null && !FinishEditing(false)) return false;
            m_nRow = row; m_nCol = col; m_nRowSel = rowSel; m_nColSel = colSel;
            Invalidate();
            if (bRowCol)
            {
                AfterRowColChange?.Invoke(this, new RangeEventArgs(oldRange, newRange));
                RowColChange?.Invoke(this, EventArgs.Empty);
            }
            AfterSelChange?.Invoke(this, new RangeEventArgs(oldRange, newRange));
            SelChange?.Invoke(this, EventArgs.Empty);
            if (bRowCol) EnterCell?.Invoke(this, EventArgs.Empty);
            return true;
        }

        private int ClampRow(int r) => Rows.Count <= Rows.Fixed ? -1 : Math.Max(Rows.Fixed, Math.Min(r, Rows.Count - 1));
        private int ClampCol(int c) => Cols.Count <= Cols.Fixed ? -1 : Math.Max(Cols.Fixed, Math.Min(c, Cols.Count - 1));

        #endregion

        #region Sorting

        public void Sort(SortFlags flags, int col) => Sort(flags, col, col);

        /// <summary>Sorts the rows below the fixed ones by columns col1 to col2 in turn; rows
        /// that compare equal keep their order.</summary>
        public void Sort(SortFlags flags, int col1, int col2)
        {
            bool bDisplayed = (flags & SortFlags.AsDisplayed) != 0;
            bool bIgnoreCase = (flags & SortFlags.IgnoreCase) != 0;
            int nSign = (flags & SortFlags.Descending) != 0 ? -1 : 1;
            Dictionary<Row, int> objIndex = new Dictionary<Row, int>();
            foreach (Row r in Rows) objIndex[r] = objIndex.Count;
            SortRows((a, b) =>
            {
                for (int c = Math.Min(col1, col2); c <= Math.Max(col1, col2); c++)
                {
                    int n = bDisplayed
                        ? string.Compare(GetDataDisplay(objIndex[a], c), GetDataDisplay(objIndex[b], c), bIgnoreCase, CultureInfo.CurrentCulture)
                        : CompareValues(GetData(objIndex[a], c), GetData(objIndex[b], c), bIgnoreCase);
                    if (n != 0) return n * nSign;
                }
                return 0;
            });
        }

        /// <summary>Sorts the rows below the fixed ones with a comparer that is given Row objects.</summary>
        public void Sort(IComparer comparer) => SortRows((a, b) => comparer.Compare(a, b));

        private void SortRows(Comparison<Row> compare)
        {
            if (Editor != null) FinishEditing(true);
            List<Row> objRows = Rows.Items.GetRange(Rows.Fixed, Rows.Count - Rows.Fixed);
            // List.Sort is not stable, so ties fall back to the original order.
            Dictionary<Row, int> objOrder = new Dictionary<Row, int>();
            foreach (Row r in objRows) objOrder[r] = objOrder.Count;
            objRows.Sort((a, b) =>
            {
                int n = compare(a, b);
                return n != 0 ? n : objOrder[a].CompareTo(objOrder[b]);
            });
            Rows.Items.RemoveRange(Rows.Fixed, objRows.Count);
            Rows.Items.AddRange(objRows);
            Invalidate();
        }

        private static int CompareValues(object a, object b, bool bIgnoreCase)
        {
            if (a is DBNull) a = null;
            if (b is DBNull) b = null;
            if (a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
            if (IsNumber(a) && IsNumber(b)) return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b));
            if (a.GetType() == b.GetType() && a is IComparable ca && !(a is string)) return ca.CompareTo(b);
            return string.Compare(Convert.ToString(a), Convert.ToString(b), bIgnoreCase, CultureInfo.CurrentCulture);
        }

        private static bool IsNumber(object v) =>
            v is int || v is long || v is short || v is byte || v is decimal || v is double || v is float;

        /// <summary>Shows the sort glyph on the column's header without sorting.</summary>
        public void ShowSortAt(SortFlags order, int col)
        {
            m_nSortCol = col;
            m_eSortOrder = order;
            Invalidate();
        }

        #endregion

        public void BeginInit() => m_bInit = true;

        public void EndInit()
        {
            m_bInit = false;
            CollectionChanged();
        }
    }
}
