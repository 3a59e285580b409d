' Stand-in for the Infragistics grid (written for this program): the enums of Infragistics.Win.UltraWinGrid
' that the program sets. Default (0) means "take the value of the next level" (band -> layout).
Namespace Infragistics.Win.UltraWinGrid

    Public Enum Activation
        AllowEdit
        ActivateOnly
        NoEdit
        Disabled
    End Enum

    ''' <summary>
    ''' Holds only Default, No and Yes, while the library's AllowAddNew also has values for template
    ''' add-rows (at top, at bottom and others), which cannot be set here.
    ''' </summary>
    Public Enum AllowAddNew
        [Default]
        No
        Yes
    End Enum

    Public Enum AllowColMoving
        [Default]
        NotAllowed
        WithinBand
    End Enum

    Public Enum AllowColSwapping
        [Default]
        NotAllowed
        WithinBand
    End Enum

    Public Enum AllowColSizing
        [Default]
        None
        Free
    End Enum

    Public Enum CellClickAction
        [Default]
        Edit
        RowSelect
        CellSelect
    End Enum

    Public Enum ColumnAutoSizeMode
        [Default]
        None
        VisibleRows
        AllRowsInBand
    End Enum

    Public Enum ExcludeFromColumnChooser
        [Default]
        [True]
        [False]
    End Enum

    Public Enum FilterClearButtonLocation
        [Default]
        Hidden
        Row
        Cell
        RowAndCell
    End Enum

    Public Enum FilterEvaluationTrigger
        [Default]
        OnCellValueChange
        OnLeaveCell
    End Enum

    Public Enum FilterOperandStyle
        [Default]
        None
        Edit
        DropDownList
    End Enum

    Public Enum FilterOperatorDefaultValue
        [Default]
        Equals
        Contains
        StartsWith
    End Enum

    Public Enum FilterOperatorDropDownItems
        [Default]
        None
        All
    End Enum

    Public Enum FilterOperatorLocation
        [Default]
        WithOperand
        Hidden
    End Enum

    Public Enum FilterUIType
        [Default]
        HeaderIcons
        FilterRow
    End Enum

    Public Enum FixedHeaderIndicator
        [Default]
        Button
        None
    End Enum

    Public Enum HeaderClickAction
        [Default]
        [Select]
        SortSingle
        SortMulti
    End Enum

    Public Enum RowConnectorStyle
        [Default]
        None
        Solid
        Dotted
    End Enum

    Public Enum RowSizing
        [Default]
        Fixed
        Free
        AutoFixed
        AutoFree
    End Enum

    Public Enum ScrollBounds
        ScrollToLastItem
        ScrollToFill
    End Enum

    Public Enum ScrollStyle
        [Default]
        Deferred
        Immediate
    End Enum

    Public Enum SelectType
        [Default]
        None
        [Single]
        Extended
    End Enum

    Public Enum SpecialRowSeparator
        [Default]
        None
        FilterRow
    End Enum

    Public Enum ViewStyle
        SingleBand
        MultiBand
    End Enum

End Namespace
