Imports Fenmelix.EvernotePlugin

Namespace Component
''' <summary>
''' The layout button: a click
''' sends the current record to the note-taking service as 067 does, through its export window, with the
''' note's title and content from the button's templates ([field display names] and [InternalID]) and
''' the button's default notebook chosen.
''' </summary>
<System.ComponentModel.Designer(GetType(ControlDesigner))>
<Global.Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute()>
<System.ComponentModel.ToolboxItemFilter("Standard")>
<Global.Act.Shared.ComponentModel.CustomControl(True)>
Public Class SendToEvernoteButton
    Inherits System.Windows.Forms.Button

    <System.ComponentModel.Category("Behavior")>
    <System.ComponentModel.Description("Template of the note's title.")>
    Public Property TitleTemplate As String

    <System.ComponentModel.Category("Behavior")>
    <System.ComponentModel.Description("Template of the note's content.")>
    Public Property ContentTemplate As String

    <System.ComponentModel.Category("Behavior")>
    <System.ComponentModel.Description("Guid of the notebook the note goes to.")>
    Public Property DefaultNotebook As String

    Public Shared ReadOnly Property LayoutToolboxFriendlyName As String
        Get
            Return "Send To Evernote Button"
        End Get
    End Property

    ''' <summary>A template filled with the record's fields, and its ID for [InternalID].</summary>
    Friend Shared Function Fill(ByVal syntax As String, ByVal record As Act.Framework.MutableEntities.MutableEntity) As String
        Return Template.GetData(If(syntax, ""), record).Replace("[InternalID]", record.ID.ToString())
    End Function

    Private Sub SendToEvernoteButton_Click(sender As Object, e As System.EventArgs) Handles Me.Click
        Dim record = Fenmelix.ACTExpo.ACTFunctions.GetCurrentRecord(Act.UI.ActApplication.Instance)
        If record Is Nothing OrElse Not Plugin.LoginEvernote() Then Exit Sub
        Using f As New frmExportNote(Fill(TitleTemplate, record), Fill(ContentTemplate, record), DefaultNotebook, False)
            f.ShowDialog()
        End Using
    End Sub
End Class
End Namespace
