' Stand-in for the host's Act.Framework.Histories.HistoryType: a result a history of an activity type
' can have ("Call Completed", "Meeting Held", ...), shown by its name.
Namespace Act.Framework.Histories
    Public Class HistoryType
        Public ReadOnly Property Name As String
        ''' <summary>The activity type it is a result of ("Call").</summary>
        Public ReadOnly Property ActivityTypeName As String

        ''' <summary>The result that clearing an activity of its type records unless another is chosen.</summary>
        Public ReadOnly Property IsDefault As Boolean

        ''' <summary>Its own number, which the add-ons save a type by and find it again by (16 for an
        ''' e-mail sent; 0 for a type of the host's own records).</summary>
        Public ReadOnly Property HistoryTypeId As Integer

        Public Sub New(ByVal name As String, Optional ByVal activityTypeName As String = Nothing, Optional ByVal isDefault As Boolean = False, Optional ByVal id As Integer = 0)
            Me.Name = name
            HistoryTypeId = id
            Me.ActivityTypeName = activityTypeName
            Me.IsDefault = isDefault
        End Sub

        ''' <summary>The number of the activity type it is a result of (its ActivityTypeId in the database's activity types), 0 for none.</summary>
        Public ReadOnly Property ActivityTypeID As Integer
            Get
                Return If(ActFramework.LastLogOn?.Activities.GetActivityType(ActivityTypeName)?.ActivityTypeId, 0)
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
