' Stands in for GemBox.Spreadsheet's PositioningMode: how a drawing follows the cells under it.
Namespace GemBox.Spreadsheet
    Public Enum PositioningMode
        MoveAndSize
        Move
        FreeFloating
    End Enum
End Namespace
