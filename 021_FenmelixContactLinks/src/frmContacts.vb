' Shows contacts from a delimited string in a sortable list and returns the first-column text of
' the ones the user picks. The constructor stores the raw string and a control index and attaches
' the column sorter. Load restores layout and sort settings from the current user's registry,
' fills the list through PopulateListview and sorts it. Go, or a double-click, fills
' ReturnedValueGo and closes with OK. Closed writes widths, bounds and sort state back so the next
' Load reproduces them. Window and sort values are suffixed with the control index, but column
' widths are shared.
Imports System.Reflection.Assembly
Imports Microsoft.Win32
Imports Act.UI
Imports Act.UI.Core

Partial Public Class frmContacts

    Public Sub New(ByVal AlreadyIn As String, ByVal ControlIndex As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The contact data is only kept here and is parsed later, in Load.
        m_AlreadyIn = AlreadyIn
        ' The sorter must be attached before Load calls Sort, and ColumnClick and Closed also read
        ' it.
        lvwColumnSorter = New ListViewColumnSorter
        Me.lvwContacts.ListViewItemSorter = lvwColumnSorter
        ' Used as a suffix on registry value names, so each index keeps its own window position
        ' and sort.
        m_ControlIndex = ControlIndex

    End Sub

    Private lvItem As ListViewItem
    Public cColumnWithCombo As Integer = 1
    Private m_AlreadyIn As String
    Private m_ControlIndex As String
    Private lvwColumnSorter As ListViewColumnSorter
    Private bClose As Boolean
    ''' <summary>
    ''' Comma-joined first-column text of the selected items; it is set only by Go and stays Nothing
    ''' after Cancel.
    ''' </summary>
    Public ReturnedValueGo As String


    Private Sub frmContacts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iCounter As Integer

        Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")

        'masyvo paemimas
        For iCounter = 1 To lvwContacts.Columns.Count - 1
            ' Starts at column 1, so column 0 keeps its designer width even though Closed also
            ' saves it; a missing value gives 100 pixels.
            lvwContacts.Columns.Item(iCounter).Width = CInt(Key.GetValue("ContactColumn" & CStr(iCounter), 100))
        Next iCounter

        Me.Left = CInt(Key.GetValue("ContactWinLeft" & m_ControlIndex, 100))
        Me.Top = CInt(Key.GetValue("ContactWinTop" & m_ControlIndex, 100))
        Me.Width = CInt(Key.GetValue("ContactWinWidth" & m_ControlIndex, 384))
        Me.Height = CInt(Key.GetValue("ContactWinHeight" & m_ControlIndex, 312))

        PopulateListview(m_AlreadyIn, lvwContacts)

        lvwColumnSorter.SortColumn = CInt(Key.GetValue("ContactSortColumn" & m_ControlIndex, 0))
        ' Closed stores the order as an Integer, which is cast back to SortOrder here; with no
        ' stored value it falls back to Ascending.
        lvwColumnSorter.Order = CType(Key.GetValue("ContactSortOrder" & m_ControlIndex, SortOrder.Ascending), System.Windows.Forms.SortOrder)
        Key.Close()
        lvwContacts.Sort()

        lvwContacts.Sort()

        ' Selecting the first sorted row lets Go work at once without a click.
        If lvwContacts.Items.Count > 0 Then
            lvwContacts.Items.Item(0).Selected = True
            lvwContacts.Focus()
        End If

    End Sub


    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Dim iCounter As Integer

        If lvwContacts.SelectedItems.Count = 0 Then
            MessageBox.Show("No contact selected!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Two selected items with first columns A and B give "A,B".
        For iCounter = 0 To lvwContacts.SelectedItems.Count - 1
            If ReturnedValueGo = "" Or ReturnedValueGo Is Nothing Then
                ReturnedValueGo = lvwContacts.SelectedItems.Item(iCounter).Text
            Else
                ReturnedValueGo = ReturnedValueGo & "," & lvwContacts.SelectedItems.Item(iCounter).Text
            End If
        Next iCounter

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub lvwContacts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwContacts.DoubleClick
        ' Passes Nothing for both arguments; btnGo_Click uses neither.
        btnGo_Click(Nothing, Nothing)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' No DialogResult is set, so the caller gets Cancel and ReturnedValueGo stays empty.
        Me.Close()
    End Sub

    Private Sub lvwContacts_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwContacts.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = SortOrder.Ascending Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        lvwContacts.Sort()

    End Sub

    Private Sub frmContacts_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Dim icounter As Integer

        Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")

        'masyvo issaugojimas
        For icounter = 0 To lvwContacts.Columns.Count - 1
            ' Widths are saved under the same value names for every control index.
            Key.SetValue("ContactColumn" & CStr(icounter), lvwContacts.Columns.Item(icounter).Width)
        Next icounter

        Key.SetValue("ContactWinLeft" & m_ControlIndex, Me.Left)
        Key.SetValue("ContactWinTop" & m_ControlIndex, Me.Top)
        Key.SetValue("ContactWinWidth" & m_ControlIndex, Me.Width)
        Key.SetValue("ContactWinHeight" & m_ControlIndex, Me.Height)

        ' Saved as an Integer so Load can cast it back to SortOrder.
        Key.SetValue("ContactSortOrder" & m_ControlIndex, CInt(lvwColumnSorter.Order))
        Key.SetValue("ContactSortColumn" & m_ControlIndex, lvwColumnSorter.SortColumn)
        Key.Close()
    End Sub

    Private Sub PopulateListview(ByVal AlreadyIn As String, ByVal lvw As System.Windows.Forms.ListView)
        Dim ContactCodeId As String
        If Not AlreadyIn Is Nothing AndAlso AlreadyIn <> "" Then
            Dim s As String
            Dim Company As String
            Dim Relationship As String
            Dim Contact As String
            ' Records are split on "|" and fields on tab; for example "A<tab>B<tab>C<tab>D"
            ' becomes item A with subitems B, C and D, in column order. Fields after the fourth
            ' are ignored.
            For Each s In AlreadyIn.Split("|"c)
                Dim sArray() As String
                sArray = s.Split(vbTab.ToCharArray())
                ' A record with fewer than four fields raises here and is skipped, so later
                ' records are still listed.
                Try
                    ContactCodeId = sArray(0)
                    Company = sArray(1)
                    Relationship = sArray(2)
                    Contact = sArray(3)
                Catch ex As Exception
                    Continue For
                End Try
                Dim lvwItem As New System.Windows.Forms.ListViewItem(ContactCodeId)
                ' An empty string is added in place of a missing value so that every row has the
                ' same subitem count.
                If Not Company Is Nothing Then
                    lvwItem.SubItems.Add(Company)
                Else
                    lvwItem.SubItems.Add("")
                End If
                If Not Relationship Is Nothing Then
                    lvwItem.SubItems.Add(Relationship)
                Else
                    lvwItem.SubItems.Add("")
                End If

                If Not Contact Is Nothing Then
                    lvwItem.SubItems.Add(Contact)
                Else
                    lvwItem.SubItems.Add("")
                End If

                lvw.Items.Add(lvwItem)
            Next
        End If
    End Sub
End Class
