' Stand-in for the host's Act.Framework.Histories.HistoryType: a result a history of an activity type
' can have ("Call Completed", "Meeting Held", ...), shown by its name.
Namespace Act.Framework.Histories
    Public Class HistoryType
        Public ReadOnly Property Name As String
        ''' <summary>The activity type it is a result of ("Call").</summary>
        Public ReadOnly Property ActivityTypeName As String

        ''' <summary>The result that clearing an activity of its type records unless another is chosen.</summary>
        Public ReadOnly Property IsDefault As Boolean

        ''' <summary>The number of a kind of the host's own (an e-mail sent), 0 for a result of an activity type.</summary>
        Private ReadOnly Id As Integer

        Public Sub New(ByVal name As String, Optional ByVal activityTypeName As String = Nothing, Optional ByVal isDefault As Boolean = False, Optional ByVal id As Integer = 0)
            Me.Name = name
            Me.Id = id
            Me.ActivityTypeName = activityTypeName
            Me.IsDefault = isDefault
        End Sub

        ''' <summary>The kind of history it records: 1 for a call, 6 for a meeting, 7 for a to-do (0 for a note), 16 for an e-mail sent.</summary>
        Public ReadOnly Property HistoryTypeId As Integer
            Get
                If Id <> 0 Then Return Id
                Return If(ActivityTypeName = "Call", 1, If(ActivityTypeName = "Meeting", 6, If(ActivityTypeName = "To-do", 7, 0)))
            End Get
        End Property

        ''' <summary>The number of the activity type it is a result of (its HistoryTypeId).</summary>
        Public ReadOnly Property ActivityTypeID As Integer
            Get
                Return HistoryTypeId
            End Get
        End Property
        ''' <summary>Its unique ID; the stand-in makes it from the name, so it stays between logons.</summary>
        Public ReadOnly Property HistoryTypeGuid As Guid
            Get
                Using md5 = System.Security.Cryptography.MD5.Create()
                    Return New Guid(md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Name)))
                End Using
            End Get
        End Property

        ''' <summary>A history type of the host's own ("Library Document").</summary>
        Public Sub New(ByVal type As SystemHistoryType)
            Me.New(Text.RegularExpressions.Regex.Replace(type.ToString(), "(?<=[a-z])(?=[A-Z])", " "))
            IsUserRecordable = False
        End Sub

        ''' <summary>In use (the stand-in has no inactive types), and one a user records (not one of the host's own).</summary>
        Public ReadOnly Property IsActive As Boolean = True
        Public ReadOnly Property IsUserRecordable As Boolean = True

        ''' <summary>Types from two calls are equal when they are one type (their IDs equal).</summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return TypeOf obj Is HistoryType AndAlso CType(obj, HistoryType).HistoryTypeGuid = HistoryTypeGuid
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return HistoryTypeGuid.GetHashCode()
        End Function

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
