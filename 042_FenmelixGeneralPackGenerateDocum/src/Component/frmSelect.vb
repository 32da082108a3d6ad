' Builds a checked list of every template file in the workgroup's templates folder and pre-checks
' those the given list already names. Matching is by file name without extension, and new Template
' objects are created for each file. Closing the form collects the checked ones into
' ReturnedValues for the caller.
Imports Act.UI

Namespace Component
    ''' <summary>
    ''' Chooses the templates of the list: the templates of the workgroup's templates folder, those
    ''' the list holds checked. OK returns the checked ones (ReturnedValues).
    ''' </summary>
    Public Class frmSelect
        Inherits Form

        Friend ReturnedValues As List(Of Template)
        Private ReadOnly lstTemplates As New CheckedListBox With {.Name = "lstTemplates", .Dock = DockStyle.Fill, .CheckOnClick = True, .DisplayMember = "Name"}

        Public Sub New(ByVal list As GenerateDocumentList)
            Text = "Select Templates"
            ClientSize = New Size(320, 280)
            Dim ok As New Button With {.Name = "btnOK", .Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            Controls.AddRange(New Control() {lstTemplates, ok})
            AcceptButton = ok
            ' Asks for the workgroup's templates folder path, passing True as the second argument.
            Dim folder = ActApplication.Instance.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Templates, True)
            ' The search pattern is "*" followed by the last four characters of the correspondence
            ' manager's template filter; files come out sorted by full path.
            For Each file In IO.Directory.GetFiles(folder, "*" & Strings.Right(ActApplication.Instance.UICorrespondenceManager.TemplateFilter, 4)).OrderBy(Function(f) f)
                Dim name = IO.Path.GetFileNameWithoutExtension(file)
                ' A file is checked when any template already in the list has the same name.
                lstTemplates.Items.Add(New Template(name), list.Templates.Any(Function(t) t.Name = name))
            Next
        End Sub

        Private Sub frmSelect_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
            ' Runs on every close, including the window's close button, so ReturnedValues is set
            ' whatever the result; the caller should check DialogResult.
            ReturnedValues = lstTemplates.CheckedItems.Cast(Of Template)().ToList()
        End Sub
    End Class
End Namespace
