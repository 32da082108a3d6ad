''' <summary>
''' Holds a template name and builds its file path on request. The indexer joins the workgroup
''' template folder, a backslash, the name and the last four characters of the application's
''' template filter. It returns Nothing when no application is passed.
''' </summary>
Public Class Template

    Public Sub New(ByVal Name As String)
        _Name = Name
    End Sub

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Default Public ReadOnly Property GetFullPath(ByVal ACTAPP As Act.UI.ActApplication) As String
        Get
            If ACTAPP IsNot Nothing Then
                Return ACTAPP.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Templates, True) & "\" & Me.Name & Right(ACTAPP.UICorrespondenceManager.TemplateFilter, 4)
            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
