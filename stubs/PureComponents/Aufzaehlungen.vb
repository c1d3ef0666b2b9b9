' Ersatz für die Aufzählungen von PureComponents EntrySet (nur die Werte, die src/ setzt oder liest).

Namespace PureComponents.EntrySet
    ''' <summary>
    ''' Enum types in three namespaces, each a plain list of names numbered from zero; no code here
    ''' acts on them.
    ''' </summary>
    Public Enum FillStyle
        Solid
        Gradient
        Gradient180
        PB_ONECOLOR
    End Enum

    Public Enum BorderStyle
        None
        [Single]
        FixedSingle
        Line
        SingleSolid
        Inset
        Raised
        Raised3D
    End Enum
End Namespace

Namespace PureComponents.EntrySet.Controls
    Public Enum ButtonTheme
        BT_DEFAULT
        Plain
        Vista
    End Enum

    Public Enum DropDownMode
        [Default]
        List
    End Enum

    Public Enum DividerFading
        None
        Symmetric
    End Enum

    Public Enum DividerLineStyle
        Flat
        Convex
    End Enum

    Public Enum DividerOrientation
        Horizontal
        Vertical
    End Enum
End Namespace

Namespace PureComponents.EntrySet.Lists
    Public Enum SortDirection
        Ascending
        Descending
    End Enum

    Public Enum LightGridColumnDataType
        [String]
        [Integer]
        YesNo
    End Enum

    Public Enum LightGridSelectionMode
        RowSelect
        FullRowSelect
        FullRow
        MultiRow
    End Enum

    Public Enum LightGridStatusRowMode
        [Default]
        Manual
        Text
    End Enum

    Public Enum LightGridTrackingMode
        None
        Cell
        CellTracking
    End Enum

    Public Enum LightGridTotalRowFunction
        None
        Count
        Sum
    End Enum

    Public Enum LightGridEditControlType
        TextBox
        CheckBox
    End Enum

    Public Enum NodeImageAlign
        Left
        Right
    End Enum

    Public Enum CheckBoxBorderStyle
        [Single]
        GradientButton
    End Enum

    Public Enum ContextMenuSource
        None
        TreeView
    End Enum
End Namespace
