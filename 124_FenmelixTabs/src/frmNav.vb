' Provides a small navigator window that edits a TabControl handed in by the caller. It steps the
' selection forward, back, first or last with wraparound, and jumps to a tab through a combo box
' of tab captions. It also adds, removes, renames and sorts pages. After each structural change
' the combo box is rebuilt from the tab captions, and the text box and the selected tab's caption
' are kept in step. The window's position is saved to a current-user registry key on close, and
' the window closes itself when a shared flag is set or the control has no tabs.
Imports Microsoft.Win32

Public Class frmNav
    Inherits System.Windows.Forms.Form

    Private m_TabCtrl As TabControl
    Private Hwnd As Integer

    Private Declare Function GetForegroundWindow Lib "user32" () As Integer
    Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal tabCtrl As TabControl, ByVal left As Integer, ByVal top As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        m_TabCtrl = tabCtrl
        Me.Left = left
        ' Places the form's bottom edge at the given top coordinate; for example, top 300 with a
        ' form height of 120 puts the form at 180.
        Me.Top = top - Me.Height
    End Sub

    Private Sub frmNav_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bShutNavWindowDown = False
        ' Creates the Temp subkey if it is absent and closes it at once; nothing is read from it
        ' here.
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Temp")
        Key.Close()
        ' With no tabs there is no SelectedTab to read, so the combo box and text box stay empty,
        ' and the Activated handler then closes the form.
        If m_TabCtrl.TabCount = 0 Then
        Else
            RefreshCombo()
            txtName.Text = m_TabCtrl.SelectedTab.Text
        End If
    End Sub

    Private Sub RefreshCombo()
        ComboBox1.Items.Clear()
        For count As Integer = 0 To m_TabCtrl.TabCount - 1
            ComboBox1.Items.Add(m_TabCtrl.TabPages(count).Text)
        Next
    End Sub

    Private Sub MoveNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Wraps around: with 5 tabs, moving next from index 4 selects page 0.
        If m_TabCtrl.SelectedIndex < m_TabCtrl.TabCount - 1 Then
            m_TabCtrl.SelectedTab = m_TabCtrl.TabPages(m_TabCtrl.SelectedIndex + 1)
        Else
            m_TabCtrl.SelectedTab = m_TabCtrl.TabPages(0)
        End If
        txtName.Text = m_TabCtrl.SelectedTab.Text
    End Sub

    Private Sub MovePrevious(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' From index 0, selection wraps to the last page.
        If m_TabCtrl.SelectedIndex > 0 Then
            m_TabCtrl.SelectedTab = m_TabCtrl.TabPages(m_TabCtrl.SelectedIndex - 1)
        Else
            m_TabCtrl.SelectedTab = m_TabCtrl.TabPages(m_TabCtrl.TabCount - 1)
        End If
        txtName.Text = m_TabCtrl.SelectedTab.Text
    End Sub

    Private Sub frmNav_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If m_TabCtrl.TabCount = 0 Then
            Me.Close()
        End If
    End Sub

    Private Sub MoveLast(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        m_TabCtrl.SelectedTab = m_TabCtrl.TabPages(m_TabCtrl.TabCount - 1)
        txtName.Text = m_TabCtrl.SelectedTab.Text
    End Sub

    Private Sub MoveFirst(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        m_TabCtrl.SelectedTab = m_TabCtrl.TabPages(0)
        txtName.Text = m_TabCtrl.SelectedTab.Text
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' RefreshCombo adds captions in tab order, so the combo index is also the tab page index.
        m_TabCtrl.SelectedTab = m_TabCtrl.TabPages(ComboBox1.SelectedIndex)
        txtName.Text = m_TabCtrl.SelectedTab.Text
    End Sub

    Private Sub frmNav_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the shared flag that marks a navigator as already open.
        CustomComponent.MyControlDesigner.bAlreadyOpen = False

        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Temp")
        Key.SetValue("Left", Me.Left)
        Key.SetValue("Top", Me.Top)
        Key.Close()

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            TabPage1 = New TabPage
            ' The page is added before it is named, so TabCount already includes it; with 3
            ' existing tabs the new page is named TabPage4 and gets TabIndex 3.
            m_TabCtrl.Controls.Add(TabPage1)
            m_TabCtrl.SuspendLayout()
            TabPage1.Name = "TabPage" & m_TabCtrl.TabCount
            TabPage1.Size = New System.Drawing.Size(192, 74)
            TabPage1.TabIndex = m_TabCtrl.TabCount - 1
            TabPage1.Location = New System.Drawing.Point(4, 22)
            TabPage1.Text = "New Tab"
            m_TabCtrl.SelectedTab = TabPage1
            txtName.Text = "New Tab"
            m_TabCtrl.ResumeLayout()
            RefreshCombo()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If MessageBox.Show("Are you sure you want to remove the '" & m_TabCtrl.SelectedTab.Text & "' tab?", "ACT!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            ' Removal happens only while more than one page exists, so the control never becomes
            ' empty this way.
            If m_TabCtrl.TabPages.Count > 1 Then
                m_TabCtrl.SuspendLayout()
                m_TabCtrl.TabPages.Remove(m_TabCtrl.SelectedTab)
                ' A temporary page is added, selected and removed again, and txtName then takes
                ' the caption of whichever page the control selects after that removal.
                TabPage1 = New TabPage()
                m_TabCtrl.Controls.Add(TabPage1)
                TabPage1.Name = "TabPage" & m_TabCtrl.TabCount
                TabPage1.Size = New System.Drawing.Size(192, 74)
                TabPage1.TabIndex = m_TabCtrl.TabCount - 1
                TabPage1.Location = New System.Drawing.Point(4, 22)
                TabPage1.Text = "New Tab"
                m_TabCtrl.SelectedTab = TabPage1
                txtName.Text = "New Tab"
                m_TabCtrl.TabPages.Remove(TabPage1)
                txtName.Text = m_TabCtrl.SelectedTab.Text
                m_TabCtrl.ResumeLayout()
            End If
            RefreshCombo()
        End If
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' Each keystroke renames the selected tab at once, while the combo box is rebuilt only
        ' when the text box is validated.
        m_TabCtrl.SelectedTab.Text = txtName.Text
    End Sub

    Private Sub txtName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.Validated
        RefreshCombo()
    End Sub

    Private Sub btnSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSort.Click
        ' frmSort gets the same TabControl, and after the modal dialog the combo box and text box
        ' are rebuilt from the resulting page order.
        Dim frmTmp As New frmSort(m_TabCtrl)
        frmTmp.ShowDialog()
        frmTmp.Dispose()
        RefreshCombo()
        txtName.Text = m_TabCtrl.SelectedTab.Text
    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Polls the flag that Load cleared, and when other code sets it the window closes on the
        ' next tick.
        If bShutNavWindowDown Then
            Me.Close()
        End If
    End Sub
End Class
