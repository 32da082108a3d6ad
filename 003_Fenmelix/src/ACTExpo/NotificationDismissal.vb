' Records who dismissed a notification and when, and round-trips that pair through a
' pipe-delimited string: the string constructor parses the text that the ToString property
' produces, and ToString2 formats the pair for display.
Imports VB = Microsoft.VisualBasic

Namespace ACTExpo
Public Class NotificationDismissal


#Region "Properties"

    Public Property DismissedBy As String
    Public Property DismissedDate As DateTime

#End Region
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Nothing or an empty string leaves both properties at their defaults; a missing second field
    ''' or an unparsable date is swallowed, leaving DismissedDate at its default.
    ''' </summary>
    Public Sub New(ByVal concat As String)
        If concat <> String.Empty Then
            Dim fields As String() = concat.Split("|"c)
            Me.DismissedBy = fields(0)
            Try
                Me.DismissedDate = DateTime.Parse(fields(1))
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public ReadOnly Property ToString As String
        Get
            Return String.Format("{0}|{1}", Me.DismissedBy, Me.DismissedDate.ToString)
        End Get
    End Property

    Public ReadOnly Property ToString2 As String
        Get
            If Me.DismissedBy <> String.Empty Then
                Return String.Format("{0} - Dismissed by {1}", Me.DismissedDate.ToString, Me.DismissedBy)
            Else
                Return "N/A"
            End If
        End Get
    End Property

    ''' <summary>
    ''' True once a dismisser name is set; Nothing counts as empty in VB string comparison.
    ''' </summary>
    Public ReadOnly Property HasBeenShow As Boolean
        Get
            Return (Me.DismissedBy <> String.Empty)
        End Get
    End Property
End Class
End Namespace
