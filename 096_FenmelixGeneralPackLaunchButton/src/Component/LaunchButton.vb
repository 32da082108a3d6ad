' Defines a button that, when clicked, opens its File with LaunchArgument through the shell, or
' opens its Folder when File is empty. File wins whenever both are set. Before acting, each click
' makes sure the shared add-on registration exists and proceeds only when its
' HasUserClearedAccessShowNagScreenOnlyLast3Days check is true. A right mouse press builds a fresh
' context menu with help and about entries. File and Folder are also set at design time through
' ControlDesigner's dialogs.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Namespace Component
    '---------------------------------------------------------------------------------------
    ' Class      : LaunchButtonComponent
    ' Date       : 5/19/04
    ' Purpose    : Defines the Launch Button component
    '---------------------------------------------------------------------------------------
    '
    <Designer(GetType(ControlDesigner)), _
      Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute(), _
      ToolboxItemFilter("Standard"), _
      Act.Shared.ComponentModel.CustomControlAttribute(True)> _
    Public Class LaunchButton
        Inherits System.Windows.Forms.Button

        '---------------------------------------------------------------------------------------
        ' Procedure    : Click
        ' Date         : 5/19/04
        ' Description  : Opens selected file in its default application or selected folder in Windows Explorer
        '---------------------------------------------------------------------------------------
        '
        Private Sub LaunchButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            ' In a single-line If, the colon puts both calls under Then. InitializationAfterLogon
            ' therefore runs only when Registration was still Nothing, i.e. on first use.
            If ThisAddon.Registration Is Nothing Then ThisAddon.InitializeRegistration() : ThisAddon.Registration.InitializationAfterLogon()
            ' When this check is False, the click does nothing and shows no message.
            If ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days Then
                ' Nothing counts as empty here, so an unset File falls through to Folder. With
                ' both empty, the click has no effect.
                If File = String.Empty Then

                    If Folder <> String.Empty Then
                        Try
                            ' Any exception, such as a missing path, is swallowed and replaced by
                            ' a fixed message; the exception details are not shown.
                            System.Diagnostics.Process.Start(Folder)
                        Catch myError As Exception
                            MessageBox.Show("Unable to locate the folder to open.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If

                Else
                    Try
                        ' LaunchArgument is passed as the command line only in this branch; the
                        ' folder branch ignores it.
                        System.Diagnostics.Process.Start(File, LaunchArgument)
                    Catch myError As Exception
                        MessageBox.Show("Unable to locate the program/document to open.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If


            End If



        End Sub

        Public ReadOnly Property version() As String
            Get
                ' Reads the version from the shared add-on object at each access.
                Return ThisAddon.Version
            End Get
        End Property

        '---------------------------------------------------------------------------------------
        ' Property  : LayoutToolboxFriendlyName
        ' DateTime  : 5/27/07 17:33
        ' Purpose   : Required for Layout Toolbox auto refresh
        '---------------------------------------------------------------------------------------
        '
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "LaunchButton"
            End Get
        End Property


        ''' <summary>
        ''' Backing field that starts as Nothing. The setter stores any string unchecked, and
        ''' existence is only tested by the designer and by Process.Start at click time.
        ''' </summary>
        Private _FilePath As String
        ''' <summary>
        ''' FileNameEditor adds a browse button in the Properties window, a second way besides the
        ''' designer verb to set this path.
        ''' </summary>
        <Editor(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
      Category("Behavior"), Description("Path of program or document to be opened when button is clicked.")> _
    Public Property File() As String
            Get
                Return _FilePath
            End Get
            Set(ByVal value As String)
                _FilePath = value
            End Set
        End Property

        Private _FolderPath As String
        ''' <summary>
        ''' FolderNameEditor gives the same browse option for folders.
        ''' </summary>
        <Editor(GetType(System.Windows.Forms.Design.FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
      Category("Behavior"), Description("Path of folder to be opened when button is clicked.")> _
    Public Property Folder() As String
            Get
                Return _FolderPath
            End Get
            Set(ByVal value As String)
                _FolderPath = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as is; Nothing or an empty string just means the file is started without extra
        ''' arguments.
        ''' </summary>
        Private _Arg As String
        <Description("Command line argument to pass to the program to be launched."), _
    Category("Behavior")> _
    Public Property LaunchArgument() As String
            Get
                Return _Arg
            End Get
            Set(ByVal value As String)
                _Arg = value
            End Set
        End Property

#Region "Layout Toolbox"


        '---------------------------------------------------------------------------------------
        ' Property  : ShouldBe ... ByMagicPanel
        ' DateTime  : 5/20/06 11:05
        ' Purpose   : Determines if control should be treated as a label or a field by MagicPanel algorithms
        '---------------------------------------------------------------------------------------
        '
        Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
            ' All three return False, so the layout logic treats the button as neither label,
            ' field nor container.
            Return False
        End Function
        Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
            Return False
        End Function
        Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
            Return False
        End Function

#End Region

#Region "Context Menu"
        Friend WithEvents ContextMenu1 As ContextMenu
        Friend WithEvents mnuSep As MenuItem
        Friend WithEvents mnuOnlineHelp As MenuItem
        Friend WithEvents mnuAbout As MenuItem
        Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)

            ' A new menu and new items are built on every right-click, disposing the previous menu
            ' first.
            If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New ContextMenu
            mnuSep = New MenuItem
            mnuAbout = New MenuItem
            mnuOnlineHelp = New MenuItem

            ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuOnlineHelp, mnuSep, mnuAbout})

            '  mnuOnlineHelp
            mnuOnlineHelp.Index = 0
            mnuOnlineHelp.Text = "Online help"
            '  mnuSep
            mnuSep.Index = 1
            ' A MenuItem whose text is "-" is drawn as a separator line.
            mnuSep.Text = "-"
            '  mnuAbout
            mnuAbout.Index = 2
            mnuAbout.Text = "About..."

            ' The handlers attach to the items just created, so repeated right-clicks don't stack
            ' duplicate handlers.
            AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
            AddHandler mnuAbout.Click, AddressOf Register

            ' MouseEventArgs coordinates are relative to the control, matching Me as the menu's
            ' anchor, so the menu opens at the cursor.
            ContextMenu1.Show(Me, New Point(e.X, e.Y))
        End Sub

        Private Sub OnlineHelp(ByVal sender As Object, ByVal e As EventArgs)
            ThisAddon.OpenOnlineManual()
        End Sub

        Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
            ' Same lazy setup as in the click handler, so About works even before the button was
            ' ever clicked.
            If ThisAddon.Registration Is Nothing Then ThisAddon.InitializeRegistration() : ThisAddon.Registration.InitializationAfterLogon()
            ThisAddon.Registration.ShowAboutWindow()
        End Sub

        Private Sub LaunchButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
            ' Only the right button opens the menu; a left press still goes on to raise Click
            ' normally.
            If e.Button = MouseButtons.Right Then ShowMenu(sender, e)
        End Sub
#End Region

    End Class

End Namespace
