// Stand-in for ComponentOne's grid control (C1.Win.C1FlexGrid): the enumerations the project uses.
// Members written: AllowDraggingEnum, AllowFreezingEnum, AllowMergingEnum, AllowResizingEnum,
// AllowSortingEnum, AutoSearchEnum, AutoSizeFlags, BorderDirEnum, BorderStyleEnum, ClearFlags, DrawCellFlags,
// DrawModeEnum, FocusRectEnum, HighLightEnum, HitTestTypeEnum, KeyActionEnum, SelectionModeEnum,
// ShowButtonsEnum, SortFlags, TextAlignEnum.
using System;

namespace C1.Win.C1FlexGrid
{
    public enum AllowDraggingEnum { None, Rows }

    public enum AllowFreezingEnum { None }

    /// <summary>FixedOnly merges equal neighbours in fixed cells only; the other modes merge in
    /// every row and column whose AllowMerging is set.</summary>
    public enum AllowMergingEnum { None, FixedOnly, Custom, RestrictRows, RestrictCols, RestrictAll }

    public enum AllowResizingEnum { None, Columns, Rows, Both }

    /// <summary>Every mode but None sorts by one column when its header is clicked. The numbers
    /// match GARMEREXSelectionAllowSort, which is passed in by value.</summary>
    public enum AllowSortingEnum { None, SingleColumn, MultiColumn, Free }

    public enum AutoSearchEnum { None, FromTop, FromCursor }

    [Flags]
    public enum AutoSizeFlags { None = 0 }

    public enum BorderDirEnum { Both, Horizontal, Vertical }

    /// <summary>The numbers match GARMEREXFixedLengthSelector.FixedBorderStyleEnum, which casts to
    /// this type by value. Every style but None is drawn as a plain line.</summary>
    public enum BorderStyleEnum { None = 0, Flat = 1, Double = 2, Raised = 3, Inset = 4, Groove = 5, Fillet = 6, Dotted = 7 }

    [Flags]
    public enum ClearFlags { Content = 1, Style = 2, All = 3 }

    [Flags]
    public enum DrawCellFlags { Background = 1, Border = 2, Content = 4, All = 7 }

    public enum DrawModeEnum { Normal, OwnerDraw }

    public enum FocusRectEnum { Light, None }

    public enum HighLightEnum { Always, WithFocus, Never }

    public enum HitTestTypeEnum { None, Cell, ColumnHeader, RowHeader, ColumnResize, RowResize, ColumnFreeze }

    /// <summary>MoveDownAbsolute moves down like MoveDown.</summary>
    public enum KeyActionEnum { None, MoveDown, MoveAcross, MoveAcrossOut, MoveDownAbsolute }

    public enum SelectionModeEnum { Default, Cell, CellRange, Row, Column, ListBox }

    public enum ShowButtonsEnum { WhenEditing, Always, WithFocus, Never }

    /// <summary>Powers of two, the same values as GARMEREXSelectionSortFlags, which is passed in
    /// by value.</summary>
    [Flags]
    public enum SortFlags { None = 0, Ascending = 1, Descending = 2, AsDisplayed = 4, IgnoreCase = 8 }

    public enum TextAlignEnum { GeneralCenter, LeftCenter, CenterCenter, RightCenter, LeftTop }
}
