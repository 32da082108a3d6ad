' Shows templates in a list box by their Name and opens a document for the current record when one
' is double-clicked. The Templates property replaces both the backing list and the displayed
' items, so what the designer assigns is exactly what appears. A double-click passes through three
' steps: the selected template, the add-on's access gate, and the file path the template gives for
' the running application. Only when that file exists is it passed to the correspondence manager
' to write the document.
Imports System.ComponentModel
Imports Act.Shared.ComponentModel
Imports Act.UI

Namespace Component
    ''' <summary>
    ''' Layout list of document templates (chosen in the designer, kept by name in the workgroup's
    ''' templates folder). A double-click on one writes the document for the current record from it,
    ''' once the add-on's registration or trial lets it.
    ''' </summary>
    <Designer(GetType(ControlDesigner)), LayoutToolboxItemFriendlyName(), ToolboxItemFilter("Standard"), CustomControl(True)>
    Public Class GenerateDocumentList
        Inherits ListBox

        ''' <summary>
        ''' Never Nothing: it starts empty and the setter swaps a Nothing value for an empty list.
        ''' </summary>
        Private _Templates As New List(Of Template)

        Public Sub New()
            ' Items are Template objects, so each row shows the template's Name property.
            DisplayMember = "Name"
        End Sub

        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "GenerateDocumentList"
            End Get
        End Property

        <Editor(GetType(TemplatesEditor), GetType(System.Drawing.Design.UITypeEditor)), Category("Behavior"), Description("Templates listed to generate a document from.")>
        Public Property Templates() As List(Of Template)
            Get
                Return _Templates
            End Get
            Set(ByVal value As List(Of Template))
                ' The items are rebuilt from the new list on each assignment; adding to the
                ' returned list afterwards does not change what is shown.
                _Templates = If(value, New List(Of Template))
                Items.Clear()
                Items.AddRange(_Templates.ToArray())
            End Set
        End Property

        Private Sub GenerateDocumentList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick
            Dim chosen = TryCast(SelectedItem, Template)
            If chosen Is Nothing Then Exit Sub
            ' The registration is created on first use because a layout control can run with no
            ' plug-in having created it; InitializeRegistration must come before
            ' InitializationAfterLogon.
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If
            ' Access is refused quietly here; any message or trial window comes from the gate
            ' itself.
            If Not ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days() Then Exit Sub
            ' The template's default property, given the application, yields the full path of its
            ' file.
            Dim path = chosen(ActApplication.Instance)
            If IO.File.Exists(path) Then
                ActApplication.Instance.UICorrespondenceManager.WriteOther(path)
            Else
                MessageBox.Show("Could not find the template! Please check that it still exists.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Sub
    End Class
End Namespace
