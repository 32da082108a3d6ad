' Provides the design-time behaviour of LaunchButton. Before the base designer filters the
' control's properties, it hides a long list of inherited ones from the Properties window. It also
' adds two designer verbs that open a file or folder picker. The picked path is written into the
' button's File or Folder property, and the designer is then told that the component changed. Each
' verb builds a fresh dialog and disposes the one left in its field by the previous run.
Option Strict Off
Option Explicit On

Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Component
    '---------------------------------------------------------------------------------------
    ' Class   : ControlDesigner
    ' DateTime  : 08/12/2005 15:08
    '---------------------------------------------------------------------------------------
    Public Class ControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner

#Region "Designer-only Methods"

#Region " Set     Default     Values "

        ''' <summary>
        ''' Only forwards to the base designer, so a newly dropped button gets whatever defaults the
        ''' base applies and nothing extra.
        ''' </summary>
        Public Overloads Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
            MyBase.InitializeNewComponent(defaultValues)
        End Sub

#End Region

#Region " Pre     Filter      Properties "

        '---------------------------------------------------------------------------------------
        ' Procedure : PreFilterProperties
        ' DateTime  : 08/12/2005 15:13
        '---------------------------------------------------------------------------------------
        '
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)

            ' IDictionary.Remove leaves the dictionary unchanged when the key is absent. Names the
            ' button never exposes, such as the text-box and list members below, are therefore
            ' skipped silently rather than failing.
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
            ' Removing Enabled and Visible here hides them from the Properties window, so they
            ' can't be changed there at design time.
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
            ' The base call comes after all removals, so the base sees the already trimmed
            ' dictionary. Anything it adds afterwards is not affected by this list.
            MyBase.PreFilterProperties(properties)
        End Sub

#End Region

#Region " Add     Verbs "

        '---------------------------------------------------------------------------------------
        ' Procedure : Verbs
        ' DateTime  : 08/11/2005 15:11
        '---------------------------------------------------------------------------------------
        '
        Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
            Get
                ' A new collection is built on every read of Verbs. The add order decides the menu
                ' order: file first, folder second.
                Dim myVerbs As New DesignerVerbCollection
                Dim myNewVerb As New DesignerVerb("Select the program or file to open...", _
                                                  New EventHandler(AddressOf PickFile))
                myVerbs.Add(myNewVerb)
                myNewVerb = New DesignerVerb("Select the folder to open...", _
                                     New EventHandler(AddressOf PickFolder))
                myVerbs.Add(myNewVerb)
                Return myVerbs
            End Get
        End Property

        ''' <summary>
        ''' Kept between calls only so the next PickFile can dispose the previous dialog; only
        ''' PickFile replaces it.
        ''' </summary>
        Friend WithEvents OpenFileDialog1 As OpenFileDialog
        ''' <summary>
        ''' The designed Control is converted to LaunchButton implicitly, which Option Strict Off
        ''' allows. The method therefore relies on this designer being attached only to LaunchButton
        ''' controls.
        ''' </summary>
        Private Sub PickFile(ByVal sender As Object, ByVal e As EventArgs)
            ' Launches the file dialog
            Dim myLaunch As LaunchButton = Control
            If OpenFileDialog1 IsNot Nothing Then OpenFileDialog1.Dispose()
            OpenFileDialog1 = New OpenFileDialog
            ' With VB string comparison, Nothing equals String.Empty, so an unset File also skips
            ' preselection. A path that no longer exists opens the dialog at its default location.
            If myLaunch.File <> String.Empty Then
                Dim myInfo As New System.IO.FileInfo(myLaunch.File)
                If myInfo.Exists Then OpenFileDialog1.FileName = myLaunch.File
            End If
            ' Multiselect is off, so FileName holds exactly one path.
            OpenFileDialog1.Multiselect = False
            '  VB.net's browse window only returns path as string;
            '  If user selects Cancel, don't change anything
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                ' Only OK writes the property; Cancel leaves File exactly as it was.
                myLaunch.File = OpenFileDialog1.FileName
                ' Passing Nothing for member, old value and new value reports a general change
                ' without naming File. This is still enough for the designer to mark the form
                ' modified and save the new value.
                RaiseComponentChanged(Nothing, Nothing, Nothing)
            End If
        End Sub

        ''' <summary>
        ''' Same lifetime rule as OpenFileDialog1, owned and replaced only by PickFolder.
        ''' </summary>
        Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
        Private Sub PickFolder(ByVal sender As Object, ByVal e As EventArgs)
            ' Launches the folder dialog
            Dim myLaunch As LaunchButton = Control
            If FolderBrowserDialog1 IsNot Nothing Then FolderBrowserDialog1.Dispose()
            FolderBrowserDialog1 = New FolderBrowserDialog
            ' Same guard as for File: an empty or unset Folder, or one that no longer exists on
            ' disk, is not preselected.
            If myLaunch.Folder <> String.Empty Then
                Dim myInfo As New System.IO.DirectoryInfo(myLaunch.Folder)
                If myInfo.Exists Then FolderBrowserDialog1.SelectedPath = myLaunch.Folder
            End If
            If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
                ' Cancel leaves Folder untouched; only OK stores SelectedPath and reports the
                ' change.
                myLaunch.Folder = FolderBrowserDialog1.SelectedPath
                RaiseComponentChanged(Nothing, Nothing, Nothing)
            End If
        End Sub

#End Region

#End Region

    End Class

End Namespace
