' Lets the user build a list of chosen contacts in lvwIn from a source list in lvwOut, give each
' chosen row a relationship label, and hand the result back as one packed string. The constructor
' takes the current selection as text; Load logs on through the shared Plugin state, fills the
' lists and restores column widths. Move and remove handlers keep m_AlreadyIn in step with lvwIn,
' so rebuilt source lists leave out contacts already chosen. The relationship column is edited
' through cboFloating, which is placed over the clicked cell and writes back on validation. btnOK
' builds ReturnedValue and saves widths, and Closing logs off.
Imports Act.Shared.Collections
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework.Groups
Imports Act.Framework.Companies
Imports Microsoft.Win32
Public Class frmSelectRecords
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Entries are joined by "|" and fields by tabs, and each entry starts with a contact ID.
    ''' Source lists skip any contact whose ID text appears anywhere in this string. Move handlers
    ''' append to it and TakeOutAlreadyIn removes from it.
    ''' </summary>
    Private m_AlreadyIn As String
    ''' <summary>
    ''' Set only by btnOK_Click, so it stays "" when the dialog is cancelled. Each entry holds ID,
    ''' relationship, name and company, separated by tabs, and entries are joined by "|".
    ''' </summary>
    Public ReturnedValue As String = ""
    ''' <summary>
    ''' Load sets this when logon is cancelled or fails, and Activated then closes the form.
    ''' </summary>
    Private bClose As Boolean
    Private lvwColumnSorterOut As ListViewColumnSorter
    Private lvwColumnSorterIn As ListViewColumnSorter
    ''' <summary>
    ''' Index of lvwIn's relationship column, the fourth sub-item. It is also the number of leading
    ''' columns whose widths are summed to find that column's left edge.
    ''' </summary>
    Private cColumnWithCombo As Integer = 3
    ''' <summary>
    ''' Row under the mouse when the editor was last opened. It is Nothing until the first click in
    ''' the relationship column, and the Escape and Validating handlers read it.
    ''' </summary>
    Private lvItem As ListViewItem
    ''' <summary>
    ''' Used as a suffix for registry value names and also passed through CInt, so it must hold an
    ''' integer string.
    ''' </summary>
    Private m_ControlIndex As String
    Private _CurrentLookup As ContactList
    Private RelFile As clsRelationshipFile
    ''' <summary>
    ''' Index of the lvwOut row highlighted by the search box. Handlers that reset its colour wrap
    ''' the access in Try, because the index can be out of range after the list changes.
    ''' </summary>
    Private LastSelected As Integer
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Stores the arguments for Load and attaches the column sorters, so that the Sort calls in
    ''' Load and the column-click handlers use them.
    ''' </summary>
    Public Sub New(ByVal AlreadyIn As String, ByVal ControlIndex As String, ByVal CurrentLookup As ContactList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_AlreadyIn = AlreadyIn
        m_ControlIndex = ControlIndex
        _CurrentLookup = CurrentLookup

        'Add any initialization after the InitializeComponent() call
        lvwColumnSorterOut = New ListViewColumnSorter()
        lvwOut.ListViewItemSorter = lvwColumnSorterOut
        lvwColumnSorterIn = New ListViewColumnSorter()
        lvwIn.ListViewItemSorter = lvwColumnSorterIn
    End Sub

#End Region

    ''' <summary>
    ''' Items are added in ListType order, because cboFrom_SelectedIndexChanged casts the index to
    ''' that enum. An index of -1 leaves lvwOut empty until the user picks a source.
    ''' </summary>
    Private Sub frmSelectRecords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboFrom.Items.Add("Current Lookup")
        cboFrom.Items.Add("All Contacts")
        cboFrom.Items.Add("Groups")
        cboFrom.Items.Add("Companies")
        cboFrom.SelectedIndex = -1

        'Opens DB file
        If Plugin.sDatabasePath = String.Empty Then
            ' On the first run the database path and user come from the host application and the
            ' logon dialog is shown. Later runs reuse the stored path and password.
            Plugin.sCurrentUserName = Plugin.ACTAPP.ActFramework.CurrentUser.UserLogOn
            Plugin.fACTdbFile = New FileInfoExt(Plugin.ACTAPP.PADFileToOpen)
            Plugin.sDatabasePath = Plugin.fACTdbFile.Fullname
            Dim frmLogon As New FormLogon(Plugin.fACTdbFile.CoreFileName, Plugin.sDatabasePath, Plugin.sCurrentUserName)
            If frmLogon.ShowDialog = DialogResult.Cancel Then
                bClose = True
                Exit Sub
            End If
        Else
            ' If logon fails, Load stops, so the relationship list, lvwIn and the saved widths are
            ' not loaded, and the form is closed from Activated through bClose.
            If LogonFM(Plugin.fACTdbFile, Plugin.sDatabasePath, Plugin.sCurrentUserName, Plugin.sPassword) = False Then
                MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                bClose = True
                Exit Sub
            End If
        End If

        ' The relationship names must be loaded before rows can be edited. The rows are then
        ' sorted by the name column once the saved widths are applied.
        PopulateCboFloating()
        PopulatelvwIn(m_AlreadyIn)
        ' CreateSubKey opens the key or creates it. When no width has been saved yet, GetValue
        ' returns the default (95 or 108). With ControlIndex "2", for example, the first name is
        ' "WidthIn12", so each caller keeps its own widths.
        Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")
        lvwIn.Columns(1).Width = CType(Key.GetValue("WidthIn1" & m_ControlIndex, 95), Integer)
        lvwIn.Columns(2).Width = CType(Key.GetValue("WidthIn2" & m_ControlIndex, 108), Integer)
        lvwIn.Columns(3).Width = CType(Key.GetValue("WidthIn3" & m_ControlIndex, 108), Integer)
        lvwOut.Columns(1).Width = CType(Key.GetValue("WidthOut1" & m_ControlIndex, 95), Integer)
        lvwOut.Columns(2).Width = CType(Key.GetValue("WidthOut2" & m_ControlIndex, 108), Integer)
        Key.Close()

        ' Both lists start sorted by column 1, the name, in ascending order. The search box
        ' depends on this order.
        lvwOut.Sorting = SortOrder.Ascending
        lvwColumnSorterOut.SortColumn = 1
        lvwColumnSorterOut.Order = SortOrder.Ascending
        lvwOut.Sort()

        lvwColumnSorterIn.SortColumn = 1
        lvwColumnSorterIn.Order = SortOrder.Ascending
        lvwIn.Sort()

    End Sub

    Private Sub frmSelectRecords_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bClose = True Then Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, whether from OK, Cancel or a failed logon, and logs off whenever a
    ''' session is open.
    ''' </summary>
    Private Sub frmSelectRecords_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Plugin.ACTFM.IsLoggedOn = True Then
            Plugin.ACTFM.LogOff()
        End If
    End Sub

    ''' <summary>
    ''' Each entry's first field is parsed as a GUID and its second field as the relationship. Name
    ''' and company are read fresh from the contact, and any further fields are ignored. For
    ''' example, "id&lt;TAB&gt;Friend&lt;TAB&gt;Ann&lt;TAB&gt;Acme" gives the row [id, current name,
    ''' current company, "Friend"]. The column order ID, name, company, relationship matches
    ''' cColumnWithCombo and btnOK's SubItems(3).
    ''' </summary>
    Public Sub PopulatelvwIn(ByVal AlreadyIn As String)
        Dim i As Integer
        Dim ACTContacts As ContactList
        Dim sName As String
        Dim sCompany As String
        Dim ACTContact As Contact
        If AlreadyIn Is Nothing = False Then
            If Not AlreadyIn = "" Then
                ' One-element ID array, reused for each lookup.
                Dim CIDPRID(0) As Guid
                Dim Infos As String
                Dim DiaryText As String
                Dim sAlreadyIn As String
                Dim Item As ListViewItem
                For Each sAlreadyIn In AlreadyIn.Split(CChar("|"))
                    Dim sSplitted() As String = sAlreadyIn.Split(CChar(vbTab))
                    Try
                        CIDPRID(0) = New Guid(sSplitted(0))
                        Infos = sSplitted(1)
                        ACTContacts = Plugin.ACTFM.Contacts.GetContactsByID(Nothing, CIDPRID)
                        sName = GetName(ACTContacts(0))
                        sCompany = ACTContacts(0).Company
                    Catch ex As Exception
                        ' A malformed entry, a missing second field or a failed contact lookup
                        ' skips only that entry, so later entries are still loaded.
                        Continue For
                    End Try

                    Item = New ListViewItem(sSplitted(0))
                    Item.SubItems.Add(sName)
                    ' Null values become "", so every row has exactly four sub-items, which
                    ' MoveItemOut's RemoveAt(3) and btnOK rely on.
                    If sCompany Is Nothing = False Then
                        Item.SubItems.Add(sCompany)
                    Else
                        Item.SubItems.Add("")
                    End If
                    If Infos Is Nothing = False Then
                        Item.SubItems.Add(Infos)
                    Else
                        Item.SubItems.Add("")
                    End If
                    lvwIn.Items.Add(Item)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the relationship names into the editor combo. Load calls it, and so does btnRelation
    ''' after the relations dialog, so new names show up at once.
    ''' </summary>
    Private Sub PopulateCboFloating()
        Dim sRelation As String
        cboFloating.Items.Clear()
        RelFile = New clsRelationshipFile(CInt(m_ControlIndex))
        Dim sArray() As String = RelFile.Relations
        If sArray Is Nothing = False Then
            cboFloating.Items.AddRange(sArray)
        End If
    End Sub

    ''' <summary>
    ''' Rows hold three columns: ID, name and company. A contact is skipped when InStr, comparing
    ''' text without regard to case, finds its ID anywhere in m_AlreadyIn.
    ''' </summary>
    Private Sub PopulatelvwOutwCurrentLookup()
        Dim i As Integer
        Dim Item As ListViewItem
        lvwOut.Items.Clear()
        Dim ACTContacts As ContactList = _CurrentLookup
        For i = 0 To ACTContacts.Count - 1
            Item = New ListViewItem(ACTContacts(i).ID.ToString)
            Item.SubItems.Add(GetName(ACTContacts(i)))
            Item.SubItems.Add(ACTContacts(i).Company)
            If InStr(m_AlreadyIn, ACTContacts(i).ID.ToString, CompareMethod.Text) = 0 Then
                lvwOut.Items.Add(Item)
            End If
        Next
        Call Refresh_buttons()
    End Sub

    ''' <summary>
    ''' Same filter and row layout as the current-lookup version, but over every contact in the
    ''' database.
    ''' </summary>
    Private Sub PopulatelvwOutwAll()
        Dim i As Integer
        Dim Item As ListViewItem
        lvwOut.Items.Clear()
        Dim ACTContacts As ContactList = Plugin.ACTFM.Contacts.GetContacts(Nothing)
        For i = 0 To ACTContacts.Count - 1
            Item = New ListViewItem(ACTContacts(i).ID.ToString)
            Item.SubItems.Add(GetName(ACTContacts(i)))
            Item.SubItems.Add(ACTContacts(i).Company)
            If InStr(m_AlreadyIn, ACTContacts(i).ID.ToString, CompareMethod.Text) = 0 Then
                lvwOut.Items.Add(Item)
            End If
        Next
        Call Refresh_buttons()
    End Sub

    ''' <summary>
    ''' cboList.Tag, set by Populate_cboList, decides whether SelectedItem is a group or a company.
    ''' Any other Tag loads all contacts and resets cboFrom to its first entry.
    ''' </summary>
    Private Sub PopulatelvwOutFromList()
        Dim ACTContacts As ContactList
        Dim i As Integer
        Dim Item As ListViewItem
        Select Case cboList.Tag
            Case "Groups"
                Dim oGroup As Group = CType(cboList.SelectedItem, Group)
                ACTContacts = oGroup.GetContacts(Nothing)
            Case "Companies"
                Dim oCompany As Company = CType(cboList.SelectedItem, Company)
                ACTContacts = oCompany.GetContacts(Nothing)
            Case Else
                ACTContacts = Plugin.ACTFM.Contacts.GetContacts(Nothing)
                cboFrom.SelectedIndex = 0
        End Select

        ' Same filter against m_AlreadyIn as the other populate methods.
        lvwOut.Items.Clear()
        For i = 0 To ACTContacts.Count - 1
            Item = New ListViewItem(ACTContacts(i).ID.ToString)
            Item.SubItems.Add(GetName(ACTContacts(i)))
            Item.SubItems.Add(ACTContacts(i).Company)
            If InStr(m_AlreadyIn, ACTContacts(i).ID.ToString, CompareMethod.Text) = 0 Then
                lvwOut.Items.Add(Item)
            End If
        Next
        Call Refresh_buttons()
    End Sub

    ''' <summary>
    ''' The values 0 to 3 match the order of cboFrom's items.
    ''' </summary>
    Private Enum ListType
        CurrentLookup
        AllContacts
        Groups
        Companies
    End Enum

    ''' <summary>
    ''' Tag and ValueMember are set inside the loop, so they change only when at least one group or
    ''' company is added.
    ''' </summary>
    Private Sub Populate_cboList(ByVal TypeOfList As ListType)
        cboList.Items.Clear()
        Select Case TypeOfList
            Case ListType.Groups
                Dim ACTGroups As GroupList = Plugin.ACTFM.Groups.GetGroups(Nothing)
                Dim i As Integer
                For i = 0 To ACTGroups.Count - 1
                    cboList.ValueMember = "Name"
                    cboList.Tag = "Groups"
                    cboList.Items.Add(ACTGroups(i))
                Next
            Case ListType.Companies
                Dim ACTCompanies As CompanyList = Plugin.ACTFM.Companies.GetCompanies(Nothing)
                Dim i As Integer
                For i = 0 To ACTCompanies.Count - 1
                    cboList.ValueMember = "Name"
                    cboList.Tag = "Companies"
                    cboList.Items.Add(ACTCompanies(i))
                Next
        End Select
        Call Refresh_buttons()
    End Sub

    ''' <summary>
    ''' Rows are written in lvwIn's current sort order. The fields are reordered to ID,
    ''' relationship, name, company: the row [id, Ann, Acme, Friend] becomes
    ''' "id&lt;TAB&gt;Friend&lt;TAB&gt;Ann&lt;TAB&gt;Acme". Widths are saved under the same names
    ''' that Load reads.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Cursor = Cursors.WaitCursor
        Dim i As Integer
        For i = 0 To lvwIn.Items.Count - 1
            ' The first entry gets no "|" separator.
            If ReturnedValue = "" Then
                ReturnedValue = lvwIn.Items(i).Text & vbTab & lvwIn.Items(i).SubItems(3).Text & vbTab & lvwIn.Items(i).SubItems(1).Text & vbTab & lvwIn.Items(i).SubItems(2).Text
            Else
                ReturnedValue = ReturnedValue & "|" & lvwIn.Items(i).Text & vbTab & lvwIn.Items(i).SubItems(3).Text & vbTab & lvwIn.Items(i).SubItems(1).Text & vbTab & lvwIn.Items(i).SubItems(2).Text
            End If
        Next i
        Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")
        Key.SetValue("WidthOut1" & m_ControlIndex, lvwOut.Columns(1).Width)
        Key.SetValue("WidthOut2" & m_ControlIndex, lvwOut.Columns(2).Width)
        Key.SetValue("WidthIn1" & m_ControlIndex, lvwIn.Columns(1).Width)
        Key.SetValue("WidthIn2" & m_ControlIndex, lvwIn.Columns(2).Width)
        Key.SetValue("WidthIn3" & m_ControlIndex, lvwIn.Columns(3).Width)
        Key.Close()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' ReturnedValue is left unset, and the Closing handler still logs off.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Cursor = Cursors.WaitCursor
        Me.Close()
    End Sub

    ''' <summary>
    ''' For Groups and Companies, lvwOut is filled indirectly: selecting cboList item 0 raises
    ''' cboList_SelectedIndexChanged, which calls PopulatelvwOutFromList. The search box is cleared
    ''' and enabled only when there are rows to search.
    ''' </summary>
    Private Sub cboFrom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFrom.SelectedIndexChanged
        Select Case CType(cboFrom.SelectedIndex, ListType)
            Case ListType.CurrentLookup
                cboList.Enabled = False
                cboList.Items.Clear()
                PopulatelvwOutwCurrentLookup()
            Case ListType.AllContacts
                cboList.Enabled = False
                cboList.Items.Clear()
                PopulatelvwOutwAll()
            Case ListType.Groups, ListType.Companies
                cboList.Enabled = True
                Populate_cboList(CType(cboFrom.SelectedIndex, ListType))
        End Select
        If cboList.Items.Count > 0 Then
            cboList.SelectedIndex = 0
        End If
        txtLookFor.Text = Nothing
        txtLookFor.Enabled = lvwOut.Items.Count > 0
    End Sub

    Private Sub cboList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboList.SelectedIndexChanged
        PopulatelvwOutFromList()
    End Sub

#Region " ListView In And Out Functions "
    ''' <summary>
    ''' Clicking a new column sorts it ascending, and clicking the same column again flips the
    ''' order. The search highlight and text are cleared because the search relies on the current
    ''' sort order.
    ''' </summary>
    Private Sub lvwOut_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwOut.ColumnClick
        If Not e.Column = lvwColumnSorterOut.SortColumn Then
            lvwColumnSorterOut.SortColumn = e.Column
            lvwColumnSorterOut.Order = SortOrder.Ascending
        Else
            If lvwColumnSorterOut.Order = SortOrder.Ascending Then
                lvwColumnSorterOut.Order = SortOrder.Descending
            Else
                lvwColumnSorterOut.Order = SortOrder.Ascending
            End If
        End If
        Try
            lvwOut.Items(LastSelected).BackColor = SystemColors.Window
        Catch
        End Try
        lvwOut.Sort()
        lvwOut.SelectedItems.Clear()
        txtLookFor.Text = Nothing
    End Sub

    Private Sub lvwIn_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwIn.ColumnClick
        ' The editor is hidden because re-sorting moves rows out from under it.
        If cboFloating.Visible = True Then
            cboFloating.Visible = False
        End If
        If Not e.Column = lvwColumnSorterIn.SortColumn Then
            lvwColumnSorterIn.SortColumn = e.Column
            lvwColumnSorterIn.Order = SortOrder.Ascending
        Else
            If lvwColumnSorterIn.Order = SortOrder.Ascending Then
                lvwColumnSorterIn.Order = SortOrder.Descending
            Else
                lvwColumnSorterIn.Order = SortOrder.Ascending
            End If
        End If
        lvwIn.Sort()
    End Sub

    Private Sub btnRelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRelation.Click
        Dim frmRelations As New frmRelations(m_ControlIndex)
        frmRelations.ShowDialog()
        ' Reloads the names in case the dialog changed them.
        PopulateCboFloating()
    End Sub

    ''' <summary>
    ''' Clearing lvwIn's selection keeps only one list selected, so the move and remove buttons
    ''' reflect the list just clicked.
    ''' </summary>
    Private Sub lvwOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwOut.Click
        lvwIn.SelectedItems.Clear()
        Try
            lvwOut.Items(LastSelected).BackColor = SystemColors.Window
        Catch
        End Try
        Call Refresh_buttons()
    End Sub

    ''' <summary>
    ''' The loop count is fixed at the start, and each pass uses SelectedItems(0), because
    ''' MoveItemIn removes that item from lvwOut and shrinks the selection. Appended entries have an
    ''' empty relationship field (two tabs in a row). Passing True means only the last moved row
    ''' stays selected in lvwIn.
    ''' </summary>
    Private Sub btnMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMove.Click
        Dim i As Integer
        If Not lvwOut.SelectedItems.Count = 0 Then
            For i = 0 To lvwOut.SelectedItems.Count - 1
                lvwOut.SelectedItems(0).BackColor = SystemColors.Window
                If m_AlreadyIn = "" Then
                    m_AlreadyIn = lvwOut.SelectedItems(0).Text & vbTab & vbTab & lvwOut.SelectedItems(0).SubItems(1).Text & vbTab & lvwOut.SelectedItems(0).SubItems(2).Text
                Else
                    m_AlreadyIn = m_AlreadyIn & "|" & lvwOut.SelectedItems(0).Text & vbTab & vbTab & lvwOut.SelectedItems(0).SubItems(1).Text & vbTab & lvwOut.SelectedItems(0).SubItems(2).Text
                End If
                MoveItemIn(lvwOut.SelectedItems(0), True)
            Next
        End If
        Call Refresh_buttons()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim i As Integer
        lvwOut.SuspendLayout()
        If Not lvwIn.SelectedItems.Count = 0 Then
            For i = 0 To lvwIn.SelectedItems.Count - 1
                ' TakeOutAlreadyIn must run before MoveItemOut, while SelectedItems(0) still
                ' refers to this row.
                m_AlreadyIn = TakeOutAlreadyIn(lvwIn.SelectedItems(0).Text)
                MoveItemOut(lvwIn.SelectedItems(0), True)
            Next
        End If
        ' For All Contacts, Groups and Companies, lvwOut is rebuilt from the chosen source.
        ' Otherwise, the moved-back rows are kept as they are.
        If cboFrom.SelectedIndex = 1 Then
            PopulatelvwOutwAll()
        ElseIf cboFrom.SelectedIndex > 1 Then
            PopulatelvwOutFromList()
        End If
        lvwOut.ResumeLayout()
        Call Refresh_buttons()
        lvwOut.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds m_AlreadyIn without every entry that contains CID, ignoring case. For example,
    ''' "a&lt;TAB&gt;&lt;TAB&gt;Ann&lt;TAB&gt;X|b&lt;TAB&gt;&lt;TAB&gt;Bob&lt;TAB&gt;Y" with CID "b"
    ''' becomes "a&lt;TAB&gt;&lt;TAB&gt;Ann&lt;TAB&gt;X". When no entry is left, the result is
    ''' Nothing, which VB's = treats as equal to "" in the move handlers.
    ''' </summary>
    Private Function TakeOutAlreadyIn(ByVal CID As String) As String
        Dim sAlreadyIn() As String
        Dim sItem As String
        For Each sItem In m_AlreadyIn.Split(CChar("|"))
            If InStr(sItem, CID, CompareMethod.Text) = 0 Then
                If TakeOutAlreadyIn Is Nothing Then
                    TakeOutAlreadyIn = sItem
                Else
                    TakeOutAlreadyIn = TakeOutAlreadyIn & "|" & sItem
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Always moves item 0, since each move shrinks lvwIn. Passing False keeps all the moved rows
    ''' selected in lvwOut. m_AlreadyIn is then emptied in one step instead of entry by entry.
    ''' </summary>
    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        Dim i As Integer
        lvwOut.SuspendLayout()
        lvwIn.SuspendLayout()
        For i = 0 To lvwIn.Items.Count - 1
            MoveItemOut(lvwIn.Items(0), False)
        Next
        m_AlreadyIn = ""
        If cboFrom.SelectedIndex = 1 Then
            PopulatelvwOutwAll()
        ElseIf cboFrom.SelectedIndex > 1 Then
            PopulatelvwOutFromList()
        End If
        lvwIn.ResumeLayout()
        lvwOut.ResumeLayout()
        Call Refresh_buttons()
        lvwOut.Focus()
    End Sub

    ''' <summary>
    ''' Every row is appended to m_AlreadyIn and moved, always taking item 0 as the list shrinks.
    ''' Passing False leaves every moved row selected in lvwIn.
    ''' </summary>
    Private Sub btnMoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveAll.Click
        Dim i As Integer
        lvwOut.SuspendLayout()
        lvwIn.SuspendLayout()
        If lvwOut.Items.Count > 0 Then
            For i = 0 To lvwOut.Items.Count - 1
                If m_AlreadyIn = "" Then
                    m_AlreadyIn = lvwOut.Items(0).Text & vbTab & vbTab & lvwOut.Items(0).SubItems(1).Text & vbTab & lvwOut.Items(0).SubItems(2).Text
                Else
                    m_AlreadyIn = m_AlreadyIn & "|" & lvwOut.Items(0).Text & vbTab & vbTab & lvwOut.Items(0).SubItems(1).Text & vbTab & lvwOut.Items(0).SubItems(2).Text
                End If
                MoveItemIn(lvwOut.Items(0), False)
            Next
        End If
        lvwIn.ResumeLayout()
        lvwOut.ResumeLayout()
        Call Refresh_buttons()
    End Sub

    ''' <summary>
    ''' Clones the row and adds an empty relationship sub-item, so the copy has the four columns
    ''' that lvwIn expects. Items.Add returns the inserted item, which is then selected and scrolled
    ''' into view.
    ''' </summary>
    Private Sub MoveItemIn(ByVal Item As ListViewItem, ByVal Clear As Boolean)
        Dim NewItem As ListViewItem
        NewItem = CType(Item.Clone, ListViewItem)
        NewItem.SubItems.Add("")
        NewItem = lvwIn.Items.Add(NewItem)
        If Clear = True Then
            lvwIn.SelectedItems.Clear()
        End If
        lvwOut.Items.Remove(Item)
        NewItem.Selected = True
        NewItem.EnsureVisible()
        lvwIn.Focus()
    End Sub

    ''' <summary>
    ''' Removes the relationship sub-item, so a label typed for a contact is lost if the contact is
    ''' moved back out.
    ''' </summary>
    Private Sub MoveItemOut(ByVal Item As ListViewItem, ByVal Clear As Boolean)
        Dim NewItem As ListViewItem
        NewItem = CType(Item.Clone, ListViewItem)
        NewItem.SubItems.RemoveAt(3)
        NewItem = lvwOut.Items.Add(NewItem)
        If Clear = True Then
            lvwOut.SelectedItems.Clear()
        End If
        lvwIn.Items.Remove(Item)
        NewItem.Selected = True
        NewItem.EnsureVisible()
        lvwOut.Focus()
    End Sub

    ''' <summary>
    ''' Escape puts the row's stored text back into the combo, so the later Validating write
    ''' restores the old value. Enter keeps the typed text, and Validating commits it. Both keys
    ''' only hide the editor.
    ''' </summary>
    Private Sub cboFloating_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFloating.KeyPress
        Select Case e.KeyChar
            Case Chr(Keys.Escape)
                cboFloating.Text = lvItem.SubItems(cColumnWithCombo).Text
                cboFloating.Visible = False
            Case Chr(Keys.Enter)
                cboFloating.Visible = False
        End Select
    End Sub

    Private Sub cboFloating_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboFloating.Validating
        ' This is the only place where an edited relationship is written into the row. Under Mono the
        ' hidden editor is validated too when the form closes, before any row was edited.
        If lvItem Is Nothing Then Exit Sub
        lvItem.SubItems(cColumnWithCombo).Text = cboFloating.Text
    End Sub

    ''' <summary>
    ''' Sums the widths of the columns before the relationship column to find its left edge. With
    ''' widths 60, 95 and 108, for example, the edge is at 263, and a mouse-up at x=270 on a row
    ''' opens the editor there.
    ''' </summary>
    Private Sub lvwIn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwIn.MouseUp
        Dim Rct As Rectangle
        Dim i As Integer
        Dim iCumuledColumnWidth As Integer
        For i = 0 To cColumnWithCombo - 1
            iCumuledColumnWidth = iCumuledColumnWidth + lvwIn.Columns(i).Width
        Next
        If e.X >= iCumuledColumnWidth Then
            lvItem = lvwIn.GetItemAt(e.X, e.Y)
            If Not lvItem Is Nothing Then
                Dim lRct As Rectangle = lvItem.Bounds
                ' The cell rectangle is in lvwIn's client coordinates. It has the row's Y and
                ' height and the relationship column's width.
                Dim lRct2 As New Rectangle(iCumuledColumnWidth, lRct.Y, lvwIn.Columns(cColumnWithCombo).Width, lRct.Height)
                With lRct2
                    If (.Left + lvwIn.Columns(cColumnWithCombo).Width) < 0 Then
                        'not visible, return
                        Exit Sub
                    End If
                    'clip left
                    If (.Left < 0) Then
                        'only clip to width of column at most
                        If (.Left + lvwIn.Columns(cColumnWithCombo).Width > lvwIn.Width) Then
                            .Width = lvwIn.Width
                            .X = 0
                        Else
                            .Width = lvwIn.Columns(cColumnWithCombo).Width + .Left
                            .X = iCumuledColumnWidth
                        End If
                        'clip right
                    ElseIf (iCumuledColumnWidth + lvwIn.Columns(cColumnWithCombo).Width > lvwIn.Width) Then
                        ' This reduces to lvwIn.Width minus the column's left edge. With a list
                        ' 400 wide and an edge at 263, for example, the editor is 137 wide.
                        .Width = lvwIn.Columns(cColumnWithCombo).Width + (lvwIn.Width - iCumuledColumnWidth - lvwIn.Columns(cColumnWithCombo).Width)
                    Else
                        'don't clip
                    End If
                    ' Shifts the rectangle into form coordinates by adding lvwIn's position, with
                    ' small insets so the combo sits inside the cell borders.
                    .Y = .Y + (lvwIn.Top + 3)
                    .X = .X + lvwIn.Left + 5
                    .Width = .Width - 4
                    .Height = .Height - 3
                    cboFloating.Bounds = lRct2
                    ' The fallback to "" covers a row without a relationship sub-item.
                    Try
                        cboFloating.Text = lvItem.SubItems(cColumnWithCombo).Text
                        cboFloating.Text = Trim$(cboFloating.Text)
                    Catch ex As Exception
                        cboFloating.Text = ""
                    End Try
                    cboFloating.Visible = True
                    cboFloating.BringToFront()
                    ' Focusing the combo means that leaving it later raises Leave, which hides it,
                    ' and Validating, which writes the text back.
                    cboFloating.Focus()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides any open editor and clears lvwOut's selection, so the buttons reflect lvwIn alone.
    ''' </summary>
    Private Sub lvwIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwIn.Click
        cboFloating.Visible = False
        lvwOut.SelectedItems.Clear()
        Call Refresh_buttons()
    End Sub

    Private Sub cboFloating_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloating.Leave
        cboFloating.Visible = False
    End Sub

    ''' <summary>
    ''' Move and remove need a selection, while move-all and remove-all need only rows in the list.
    ''' </summary>
    Private Sub Refresh_buttons()
        btnMove.Enabled = lvwOut.SelectedItems.Count > 0
        btnMoveAll.Enabled = lvwOut.Items.Count > 0
        btnRemove.Enabled = lvwIn.SelectedItems.Count > 0
        btnRemoveAll.Enabled = lvwIn.Items.Count > 0
    End Sub

    ''' <summary>
    ''' Prefix search on lvwOut's current sort column, comparing upper-cased text. It relies on the
    ''' sort order: an ascending scan stops at the first prefix greater than the typed text, and a
    ''' descending scan at the first smaller one. With the names Adams, Baker and Brown, for
    ''' example, typing "br" skips "AD" and "BA" and matches row 2. An empty box has length 0, so
    ''' the first row matches.
    ''' </summary>
    Private Sub txtLookFor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLookFor.TextChanged
        Dim i As Integer
        Dim lenstring As Integer = txtLookFor.Text.Length
        Dim loc As Integer = -1
        Dim TempString As String
        If lvwOut.Items.Count = 0 Then Exit Sub
        If txtLookFor.Text Is Nothing = True Then
            lvwOut.EnsureVisible(0)
        Else
            If lvwColumnSorterOut.Order = SortOrder.Ascending Then
                For i = 0 To lvwOut.Items.Count - 1
                    ' Mid takes at most lenstring characters, so shorter cells are compared whole.
                    TempString = Mid(lvwOut.Items(i).SubItems(lvwColumnSorterOut.SortColumn).Text, 1, lenstring)
                    If UCase(TempString) = UCase(txtLookFor.Text) Then
                        loc = i
                        Exit For
                    ElseIf UCase(TempString) > UCase(txtLookFor.Text) Then
                        Exit For
                    End If
                Next
            Else
                For i = 0 To lvwOut.Items.Count - 1
                    TempString = Mid(lvwOut.Items(i).SubItems(lvwColumnSorterOut.SortColumn).Text, 1, lenstring)
                    If UCase(TempString) = UCase(txtLookFor.Text) Then
                        loc = i
                        Exit For
                    ElseIf UCase(TempString) < UCase(txtLookFor.Text) Then
                        Exit For
                    End If
                Next
            End If
            If Not loc = -1 Then
                Try
                    ' Un-highlights the previous match, and Try absorbs a stale index.
                    lvwOut.Items(LastSelected).BackColor = SystemColors.Window
                    lvwOut.Items(LastSelected).Selected = False
                Catch
                End Try
                Try
                    ' Scrolling to the last row first means the scroll back up leaves the match
                    ' near the top of the view.
                    lvwOut.EnsureVisible(lvwOut.Items.Count - 1)
                    lvwOut.Items(loc).Selected = True
                    lvwOut.EnsureVisible(loc)
                    ' The Control colour marks the match, and LastSelected lets other handlers
                    ' reset it. Move is enabled because a row is now selected.
                    lvwOut.Items(loc).BackColor = SystemColors.Control
                    LastSelected = loc
                    btnMove.Enabled = True
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
#End Region

End Class
