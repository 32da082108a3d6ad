Namespace Model
''' <summary>
''' An item of the OneDrive service (file, folder, album, photo...) as it describes it: ids, name,
''' kind, size, link, sharing and times.
''' </summary>
Public Class File
    Public Property Id As String
    Public Property Name As String
    Public Property Type As String
    Public Property Size As Long
    Public Property Parent_Id As String
    Public Property Link As String
    Public Property Shared_With As SharedWith
    Public Property Created_Time As String
    Public Property Updated_Time As String

    ''' <summary>The remote path of the item is its id; the folder it is in is its parent's.</summary>
    Public ReadOnly Property Path As String
        Get
            Return Id
        End Get
    End Property

    Public ReadOnly Property ParentPath As String
        Get
            Return Parent_Id
        End Get
    End Property

    Public ReadOnly Property UpdatedDate As Date
        Get
            Return Date.Parse(Updated_Time, Nothing, Globalization.DateTimeStyles.RoundtripKind)
        End Get
    End Property

    Public ReadOnly Property LastModified As Date
        Get
            Return UpdatedDate
        End Get
    End Property
End Class
End Namespace
