' Design-time designer for the copy-to-clipboard button that hides a long list of inherited
' properties from the property grid and offers a single verb for editing the button's Syntax text.
' The verb handler scans the components in the design container to find the layout's table type.
' It passes that type and the current Syntax to an editor form, and writes the edited text back
' only when the dialog closes with OK.
Imports Act.Shared.ComponentModel
Namespace Component
Public Class ControlDesigner
    Inherits LayoutControlDesigner

    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog

    Public Overrides Sub InitializeNewComponent(defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
    End Sub

    ''' <summary>
    ''' Keys are removed before the base call, so the base filter only sees what remains.
    ''' IDictionary.Remove does nothing for an absent key, so names the control never exposes are
    ''' harmless here. Both "DataBindings" and "(DataBindings)" are removed to cover either key
    ''' form.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        properties.Remove("ImageList")
        properties.Remove("ImageIndex")
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("Messenger")
        properties.Remove("ValueMember")
        properties.Remove("DisplayMember")
        properties.Remove("DataSource")
        properties.Remove("ListComponent")
        properties.Remove("ACTAPPL")
        properties.Remove("FormattingEnabled")
        properties.Remove("FormatString")
        properties.Remove("ContextMenuStrip")
        properties.Remove("(DataBindings)")
        properties.Remove("BackgroundImage")
        properties.Remove("BackgroundImageLayout")
        properties.Remove("Cursor")
        properties.Remove("AcceptsReturn")
        properties.Remove("ScrollBars")
        properties.Remove("Lines")
        properties.Remove("RightToLeft")
        properties.Remove("AcceptsTab")
        properties.Remove("Enabled")
        properties.Remove("HideSelection")
        properties.Remove("ImeMode")
        properties.Remove("MaxLength")
        properties.Remove("Multiline")
        properties.Remove("PasswordChar")
        properties.Remove("ReadOnly")
        properties.Remove("ShortcutsEnabled")
        properties.Remove("UseSystemPasswordChar")
        properties.Remove("Visible")
        properties.Remove("WordWrap")
        properties.Remove("DataBindings")
        properties.Remove("Tag")
        properties.Remove("MinimumSize")
        properties.Remove("MaximumSize")
        properties.Remove("Margin")
        properties.Remove("AutoCompleteCustomSource")
        properties.Remove("AutoCompleteMode")
        properties.Remove("AutoCompleteSource")
        properties.Remove("AutoScroll")
        properties.Remove("AutoScrollMargin")
        properties.Remove("AutoScrollMinSize")
        properties.Remove("AutoSize")
        properties.Remove("AutoSizeMode")
        properties.Remove("Padding")
        properties.Remove("AutoValidate")
        properties.Remove("UseWaitCursor")
        properties.Remove("AutoEllipsis")
        properties.Remove("UseMnemonic")
        properties.Remove("UseCompatibleTextRendering")
        properties.Remove("UseVisualStyleBackColor")
        properties.Remove("ImageKey")
        MyBase.PreFilterProperties(properties)
    End Sub


    ''' <summary>
    ''' A new collection is built on every read, and MyBase.Verbs is never merged in, so this one
    ''' verb is the only one shown for the control.
    ''' </summary>
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            Dim verbList As New System.ComponentModel.Design.DesignerVerbCollection
            verbList.Add(New System.ComponentModel.Design.DesignerVerb("CopyToClipboard Command...", AddressOf Me.EditSyntax))
            Return verbList

        End Get
    End Property

    Private Sub EditSyntax(sender As Object, e As EventArgs)
        ' Reading Site.Container requires the component to be sited, which holds while a designer
        ' is attached. The scan covers every component in the container, not just this button.
        Dim ACTTableTYpe As ACTExpo.ACTFunctions.TableType = AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
        ' The cast throws InvalidCastException if this designer is attached to any control other
        ' than a CopyToClipboardButton.
        Dim CopyButton As CopyToClipboardButton = CType(Me.Control, CopyToClipboardButton)
        Using editorForm = New frmEditor(ACTTableTYpe, CopyButton.Syntax)
            ' Cancelling leaves Syntax unchanged, and Using disposes the editor form on either
            ' outcome.
            If editorForm.ShowDialog() = DialogResult.OK Then CopyButton.Syntax = editorForm.rtbSyntax.Text
        End Using
    End Sub

End Class
End Namespace
