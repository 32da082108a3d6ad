' Stand-in for the host's Act.UI UICorrespondenceManager (ActApplication.UICorrespondenceManager): the
' host's Write menu. The host's word-processor merge is not rebuilt: a document written from a template
' is the template's copy for the current contact, kept in the database's Documents folder; its template
' editor is a plain window of the template's text.
Namespace Act.UI
    Public Class UICorrespondenceManager
        Private ReadOnly App As ActApplication

        Friend Sub New(ByVal app As ActApplication)
            Me.App = app
        End Sub

        ''' <summary>The open dialog's filter of the template files the host writes from (it ends with
        ''' their extension).</summary>
        Public ReadOnly Property TemplateFilter As String
            Get
                Return "Templates (*.adt)|*.adt"
            End Get
        End Property

        ''' <summary>Writes a document for the current contact from the template: "template - contact.ext"
        ''' in the Documents folder. A missing template throws, as the host's does.</summary>
        Public Sub WriteOther(ByVal template As String)
            template = template.Replace("\"c, IO.Path.DirectorySeparatorChar)
            Dim contact = App.ApplicationState.CurrentContact
            Dim folder = App.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(Act.Framework.SupplementalFiles.SupplementalType.Document, True)
            Dim name = IO.Path.GetFileNameWithoutExtension(template) & If(contact Is Nothing, "", " - " & contact.FullName) & IO.Path.GetExtension(template)
            IO.File.Copy(template, IO.Path.Combine(folder, name), True)
        End Sub

        ''' <summary>Opens the template in the host's editor: here a plain window of its text, written back
        ''' when closed with Save. A missing template throws, as the host's does.</summary>
        Public Sub EditTemplate(ByVal template As String)
            template = template.Replace("\"c, IO.Path.DirectorySeparatorChar)
            Dim text As New TextBox With {.Name = "txtTemplate", .Multiline = True, .Dock = DockStyle.Fill, .Text = IO.File.ReadAllText(template)}
            Dim save As New Button With {.Name = "btnSave", .Text = "Save", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            Using editor As New Form With {.Name = "TemplateEditor", .Text = IO.Path.GetFileName(template)}
                editor.Controls.AddRange(New Control() {text, save})
                If editor.ShowDialog(App) = DialogResult.OK Then IO.File.WriteAllText(template, text.Text)
            End Using
        End Sub
    End Class
End Namespace
