// Stand-in for ComponentOne's grid control (C1.Win.C1FlexGrid): the event data the handlers read.
// Members written:
//   RowColEventArgs: Row, Col, Cancel          ValidateEditEventArgs (a RowColEventArgs)
//   RangeEventArgs: OldRange, NewRange, Cancel SortColEventArgs: Col, Order, Cancel
//   KeyPressEditEventArgs: Row, Col (+ KeyChar, Handled)
//   KeyEditEventArgs: Row, Col (+ KeyCode, Control, Modifiers, Handled)
//   BeforeMouseDownEventArgs: Cancel (+ Button, X, Y)
//   OwnerDrawCellEventArgs: Graphics, Bounds, Row, Col, Style, Text, Handled, DrawCell(flags)
//   DragRowColEventArgs: Row, Position, Cancel
using System;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    public class RowColEventArgs : EventArgs
    {
        public RowColEventArgs(int row, int col) { Row = row; Col = col; }
        public int Row { get; }
        public int Col { get; }
        public bool Cancel { get; set; }
    }

    public class ValidateEditEventArgs : RowColEventArgs
    {
        public ValidateEditEventArgs(int row, int col) : base(row, col) { }
    }

    public class RangeEventArgs : EventArgs
    {
        public RangeEventArgs(CellRange oldRange, CellRange newRange) { OldRange = oldRange; NewRange = newRange; }
        public CellRange OldRange { get; }
        public CellRange NewRange { get; }
        public bool Cancel { get; set; }
    }

    public class SortColEventArgs : EventArgs
    {
        public SortColEventArgs(int col, SortFlags order) { Col = col; Order = order; }
        public int Col { get; }
        public SortFlags Order { get; set; }
        public bool Cancel { get; set; }
    }

    public class KeyPressEditEventArgs : KeyPressEventArgs
    {
        public KeyPressEditEventArgs(int row, int col, char keyChar) : base(keyChar) { Row = row; Col = col; }
        public int Row { get; }
        public int Col { get; }
    }

    public class KeyEditEventArgs : KeyEventArgs
    {
        public KeyEditEventArgs(int row, int col, Keys keyData) : base(keyData) { Row = row; Col = col; }
        public int Row { get; }
        public int Col { get; }
    }

    public class BeforeMouseDownEventArgs : MouseEventArgs
    {
        public BeforeMouseDownEventArgs(MouseEventArgs e) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { }
        public bool Cancel { get; set; }
    }

    public class DragRowColEventArgs : EventArgs
    {
        public DragRowColEventArgs(int row, int position) { Row = row; Position = position; }
        /// <summary>The row being dragged.</summary>
        public int Row { get; }
        /// <summary>The index it is dropped at.</summary>
        public int Position { get; }
        public bool Cancel { get; set; }
    }

    public class OwnerDrawCellEventArgs : EventArgs
    {
        private readonly C1FlexGrid m_objGrid;

        internal OwnerDrawCellEventArgs(C1FlexGrid grid, Graphics g, int row, int col, Rectangle bounds, CellStyle style, string text)
        {
            m_objGrid = grid; Graphics = g; Row = row; Col = col; Bounds = bounds; Style = style; Text = text;
        }

        public Graphics Graphics { get; }
        public int Row { get; }
        public int Col { get; }
        public Rectangle Bounds { get; }
        public CellStyle Style { get; set; }
        public string Text { get; set; }
        /// <summary>True when the handler has drawn the cell itself.</summary>
        public bool Handled { get; set; }

        /// <summary>Draws the parts of the cell that flags names the way the grid would.</summary>
        public void DrawCell(DrawCellFlags flags)
        {
            m_objGrid.PaintCell(Graphics, Row, Col, Bounds, Style, Text, flags);
        }
    }
}
