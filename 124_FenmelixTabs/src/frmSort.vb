''' <summary>
''' Lets the user reorder the pages of the TabControl passed to the constructor. Loading lists the
''' TabPage objects themselves, shown by their Text. The up and down buttons move the selected page
''' within the list, and Save empties the control and adds the pages back in list order. Closing
''' without Save leaves the control unchanged.
''' </summary>
Public Class frmSort
    Inherits System.Windows.Forms.Form

    Private m_Tab As TabControl

    Public Sub New(TabC As TabControl)
        MyBase.new()
        InitializeComponent()
        m_Tab = TabC
    End Sub


#Region " Windows Form Designer generated code "


#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim i As Integer

        ' As many pages are removed from the front as the list holds, which is the page count read
        ' at load, so every page is taken out before being re-added in the list's order.
        For i = 0 To ListBox1.Items.Count - 1
            m_Tab.Controls.RemoveAt(0)
        Next

        Dim T As TabPage
        For i = 0 To ListBox1.Items.Count - 1
            T = ListBox1.Items(i)
            m_Tab.Controls.Add(T)
        Next
        Me.Close()
    End Sub

    Private Sub frmSort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer
        ListBox1.DisplayMember = "Text"
        For i = 0 To m_Tab.TabCount - 1
            ListBox1.Items.Add(m_Tab.TabPages(i))
        Next
        ListBox1.SelectedIndex = 0
        btnUp.Enabled = False
        ListBox1.Focus()

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Refresh_Buttons()
    End Sub

    Private Sub Refresh_Buttons()

        ' With three items, index 0 disables Up and index 2 disables Down.
        btnUp.Enabled = (ListBox1.SelectedIndex > 0)
        btnDown.Enabled = (ListBox1.SelectedIndex < ListBox1.Items.Count - 1)

    End Sub


    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim objTemp As Object
        Dim i As Integer
        objTemp = ListBox1.SelectedItem
        i = ListBox1.SelectedIndex
        ' Removing the item and reinserting it at i - 1 moves it one place up, e.g. from index 2
        ' to 1; reselecting it fires SelectedIndexChanged, which refreshes the buttons.
        ListBox1.Items.Remove(objTemp)
        ListBox1.Items.Insert(i - 1, objTemp)
        ListBox1.SelectedIndex = i - 1

    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim objTemp As Object
        Dim i As Integer
        objTemp = ListBox1.SelectedItem
        i = ListBox1.SelectedIndex
        ListBox1.Items.Remove(objTemp)
        ListBox1.Items.Insert(i + 1, objTemp)
        ListBox1.SelectedIndex = i + 1
    End Sub

End Class
