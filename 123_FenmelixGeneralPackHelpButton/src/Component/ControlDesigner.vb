' Design-time support for HelpButton: it sizes a newly dropped control to 16 by 16, hides a long
' list of inherited properties from the property grid, and offers one "Help Text..." verb. The
' verb opens a modal editor seeded with the current text, writes the result back on OK and raises
' a component-changed notification so the designer treats the edit as a change.
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Act.Shared.ComponentModel
Imports Fenmelix.AlleVo

Namespace Component
Public Class ControlDesigner
    Inherits LayoutControlDesigner
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
        ' If the embedded image has a different size, HelpButton's Resize handler replaces this
        ' size with the image size straight away.
        Control.Size = New Size(16, 16)
    End Sub
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        ' Entries are removed before the base call, and removing a name the component does not
        ' expose leaves the dictionary unchanged.
        properties.Remove("ImageList")
        properties.Remove("ImageIndex")
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("ACTAPPL")
        properties.Remove("ErrorImage")
        properties.Remove("ImageLocation")
        properties.Remove("InitialImage")
        properties.Remove("WaitOnLoad")
        properties.Remove("ContextMenuStrip")
        properties.Remove("Enabled")
        properties.Remove("Visible")
        properties.Remove("MaximumSize")
        properties.Remove("MinimumSize")
        properties.Remove("Margin")
        properties.Remove("Padding")
        properties.Remove("BackgroundImage")
        properties.Remove("BackgroundImageLayout")
        properties.Remove("Cursor")
        properties.Remove("UseWaitCursor")
        properties.Remove("DataBindings")
        properties.Remove("Tag")
        properties.Remove("HelpPanel")
        properties.Remove("Locked")

        MyBase.PreFilterProperties(properties)

    End Sub

    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            ' A new collection is built on every read, so the verb list always holds just this one
            ' entry.
            Dim dvc As New DesignerVerbCollection
            Dim dv As New DesignerVerb("Help Text...", New EventHandler(AddressOf GetText))
            dvc.Add(dv)
            Return dvc
        End Get
    End Property

    Private Sub GetText(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctrl As HelpButton = CType(Control, HelpButton)
        Using f As New frmHelpText(ctrl.HelpText)

            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                ctrl.HelpText = f.txtHelpText.Text
                ' The text is assigned directly to the control, so without this notification the
                ' designer may not register the edit as a change.
                RaiseComponentChanged(Nothing, Nothing, Nothing)
            End If
        End Using
    End Sub
End Class
End Namespace
