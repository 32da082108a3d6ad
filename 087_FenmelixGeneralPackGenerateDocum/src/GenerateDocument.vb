' Supplies a layout button that, when clicked, writes a document from a chosen template through
' the correspondence manager, plus the design-time parts that let a layout author pick that
' template. The Template path is set either in the property grid through FileNameEditor or through
' the Select Template verb in MyControlDesigner; both open a file dialog filtered to template
' types, and both aim it at the workgroup templates folder. On a click, the button first makes
' sure the shared ThisAddon registration exists, then resolves Template as a full path or, failing
' that, as a bare file name inside the workgroup templates folder. A right-click rebuilds a small
' menu for online help and the about window.
Imports Act.UI
Imports Act.Shared.ComponentModel
Imports System.Drawing
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Act.Framework
Imports Act.Framework.SupplementalFiles

#Region "Component"

Public Class FileNameEditor
	Inherits System.Windows.Forms.Design.FileNameEditor

	''' <summary>
	''' Runs when the property grid edits Template, because that property names this class in its
	''' EditorAttribute; it limits the choice to one existing template file, starting in the
	''' workgroup templates folder.
	''' </summary>
	Protected Overrides Sub InitializeDialog(ByVal OpenFileDialog As System.Windows.Forms.OpenFileDialog)
		OpenFileDialog.Filter = ActApplication.Instance.UICorrespondenceManager.TemplateFilter
		OpenFileDialog.InitialDirectory = ActApplication.Instance.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(SupplementalType.Templates, True)
		OpenFileDialog.Multiselect = False
		OpenFileDialog.CheckFileExists = True
	End Sub

End Class

#End Region

#Region "Designer"

Namespace Component

<System.ComponentModel.Designer(GetType(MyControlDesigner)), LayoutToolboxItemFriendlyNameAttribute(), ToolboxItemFilter("Standard"), CustomControlAttribute(True)>
Public Class GenerateDocument
	Inherits System.Windows.Forms.Button

	''' <summary>
	''' Stays Nothing until Template is set; the Click handler treats Nothing the same as an empty
	''' string, since VB string comparison equates the two.
	''' </summary>
	Dim _Template As String

	Public ReadOnly Property version() As String
		Get
			Return ThisAddon.Version
		End Get
	End Property

	Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
		Get
			Return "GenerateDocument"
		End Get
	End Property

	<EditorAttribute(GetType(FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), CategoryAttribute("Behavior"), DescriptionAttribute("Template to use to generate the document.")>
	Public Property Template() As String
		Get
			Return _Template
		End Get

		Set(ByVal value As String)
			_Template = value
		End Set
	End Property

	''' <summary>
	''' All three return False unconditionally.
	''' </summary>
	Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
		Return False
	End Function

	Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
		Return False
	End Function

	Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
		Return False
	End Function

#Region "Designer Control"

	Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
	Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
	Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
	Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

	''' <summary>
	''' The menu is disposed and rebuilt on every right-click, so each click wires its handlers to
	''' fresh menu items and no item ever collects duplicate Click handlers.
	''' </summary>
	Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

		If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
		Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
		Me.mnuSep = New System.Windows.Forms.MenuItem()
		Me.mnuAbout = New System.Windows.Forms.MenuItem()
		Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem()
		'
		'ContextMenu1
		'
		Me.ContextMenu1.MenuItems.AddRange(New MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})
		'
		'mnuOnlineHelp
		'
		Me.mnuOnlineHelp.Index = 0
		Me.mnuOnlineHelp.Text = "Online help"
		'
		'mnuSep
		'
		Me.mnuSep.Index = 1
		Me.mnuSep.Text = "-"
		'
		'mnuAbout
		'
		Me.mnuAbout.Index = 2
		Me.mnuAbout.Text = "About..."

		AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
		AddHandler mnuAbout.Click, AddressOf Register

		' The point comes from the mouse event, which is relative to this button, so the menu
		' opens at the cursor.
		Me.ContextMenu1.Show(Me, New Point(e.X, e.Y))

	End Sub

	Private Sub OnlineHelp(sender As Object, e As System.EventArgs)
		ThisAddon.OpenOnlineManual()
	End Sub

	''' <summary>
	''' Creates and initializes the registration on first use, the same way the Click handler does,
	''' because the about window is reached through it.
	''' </summary>
	Private Sub Register(sender As Object, e As System.EventArgs)
		If ThisAddon.Registration Is Nothing Then
			ThisAddon.InitializeRegistration()
			ThisAddon.Registration.InitializationAfterLogon()
		End If

		ThisAddon.Registration.ShowAboutWindow()
	End Sub

#End Region

	Public Sub New()
		MyBase.New()
	End Sub

	Private Sub GenerateDocument_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
		If ThisAddon.Registration Is Nothing Then
			ThisAddon.InitializeRegistration()
			ThisAddon.Registration.InitializationAfterLogon()
		End If

		' When this check returns False the click ends here, before the template is looked at or
		' any document is written.
		If Not ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days() Then Exit Sub

		' Template holds either a full path that still exists, or a path whose file name is looked
		' up again in the workgroup templates folder.
		If _Template = String.Empty Then
			MessageBox.Show("You need to associate a template with this button (in the Layout Manager).", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			'We have a template...
			Dim TemplateFileInfo As New System.IO.FileInfo(_Template)
			If TemplateFileInfo.Exists Then
				'The full path and name of the template is specified...
				ActApplication.Instance.UICorrespondenceManager.WriteOther(TemplateFileInfo.FullName)
			Else
				'Let's check for the path and filename only in the Template Workgroup path
				Dim sPath As String = ActApplication.Instance.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(SupplementalType.Templates, True)
				Dim sName As String = Nothing

				' LastIndexOf returns -1 when the path has no backslash, so Substring(0) keeps the
				' whole string; for example, "C:\Old\Letter.adt" yields "Letter.adt", and a plain
				' "Letter.adt" stays "Letter.adt".
				Try
					sName = _Template.Substring(_Template.LastIndexOf("\") + 1)
				Catch ex As Exception
				End Try

				' A template ending in a backslash gives an empty name, and a failed Substring
				' leaves sName as Nothing; in both cases the click ends without a message.
				If sName <> String.Empty Then
					TemplateFileInfo = New System.IO.FileInfo(System.IO.Path.Combine(sPath, sName))
					If TemplateFileInfo.Exists Then
						ActApplication.Instance.UICorrespondenceManager.WriteOther(TemplateFileInfo.FullName)
					Else
						MessageBox.Show("Could not find the template! Please check that it still exists.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Only the right button opens the menu; a left click still goes to the Click handler.
	''' </summary>
	Private Sub Button_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
		If e.Button = Windows.Forms.MouseButtons.Right Then
			ShowMenu(sender, e)
		End If
	End Sub

End Class

Public Class MyControlDesigner
	Inherits Act.Shared.ComponentModel.LayoutControlDesigner

	Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog

	Public Overrides Sub InitializeNewComponent(defaultValues As System.Collections.IDictionary)
		MyBase.InitializeNewComponent(defaultValues)
	End Sub

	''' <summary>
	''' Entries are dropped before the base call so the grid never shows them; IDictionary.Remove
	''' leaves the dictionary unchanged for a key it does not hold, so names that a Button does not
	''' have are harmless.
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
	''' A new collection is built on each read; its only verb runs PickFile.
	''' </summary>
	Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
		Get
			Dim dvc As New DesignerVerbCollection
			Dim v As New DesignerVerb("Select Template", AddressOf PickFile)
			dvc.Add(v)
			Return dvc
		End Get
	End Property

	Private Sub PickFile(sender As Object, e As System.EventArgs)
		Dim ctl As GenerateDocument = DirectCast(Me.Control, GenerateDocument)

		OpenFileDialog = New System.Windows.Forms.OpenFileDialog
		OpenFileDialog.Filter = ActApplication.Instance.UICorrespondenceManager.TemplateFilter
		OpenFileDialog.CheckFileExists = True
		OpenFileDialog.Multiselect = False
		' The current template is preselected only when that file still exists, so the dialog does
		' not start on a missing path.
		If ctl.Template <> "" Then
			Dim fi As System.IO.FileInfo
			fi = New System.IO.FileInfo(ctl.Template)
			If fi.Exists Then OpenFileDialog.FileName = ctl.Template
		End If

		' If the workgroup path cannot be resolved, the error is ignored and the dialog opens in
		' its default folder.
		Try
			OpenFileDialog.InitialDirectory = ActApplication.Instance.ActFramework.SupplementalFileManager.Workgroup.GetTypePath(SupplementalType.Templates, True)
		Catch ex As Exception
		End Try

		If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
			ctl.Template = OpenFileDialog.FileName
			Dim m As System.ComponentModel.MemberDescriptor = Nothing
			' Tells the design host that the component changed, so the new Template value is
			' recorded like an edit made in the property grid.
			MyBase.RaiseComponentChanged(m, Nothing, Nothing)
		End If
	End Sub

End Class
#End Region

End Namespace
