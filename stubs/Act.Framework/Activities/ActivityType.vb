' Stand-in for the host's Act.Framework.Activities.ActivityType: a kind of activity (Call, Meeting,
' To-do...), one item of the data file's "Activity Types" pick list; its ID is its place there, from 1.
Namespace Act.Framework.Activities
    Public Class ActivityType
        Public ReadOnly Property Name As String
        Public ReadOnly Property ActivityTypeId As Integer

        Public Sub New(ByVal name As String, ByVal id As Integer)
            Me.Name = name : ActivityTypeId = id
        End Sub

        ''' <summary>Whether the type can be scheduled (every type of the stand-in).</summary>
        Public ReadOnly Property IsActive As Boolean = True

        ''' <summary>The type's unique ID; the stand-in makes it from the name, so it stays between logons.</summary>
        Public ReadOnly Property ActivityTypeGuid As Guid
            Get
                Using md5 = System.Security.Cryptography.MD5.Create()
                    Return New Guid(md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Name)))
                End Using
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
