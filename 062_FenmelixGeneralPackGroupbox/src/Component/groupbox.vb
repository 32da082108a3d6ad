' Provides a transparent group box that layouts treat as a container and that can show a small "X"
' button in its top-right corner. Clicking that button clears the values of the box's child
' controls and then updates the current record. Reset picks an action from each child's lowercased
' type name: it skips labels and buttons, unchecks checkboxes, clears picture boxes, empties phone
' editors through their inner mask box, and blanks the text of anything else. Resize keeps the
' button pinned to the right edge, and ControlAdded keeps it on top. A right-click on the box or
' the button opens a context menu with help and about entries. ControlDesigner hides a long list
' of properties from the designer's property grid.
Imports Act.Shared.ComponentModel
Imports Fenmelix.AlleVo
Imports Act.UI
Imports Fenmelix.ACTExpo.ACTFunctions
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.Collections
Imports System.Drawing

Namespace Component

''' <summary>
''' The designer is the ControlDesigner class below, a ParentControlDesigner, so child controls can
''' be dropped into the box at design time.
''' </summary>
<Designer(GetType(ControlDesigner))>
<LayoutToolboxItemFriendlyNameAttribute>
<ToolboxItemFilter("Standard")>
<CustomControl(True)>
Public Class Groupbox
    Inherits System.Windows.Forms.GroupBox

    ''' <summary>
    ''' This is the backing field for ShowResetButton. bButtonAlreadyDisplayed separately records
    ''' whether btnReset is in Controls, so setting True twice does not add a second button.
    ''' </summary>
    Private _bResetButton As Boolean
    Private bButtonAlreadyDisplayed As Boolean
    Private btnReset As Button
    Private _ACTAPPL As ActApplication

    Public Sub New()
        ' A transparent background lets whatever lies behind the box show through.
        Me.BackColor = Color.Transparent
    End Sub

    Public Shared ReadOnly Property LayoutToolboxFriendlyName As String
        Get
            Return "GroupBox"
        End Get
    End Property

    Public ReadOnly Property version() As String
        Get
            ' This is the version of the shared ThisAddon object declared in modAddon.
            Return ThisAddon.Version
        End Get
    End Property

#Region "Properties"

    <Category("Behavior")>
    Public Property ShowResetButton As Boolean
        Get
            Return _bResetButton
        End Get
        Set(value As Boolean)
            _bResetButton = value

            ' Turning the button off removes it from Controls but leaves btnReset set. A later
            ' True builds a fresh button rather than reusing the old one.
            If value And Not bButtonAlreadyDisplayed Then
                btnReset = New Button()
                btnReset.Font = New Font("Microsoft Sans Serif", 6.75!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                btnReset.Width = 20
                btnReset.Height = 18
                btnReset.Text = "X"
                ' For a 200-pixel-wide box, the 20-pixel button lands at x = 179, one pixel from
                ' the right edge. Groupbox_Resize repeats this placement.
                btnReset.Location = New System.Drawing.Point(Me.Width - 21, 8)
                btnReset.FlatStyle = FlatStyle.Flat
                btnReset.FlatAppearance.BorderSize = 0

                AddHandler btnReset.Click, AddressOf ResetButton_Click
                ' A right-click on the button opens the same menu as a right-click on the box.
                AddHandler btnReset.MouseDown, AddressOf ResetButton_MouseDown
                Me.Controls.Add(btnReset)
                bButtonAlreadyDisplayed = True
            ElseIf Not value And bButtonAlreadyDisplayed Then
                Me.Controls.Remove(btnReset)
                bButtonAlreadyDisplayed = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' These shared flags tell the MagicPanel arrangement to treat this control as a container
    ''' rather than as a label or a field.
    ''' </summary>
    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        Return False
    End Function

    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        Return False
    End Function

    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return True
    End Function
#End Region

    Private Sub ResetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Registration is created lazily on first use. Register follows the same pattern.
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If

        ' The reset goes ahead only when this check returns True; otherwise the click does
        ' nothing.
        If Not ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days() Then
            Return
        End If

        Dim oACT As ActApplication = Nothing

        Dim ctrl As Control
        For Each ctrl In Controls
            ' Each child has its own Try, so one failing control does not stop the rest from being
            ' cleared.
            Try
                ' sender is the reset button itself, so it is never passed to Reset.
                If ctrl Is sender Then Continue For
                ' Tab controls, matched by exact full type name, are opened one level. Only the
                ' direct children of each page are reset. Any other nested container is passed to
                ' Reset as a single control.
                If ctrl.GetType().ToString() = "Fenmelix.GeneralPack.Tab.Component.Tab" Then
                    For Each tp As Windows.Forms.TabPage In DirectCast(ctrl, TabControl).TabPages
                        For Each tpCtrl As Control In tp.Controls
                            Reset(tpCtrl)
                        Next
                    Next
                Else
                    Reset(ctrl)
                End If
            Catch ex As Exception
            End Try
        Next

        ' Once every child is cleared, the current record is updated so the blanked values reach
        ' it.
        GetCurrentRecord(ActApplication.Instance).Update()

    End Sub

    Private Sub Reset(ByVal ctrl As Control)

        ' Matching is by substring of the lowercased full type name, namespace included. Any type
        ' whose full name contains "label" or "button" anywhere is left untouched. The branches
        ' below are tested in order, so a name containing "checkbox" never reaches the picture box
        ' test.
        If ctrl.GetType().ToString.ToLower.IndexOf("label") = -1 AndAlso ctrl.GetType().ToString.ToLower.IndexOf("button") = -1 Then

            If ctrl.GetType().ToString.ToLower.IndexOf("checkbox") > -1 Then
                Try
                    ' The calls through CObj are late-bound and resolve members by name at run
                    ' time. If a control lacks one of them, the call throws and the empty Catch
                    ' skips the remaining lines of the With block.
                    With CObj(ctrl)
                        .Checked = False
                        .Refresh()
                        .UpdateValue()
                    End With
                Catch ex As Exception

                End Try
            ElseIf ctrl.GetType().ToString.ToLower.IndexOf("picturebox") > -1 Then
                Try
                    With CObj(ctrl)
                        .Image = Nothing
                        .Update()
                        ' Besides clearing the shown image, this writes Nothing straight into the
                        ' bound field of the current record.
                        .FieldDescriptor.SetValue(GetCurrentRecord(ActApplication.Instance), Nothing)
                    End With
                Catch ex As Exception

                End Try
            ElseIf isPhoneTextBox(ctrl) Then
                Try
                    ' The text is cleared on the inner mask box. If none is found, only the outer
                    ' control's binder update runs.
                    Dim textbox As Control = GetPhoneMaskEditBox(ctrl)
                    If textbox IsNot Nothing Then
                        textbox.Text = ""
                    End If

                    With CObj(ctrl)
                        .CurrentBinder.UpdateValue()
                    End With
                Catch ex As Exception
                End Try

            Else

                Try
                    With CObj(ctrl)
                        ' This is the fallback for text-like controls: clear the text, then push
                        ' the empty value through both the control and its binder.
                        .Text = ""
                        .Refresh()
                        .UpdateValue()
                        .CurrentBinder.UpdateValue()
                    End With
                Catch ex As Exception

                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' A control counts as a phone box when any direct child's lowercased type name contains
    ''' "phone". Only one level is searched, and a control with no children gives False.
    ''' </summary>
    Private Function isPhoneTextBox(ByVal c As Control) As Boolean
        If c Is Nothing Then Return False

        If c.Controls.Count > 0 Then
            For Each o As Control In c.Controls
                If o.GetType().ToString.ToLower.IndexOf("phone") > -1 Then
                    Return True
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' The search walks two levels: first a direct child with the exact editor type name, then that
    ''' child's own child with the exact mask box type name. It returns the first match found, or
    ''' Nothing.
    ''' </summary>
    Private Function GetPhoneMaskEditBox(ByVal control As Control) As Control

        Dim c As Control

        For Each c In control.Controls
            If c.GetType.ToString = "Act.Framework.ComponentModel.PhoneNumberEditor" Then
                For Each o As Control In c.Controls
                    If o.GetType().ToString = "Act.Shared.Windows.Forms.PhoneMaskEditBox" Then
                        Return o
                    End If
                Next
            End If
        Next

        Return Nothing
    End Function


    ''' <summary>
    ''' A control added after the button would cover it, so the button is raised to the front after
    ''' every addition.
    ''' </summary>
    Private Sub Groupbox_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        If Not btnReset Is Nothing Then
            If btnReset.Visible Then btnReset.BringToFront()
        End If
    End Sub

    Private Sub Groupbox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Not btnReset Is Nothing Then
            ' This keeps the button at the same offset from the right edge that ShowResetButton
            ' used.
            btnReset.Location = New System.Drawing.Point(Me.Width - 21, 8)
            btnReset.FlatStyle = Windows.Forms.FlatStyle.Flat
            btnReset.FlatAppearance.BorderSize = 0
        End If
    End Sub

    ''' <summary>
    ''' This handler runs for the box's own MouseDown and, through AddHandler, for the button's.
    ''' sender is whichever control was clicked, and the menu opens relative to it.
    ''' </summary>
    Private Sub ResetButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ShowMenu(sender, e)
        End If
    End Sub

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem


    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' The menu is rebuilt on every right-click, and the previous one is disposed first.
        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New ContextMenu

        mnuSep = New MenuItem
        mnuAbout = New MenuItem
        mnuOnlineHelp = New MenuItem
        mnuSep = New MenuItem

        ' Items are added in the order help, separator, about, and the Index values set below
        ' match that order. A MenuItem whose text is "-" is drawn as a separator line.
        ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuOnlineHelp, mnuSep, mnuAbout})

        mnuOnlineHelp.Index = 0
        mnuOnlineHelp.Text = "Online help"
        mnuSep.Index = 1
        mnuSep.Text = "-"

        mnuAbout.Index = 2
        mnuAbout.Text = "About..."

        AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
        AddHandler mnuAbout.Click, AddressOf Register

        ' e.X and e.Y are relative to sender, which matches the client coordinates that
        ' ContextMenu.Show expects.
        ContextMenu1.Show(DirectCast(sender, Control), New Point(e.X, e.Y))

    End Sub

    Private Sub OnlineHelp(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ThisAddon.OpenOnlineManual()
    End Sub

    ''' <summary>
    ''' This shows the about window after making sure registration exists, as ResetButton_Click
    ''' does.
    ''' </summary>
    Private Sub Register(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

End Class

Public Class ControlDesigner
    Inherits ParentControlDesigner


    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
    End Sub

    ''' <summary>
    ''' Entries removed from the dictionary before the base call are hidden from the property grid.
    ''' A name this control lacks simply has no entry to remove.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)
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


End Class

End Namespace
