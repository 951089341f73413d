// Stand-in for ComponentOne's grid control (C1.Win.C1FlexGrid): rows, columns, their collections,
// cell ranges and hit-test results.
// Members written:
//   RowCol: Index, Visible, Selected, UserData, DataType, TextAlign, AllowMerging, AllowEditing,
//     AllowResizing, AllowDragging, Style, StyleNew, StyleDisplay, Move(index)
//   Row: Height, HeightDisplay, Top, Bottom, Item(col), DataSource
//   Column: Name, Caption, Width, WidthDisplay, Left, Format, EditMask, ComboList, DataMap,
//     Editor, TextAlignFixed, AllowSorting
//   RowCollection: Count, Fixed, Item(i), Add(), Insert(i), Remove(i), Move(from, to), Selected,
//     DefaultSize, MinSize, MaxSize; ColumnCollection: Count, Fixed, Item(i), Item(name), Add(),
//     Insert(i), Remove(i), DefaultSize
//   CellRange: r1, c1, r2, c2, TopRow, BottomRow, LeftCol, RightCol, ContainsCol, Data,
//     UserData, Image, Style, StyleNew, StyleDisplay, Clear(flags)
//   HitTestInfo: Type, Row, Column, X, Y
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    public abstract class RowCol
    {
        internal readonly C1FlexGrid Grid;
        private bool m_bVisible = true;
        private CellStyle m_objStyle;

        internal RowCol(C1FlexGrid grid) { Grid = grid; }

        public abstract int Index { get; }
        public abstract bool Selected { get; set; }
        public object UserData { get; set; }
        /// <summary>The type the cells are kept as (a column's wins over a row's).</summary>
        public Type DataType { get; set; }
        public bool AllowMerging { get; set; }
        public bool AllowEditing { get; set; } = true;
        public bool AllowResizing { get; set; } = true;
        public bool AllowDragging { get; set; } = true;

        public bool Visible
        {
            get => m_bVisible;
            set { m_bVisible = value; Grid.LayoutChanged(); }
        }

        /// <summary>The row's or column's own style (made on first use).</summary>
        public CellStyle Style
        {
            get => StyleNew;
            set { m_objStyle = value; Grid.Invalidate(); }
        }

        public CellStyle StyleNew => m_objStyle ?? (m_objStyle = Grid.Styles.NewOwnStyle());

        internal CellStyle OwnStyle => m_objStyle;

        internal TextAlignEnum? m_eTextAlign;

        /// <summary>The alignment of the cells (a row's wins over a column's); while unset the cells
        /// take the alignment of their style.</summary>
        public TextAlignEnum TextAlign
        {
            get => m_eTextAlign ?? TextAlignEnum.GeneralCenter;
            set { m_eTextAlign = value; Grid.Invalidate(); }
        }

        /// <summary>The style as drawn: the own style over Normal (Fixed for fixed ones).</summary>
        public CellStyle StyleDisplay => CellStyle.Compose(IsFixed ? Grid.Styles.Fixed : Grid.Styles.Normal, m_objStyle);

        internal abstract bool IsFixed { get; }

        /// <summary>Moves the row or column to index.</summary>
        public abstract void Move(int index);
    }

    public class Row : RowCol
    {
        internal readonly Dictionary<Column, object> Data = new Dictionary<Column, object>();
        internal readonly Dictionary<Column, CellStyle> CellStyles = new Dictionary<Column, CellStyle>();
        internal readonly Dictionary<Column, Image> Images = new Dictionary<Column, Image>();
        internal readonly Dictionary<Column, object> CellUserData = new Dictionary<Column, object>();
        private int m_nHeight = -1;
        internal bool m_bSelected;

        internal Row(C1FlexGrid grid) : base(grid) { }

        public override int Index => Grid.Rows.IndexOf(this);
        internal override bool IsFixed => Index < Grid.Rows.Fixed;
        public override void Move(int index) => Grid.Rows.Move(Index, index);

        /// <summary>The bound DataRowView, or Nothing when the grid is not bound.</summary>
        public object DataSource { get; internal set; }

        /// <summary>In ListBox mode each row keeps its own flag; otherwise a row is selected while
        /// it lies in the selected range or was marked selected (a flag set before the grid is put
        /// in ListBox mode, e.g. by a form's constructor, holds). In Default mode, as in the real
        /// grid, only the row's own flag counts (the cursor and cell ranges select no row).</summary>
        public override bool Selected
        {
            get
            {
                if (Grid.SelectionMode == SelectionModeEnum.ListBox || Grid.SelectionMode == SelectionModeEnum.Default || m_bSelected) return m_bSelected;
                int i = Index;
                return i >= Grid.Rows.Fixed && i >= Math.Min(Grid.Row, Grid.RowSel) && i <= Math.Max(Grid.Row, Grid.RowSel) && Grid.Row >= 0;
            }
            set
            {
                m_bSelected = value;
                Grid.Invalidate();
            }
        }

        /// <summary>-1 for the default height.</summary>
        public int Height
        {
            get => m_nHeight;
            set { m_nHeight = value; Grid.LayoutChanged(); }
        }

        public int HeightDisplay
        {
            get => Visible ? (m_nHeight < 0 ? Grid.Rows.DefaultSize : m_nHeight) : 0;
            set => Height = value;
        }

        /// <summary>Top and bottom edge, counted from the top of the first row (not scrolled).</summary>
        public int Top
        {
            get
            {
                int y = 0;
                for (int r = 0; r < Index; r++) y += Grid.Rows[r].HeightDisplay;
                return y;
            }
        }

        public int Bottom => Top + HeightDisplay;

        public object this[int col]
        {
            get => Grid[Index, col];
            set => Grid[Index, col] = value;
        }

        public object this[string col]
        {
            get => Grid[Index, col];
            set => Grid[Index, col] = value;
        }
    }

    public class Column : RowCol
    {
        private int m_nWidth = -1;

        internal Column(C1FlexGrid grid) : base(grid) { }

        public override int Index => Grid.Cols.IndexOf(this);
        internal override bool IsFixed => Index < Grid.Cols.Fixed;
        public override void Move(int index) => Grid.Cols.Move(Index, index);

        public string Name { get; set; }
        public string Format { get; set; }
        public string EditMask { get; set; }
        /// <summary>Choices split by '|' for a drop-down list (a leading '|' makes the list
        /// editable); "..." gives the cell a button that raises CellButtonClick.</summary>
        public string ComboList { get; set; }
        /// <summary>Maps stored values (keys) to the values shown and offered in a list.</summary>
        public IDictionary DataMap { get; set; }
        /// <summary>A control the grid edits this column's cells with instead of its own.</summary>
        public Control Editor { get; set; }
        internal TextAlignEnum? m_eTextAlignFixed;

        /// <summary>The alignment of the column's cells in the fixed rows.</summary>
        public TextAlignEnum TextAlignFixed
        {
            get => m_eTextAlignFixed ?? TextAlignEnum.GeneralCenter;
            set { m_eTextAlignFixed = value; Grid.Invalidate(); }
        }
        public bool AllowSorting { get; set; } = true;

        /// <summary>The value of the cell in the first fixed row.</summary>
        internal object HeaderValue;

        /// <summary>The text of the cell in the first fixed row.</summary>
        public string Caption
        {
            get => Convert.ToString(HeaderValue);
            set { HeaderValue = value; Grid.Invalidate(); }
        }

        public override bool Selected
        {
            get
            {
                int i = Index;
                return i >= Math.Min(Grid.Col, Grid.ColSel) && i <= Math.Max(Grid.Col, Grid.ColSel) && Grid.Col >= 0;
            }
            set => Grid.Select(Grid.Rows.Fixed, Index, Grid.Rows.Count - 1, Index);
        }

        /// <summary>-1 for the default width.</summary>
        public int Width
        {
            get => m_nWidth;
            set { m_nWidth = value; Grid.LayoutChanged(); }
        }

        public int WidthDisplay
        {
            get => Visible ? (m_nWidth < 0 ? Grid.Cols.DefaultSize : m_nWidth) : 0;
            set => Width = value;
        }

        /// <summary>Left edge, counted from the left of the first column (not scrolled).</summary>
        public int Left
        {
            get
            {
                int x = 0;
                for (int c = 0; c < Index; c++) x += Grid.Cols[c].WidthDisplay;
                return x;
            }
        }
    }

    public abstract class RowColCollection<T> : IEnumerable where T : RowCol
    {
        internal readonly List<T> Items = new List<T>();
        internal readonly C1FlexGrid Grid;
        private int m_nFixed;

        internal RowColCollection(C1FlexGrid grid) { Grid = grid; }

        internal abstract T Make();

        public int Count
        {
            get => Items.Count;
            set
            {
                if (value < 0) value = 0;
                while (Items.Count < value) Items.Add(Make());
                if (Items.Count > value) Items.RemoveRange(value, Items.Count - value);
                Changed();
            }
        }

        public int Fixed
        {
            get => m_nFixed;
            set
            {
                m_nFixed = Math.Max(0, value);
                if (Count < m_nFixed) Count = m_nFixed;
                Changed();
            }
        }

        public int DefaultSize { get; set; }

        public T this[int index] => Items[index];

        internal int IndexOf(T item) => Items.IndexOf(item);

        public T Add()
        {
            T item = Make();
            Items.Add(item);
            Changed();
            return item;
        }

        public T Insert(int index)
        {
            T item = Make();
            Items.Insert(index, item);
            Changed();
            return item;
        }

        public void Remove(int index)
        {
            Items.RemoveAt(index);
            Changed();
        }

        public void Move(int oldIndex, int newIndex)
        {
            T item = Items[oldIndex];
            Items.RemoveAt(oldIndex);
            Items.Insert(newIndex, item);
            Changed();
        }

        internal virtual void Changed() => Grid.CollectionChanged();

        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public class RowCollection : RowColCollection<Row>
    {
        private readonly bool m_bList;

        internal RowCollection(C1FlexGrid grid, bool bList = false) : base(grid) { m_bList = bList; }

        internal override Row Make() => new Row(Grid);

        /// <summary>The selected rows, as a list of their own: removing from it leaves the grid as
        /// it is.</summary>
        public RowCollection Selected
        {
            get
            {
                RowCollection list = new RowCollection(Grid, true);
                for (int i = Fixed; i < Count; i++)
                    if (Items[i].Selected) list.Items.Add(Items[i]);
                return list;
            }
        }

        public new int DefaultSize
        {
            get => base.DefaultSize > 0 ? base.DefaultSize : Grid.Font.Height + 4;
            set { base.DefaultSize = value; Grid.LayoutChanged(); }
        }

        /// <summary>Least and greatest height AutoSizeRows gives (0 = no bound).</summary>
        public int MinSize { get; set; }
        public int MaxSize { get; set; }

        internal override void Changed()
        {
            if (!m_bList) base.Changed();
        }
    }

    public class ColumnCollection : RowColCollection<Column>
    {
        internal ColumnCollection(C1FlexGrid grid) : base(grid) { DefaultSize = 75; }

        internal override Column Make() => new Column(Grid);

        /// <summary>The column of that Name; throws when there is none.</summary>
        public Column this[string name]
        {
            get
            {
                foreach (Column c in Items)
                    if (string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase)) return c;
                throw new ArgumentException("No column named " + name);
            }
        }

        internal int IndexOfName(string name)
        {
            for (int i = 0; i < Items.Count; i++)
                if (string.Equals(Items[i].Name, name, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }
    }

    public struct CellRange
    {
        private readonly C1FlexGrid m_objGrid;
        public int r1, c1, r2, c2;

        internal CellRange(C1FlexGrid grid, int row1, int col1, int row2, int col2)
        {
            m_objGrid = grid; r1 = row1; c1 = col1; r2 = row2; c2 = col2;
        }

        public int TopRow => Math.Min(r1, r2);
        public int BottomRow => Math.Max(r1, r2);
        public int LeftCol => Math.Min(c1, c2);
        public int RightCol => Math.Max(c1, c2);

        public bool ContainsCol(int col) => col >= LeftCol && col <= RightCol;

        /// <summary>The first cell's own user data; setting gives it to every cell of the range.</summary>
        public object UserData
        {
            get => m_objGrid.Rows[TopRow].CellUserData.TryGetValue(m_objGrid.Cols[LeftCol], out object v) ? v : null;
            set
            {
                for (int r = TopRow; r <= BottomRow; r++)
                    for (int c = LeftCol; c <= RightCol; c++) m_objGrid.Rows[r].CellUserData[m_objGrid.Cols[c]] = value;
            }
        }

        /// <summary>The first cell's value; setting writes every cell of the range.</summary>
        public object Data
        {
            get => m_objGrid.GetData(TopRow, LeftCol);
            set
            {
                for (int r = TopRow; r <= BottomRow; r++)
                    for (int c = LeftCol; c <= RightCol; c++) m_objGrid.SetData(r, c, value);
            }
        }

        /// <summary>The first cell's own style; setting gives it to every cell of the range.</summary>
        public CellStyle Style
        {
            get => m_objGrid.GetCellStyle(TopRow, LeftCol);
            set
            {
                for (int r = TopRow; r <= BottomRow; r++)
                    for (int c = LeftCol; c <= RightCol; c++) m_objGrid.SetCellStyle(r, c, value);
            }
        }

        /// <summary>A style of the range's own, given to every cell of it (the first cell's own
        /// style when it has one).</summary>
        public CellStyle StyleNew
        {
            get
            {
                CellStyle s = m_objGrid.GetCellStyle(TopRow, LeftCol) ?? m_objGrid.Styles.NewOwnStyle();
                Style = s;
                return s;
            }
        }

        /// <summary>The style the first cell is drawn with (a copy).</summary>
        public CellStyle StyleDisplay => m_objGrid.GetCellStyleDisplay(TopRow, LeftCol);

        /// <summary>The first cell's picture; setting gives it to every cell of the range.</summary>
        public Image Image
        {
            get => m_objGrid.GetCellImage(TopRow, LeftCol);
            set
            {
                for (int r = TopRow; r <= BottomRow; r++)
                    for (int c = LeftCol; c <= RightCol; c++) m_objGrid.SetCellImage(r, c, value);
            }
        }

        public void Clear(ClearFlags flags)
        {
            for (int r = TopRow; r <= BottomRow; r++)
                for (int c = LeftCol; c <= RightCol; c++)
                {
                    if ((flags & ClearFlags.Content) != 0) m_objGrid.SetData(r, c, null);
                    if ((flags & ClearFlags.Style) != 0) m_objGrid.SetCellStyle(r, c, null);
                }
        }
    }

    public class HitTestInfo
    {
        internal HitTestInfo(HitTestTypeEnum type, int row, int col, Point pt)
        {
            Type = type; Row = row; Column = col; X = pt.X; Y = pt.Y;
        }

        public HitTestTypeEnum Type { get; }
        public int Row { get; }
        public int Column { get; }
        public int X { get; }
        public int Y { get; }
    }
}
