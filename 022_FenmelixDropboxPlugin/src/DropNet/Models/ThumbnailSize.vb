' Names five thumbnail sizes, numbered 0 through 4 in declared order.
Namespace DropNet.Models
    Public Enum ThumbnailSize
        Small
        Medium
        Large
        ExtraLarge
        ExtraLarge2
    End Enum
End Namespace
