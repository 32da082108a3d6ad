' Provides the design-time designer for the SendToEvernoteButton control. It hides a long list of
' inherited properties from the property grid and adds two designer verbs. The first verb opens a
' template editor for the button's title and content. The second opens a notebook chooser. Each
' verb shows a modal form seeded with the button's current values and writes the edited values
' back to the button only when the form returns OK.
Imports Fenmelix.AlleVo

Namespace Component

Public Class ControlDesigner
    Inherits Act.Shared.ComponentModel.LayoutControlDesigner
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
    End Sub

    ''' <summary>
    ''' The entries are removed before the base call so that they never reach the property grid.
    ''' IDictionary.Remove leaves the dictionary unchanged when a key is absent, so names the
    ''' control does not expose, such as the text box and list ones, are harmless here.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        ' Remove some props from the editor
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
        properties.Remove("Plugin")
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

        ' The base designer filters whatever properties remain after the removals above.
        MyBase.PreFilterProperties(properties)
    End Sub

    ''' <summary>
    ''' A new collection is built on every read, so both verbs always appear, in this order, as
    ''' designer commands.
    ''' </summary>
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            Dim oDesignerVerbs As New System.ComponentModel.Design.DesignerVerbCollection

            ' Open Template Editor
            Dim EditTemplate As New System.ComponentModel.Design.DesignerVerb("Template Designer...", AddressOf EditSyntax)
            oDesignerVerbs.Add(EditTemplate)

            ' Open the default notebook chooser
            Dim ChoseDefaultNoteBook As New System.ComponentModel.Design.DesignerVerb("Default Notebook...", AddressOf DefaultNotebook)
            oDesignerVerbs.Add(ChoseDefaultNoteBook)

            Return oDesignerVerbs
        End Get
    End Property

    Private Sub EditSyntax(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ttType As ACTFunctions.TableType
        ' The layout type comes from scanning every component in the site's container. The
        ' component must therefore be sited, or Site is Nothing.
        ttType = Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
        ' CType throws InvalidCastException if this designer is attached to any control other than
        ' SendToEvernoteButton.
        Dim sb As SendToEvernoteButton = CType(Me.Control, SendToEvernoteButton)
        Dim oFrmEditor = New frmEditor(ttType, sb.TitleTemplate, sb.ContentTemplate)
        ' Both templates are replaced only when the editor returns OK. Cancel or closing the form
        ' leaves the button unchanged.
        If oFrmEditor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The editor's text boxes are still readable here because the form is not disposed
            ' until after this block.
            sb.ContentTemplate = oFrmEditor.txtContent.Text
            sb.TitleTemplate = oFrmEditor.txtTitle.Text
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released
        ' explicitly.
        oFrmEditor.Dispose()
    End Sub
    Private Sub DefaultNotebook()
        Dim sb As SendToEvernoteButton = CType(Me.Control, SendToEvernoteButton)
        Dim frm As New frmNotebook(sb.DefaultNotebook)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The GUID chosen in the notebook form replaces the button's default notebook only
            ' when the form returns OK.
            sb.DefaultNotebook = frm.ReturnedGuid
        End If
        frm.Dispose()
    End Sub
End Class

End Namespace
