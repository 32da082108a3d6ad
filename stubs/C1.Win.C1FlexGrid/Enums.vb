' Stand-in for the enumerations of C1.Win.C1FlexGrid that the parts name.
Namespace C1.Win.C1FlexGrid
    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum

    Public Enum BorderDirEnum
        Both
        Horizontal
        Vertical
    End Enum

    Public Enum BorderStyleEnum
        None
        Flat
        [Double]
        Raised
        Inset
        Groove
        Fillet
        Dotted
    End Enum

    ''' <summary>
    ''' Lacks C1FlexGrid's IgnoreCase, UseColSort and other flags.
    ''' </summary>
    Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    Public Enum HitTestTypeEnum
        None
        Cell
        ColumnHeader
        RowHeader
    End Enum
End Namespace
