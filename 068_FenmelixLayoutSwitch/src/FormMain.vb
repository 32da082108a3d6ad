' Maps each value of a chosen drop-down field to a layout of the host application, and switches
' the current layout whenever the current contact, company or group changes. Initialize_App finds
' the ini file through the registry, loads the three layout arrays and hooks the current-record
' events. Choosing a view in cboView and a reference field in CboACTFields fills the list view,
' one row per pick-list value. Each pick in the floating combo box is written to the ini section
' named after the view and the field, for example "Contacts-" followed by the field name. The
' Update_*Layout methods read that same section to pick the layout for the current record, and
' fall back to its DefaultLayout key. Timer1 retries them while the reference field can't be read.
' Pending edits are tracked by bChanged and confirmed through AskIfUpdate, whose Yes answer calls
' IniFile.Update.
Imports Microsoft.Win32

Public Class FormMain

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' On the first show, this runs the full initialization. Once bFromTray has been set by a
    ''' restore from the tray, the ini file, layout arrays and event handlers are already in place,
    ''' so only the current view's settings are reloaded by calling the view handler directly.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If bFromTray = False Then
            Call Initialize_App()
        Else
            Call cboView_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

#Region " Declarations "

    ''' <summary>
    ''' This is the index of the list view column edited through cboFloating. Populate_lvw builds
    ''' rows as value in column 0 and layout in column 1. cboFloating_SelectedIndexChanged reads
    ''' SubItems(1) as the layout, so this must stay 1 for the ini write to match what is shown.
    ''' </summary>
    Public cColumnWithCombo As Integer = 1

    ''' <summary>
    ''' This is the row hit by the last MouseUp in the edit column. The combo handlers write into
    ''' it, so it is only valid after a click has landed on a row.
    ''' </summary>
    Private lvItem As ListViewItem
    ' The row's layout when the combo opened, put back by Escape.
    Private origText As String
    Private colHeader As ColumnHeader

    ''' <summary>
    ''' This is set by every layout pick and cleared by AskIfUpdate. Only a True value makes the
    ''' save prompt appear when OnlyIfChanges is True; changing the reference field alone does not
    ''' set it.
    ''' </summary>
    Private bChanged As Boolean = False

    ''' <summary>
    ''' This holds the reference field picked in CboACTFields. The section for its mappings is
    ''' cboView.Text &amp; "-" &amp; this name, so "Companies" with a field named X gives
    ''' "Companies-X".
    ''' </summary>
    Private sRefFieldName As String
    ''' <summary>
    ''' These are loaded once in Initialize_App. They serve both to fill the layout combos (by
    ''' ToString) and to find the LayoutFileInfo whose layoutName matches a stored name, so the two
    ''' texts must agree for a switch to happen.
    ''' </summary>
    Private ContactLayouts As Act.UI.LayoutDesigner.LayoutFileInfo()
    Private CompanyLayouts As Act.UI.LayoutDesigner.LayoutFileInfo()
    Private GroupLayouts As Act.UI.LayoutDesigner.LayoutFileInfo()

    ''' <summary>
    ''' This is set once the form is reopened from the tray icon, so Load skips re-initialization.
    ''' </summary>
    Private bFromTray As Boolean
    ''' <summary>
    ''' These are the reference field names per view as they stood at startup or at the last save.
    ''' AskIfUpdate compares the newly saved field with them, to drop the section that belonged to a
    ''' replaced field.
    ''' </summary>
    Private sOriginalCompanyRefField As String
    Private sOriginalContactRefField As String
    Private sOriginalGroupRefField As String

    ''' <summary>
    ''' This counts Timer1 retries. Timer1_Tick raises it after each retried call. Above 3, the
    ''' Update methods show an error instead of rescheduling. It goes back to 0 only at the end of
    ''' Update_GroupLayout.
    ''' </summary>
    Private iTry As Integer

#End Region

#Region " Procedures "

    Public Sub Initialize_App()
        Try
            ' The database file name without its extension keys everything per database. A
            ' database path ending in Sales.pdb gives sDBName "Sales", and the default ini path
            ' cAppPath & "\Sales.ini".
            Dim sFile As New IO.FileInfo(ACTAPP.ActFramework.ActDatabase.DatabasePath)
            sDBName = sFile.Name.Replace(sFile.Extension, "")
            ' CreateSubKey opens the key or creates it, so a first run without any registry entry
            ' still gets the default path from GetValue.
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\IniFile")
            IniFile = New IniReader(Key.GetValue(sDBName, cAppPath & "\" & sDBName & ".ini"), True)
            ' A failed load only warns. The rest of the setup still runs against the unloaded
            ' IniFile.
            If Not IniFile.isLoaded Then
                MessageBox.Show("Unable to load or create the ini file!", cAppName, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            'Get all layouts
            Try
                ' Each of the three layout lists is required, because Populate_cboWithLayouts and
                ' every Update method loop over these arrays. Any failure closes the form and
                ' stops initialization.
                ContactLayouts = ACTAPP.UILayoutDesignerManager.GetAvailableLayouts(Act.UI.LayoutDesigner.LayoutType.Contact)
            Catch Ex As Exception
                MessageBox.Show("Unable to retrieve the list of available contact layouts.", cAppName, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Exit Sub
            End Try
            Try
                CompanyLayouts = ACTAPP.UILayoutDesignerManager.GetAvailableLayouts(Act.UI.LayoutDesigner.LayoutType.Company)
            Catch Ex As Exception
                MessageBox.Show("Unable to retrieve the list of available company layouts.", cAppName, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Exit Sub
            End Try
            Try
                GroupLayouts = ACTAPP.UILayoutDesignerManager.GetAvailableLayouts(Act.UI.LayoutDesigner.LayoutType.Group)
            Catch Ex As Exception
                MessageBox.Show("Unable to retrieve the list of available group layouts.", cAppName, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Exit Sub
            End Try

            cboView.Items.Add("Contacts")
            cboView.Items.Add("Groups")
            cboView.Items.Add("Companies")
            ' Setting the index raises cboView_SelectedIndexChanged, which reads the ini file and
            ' the layout arrays. It therefore has to come after both are loaded.
            cboView.SelectedIndex = 0
            ntfTray.Icon = Me.Icon
            ntfTray.Visible = False

            sOriginalCompanyRefField = IniFile.GetKeyValue("ReferenceFields", "Companies")
            sOriginalContactRefField = IniFile.GetKeyValue("ReferenceFields", "Contacts")
            ' For two particular registered user names, a stored contact field of HOME_COUNTRYNAME
            ' is remembered as CATEGORY instead. A later Contacts save then compares against
            ' CATEGORY, so it is the "Contacts-TBL_CONTACT.CATEGORY" section that gets deleted
            ' when the saved field differs.
            If LCase(ExpReg.Username) = "assistant" OrElse LCase(ExpReg.Username) = "jsmith" Then
                If sOriginalContactRefField = "TBL_CONTACT.HOME_COUNTRYNAME" Then
                    sOriginalContactRefField = "TBL_CONTACT.CATEGORY"
                End If
            End If
            sOriginalGroupRefField = IniFile.GetKeyValue("ReferenceFields", "Groups")

            Try
                ' These handlers are removed again in FormMain_Closed. If hooking fails, only a
                ' warning appears: editing still works, but no layout switches follow record
                ' changes.
                AddHandler ACTAPP.CurrentContactChanged, AddressOf ACTAPP_ContactChanged
                AddHandler ACTAPP.CurrentCompanyChanged, AddressOf ACTAPP_CompanyChanged
                AddHandler ACTAPP.CurrentGroupChanged, AddressOf ACTAPP_GroupChanged

            Catch ex As Exception
                MessageBox.Show("Unable to connect to ACT! events", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Catch e As Exception
            Call Report_Error(e)
        End Try
    End Sub

    Private Sub cboFloating_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFloating.KeyPress
        Select Case e.KeyChar
            ' origText is restored untrimmed, so a row that held the single-space placeholder gets
            ' exactly that back.
            Case Chr(Keys.Escape) ' Escape key.
                ' Escape key pressed. Revert and hide the ComboBox. A pick has already been
                ' written to the row and the ini file, so the layout from before is put back there.
                cboFloating.Text = Trim(origText)
                lvItem.SubItems(Me.cColumnWithCombo).Text = origText
                cboFloating.Visible = False

            ' Enter only hides the box, because cboFloating_SelectedIndexChanged has already
            ' written the pick to the row and the ini file.
            Case Chr(Keys.Enter) ' Enter key.
                cboFloating.Visible = False

        End Select
    End Sub

    ''' <summary>
    ''' This places cboFloating over the edit cell of the clicked row. Its bounds are clipped to the
    ''' list view, shifted into form coordinates, and given small pixel insets so the box sits
    ''' inside the cell.
    ''' </summary>
    Private Sub lvwLayouts_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwLayouts.MouseUp
        ' Display the ComboBox when the user clicks the column 
        ' specified in cColumnWithCombo.

        Dim cboBounds, rect, r As Rectangle
        Dim i As Integer
        Dim X As Integer
        Dim iStartWithin As Integer

        ' Get the starting position of the columns.
        For i = 0 To Me.cColumnWithCombo - 1
            ' This sums the widths of the columns before the edit column. With column 0 at 120
            ' pixels, iStartWithin is 120, so clicks left of x = 120 open nothing.
            iStartWithin += Me.lvwLayouts.Columns(i).Width
        Next

        ' Ensure that the ComboBox is only displayed in that column.
        If e.X < iStartWithin Then
            Exit Sub
        End If

        ' GetItemAt gives Nothing when the click falls below the last row, and then the box stays
        ' hidden.
        lvItem = lvwLayouts.GetItemAt(e.X, e.Y)

        If Not (lvItem Is Nothing) Then

            r = lvItem.Bounds

            rect = New Rectangle(iStartWithin, r.Y, lvwLayouts.Columns(cColumnWithCombo).Width, r.Height)

            cboBounds = rect
            If cboBounds.Left + lvwLayouts.Columns(Me.cColumnWithCombo).Width < 0 Then Exit Sub
            If cboBounds.Left < 0 Then
                If cboBounds.Left + lvwLayouts.Columns(Me.cColumnWithCombo).Width > Me.lvwLayouts.Width Then
                    cboBounds.Width = lvwLayouts.Width
                    cboBounds.X = 0
                Else
                    cboBounds.Width = lvwLayouts.Columns(Me.cColumnWithCombo).Width + cboBounds.Left
                    cboBounds.X = iStartWithin
                End If
            Else
                ' When the column runs past the list view's right edge, the width shrinks to end
                ' at that edge. With a list 300 wide, a start of 120 and a column 250 wide, the
                ' width is 250 + (300 - 120 - 250) = 180.
                If iStartWithin + Me.lvwLayouts.Columns(Me.cColumnWithCombo).Width > lvwLayouts.Width Then
                    cboBounds.Width = lvwLayouts.Columns(Me.cColumnWithCombo).Width + (lvwLayouts.Width - iStartWithin - lvwLayouts.Columns(Me.cColumnWithCombo).Width)
                End If
            End If

            'Add the listview's vertical position to the rectangle
            cboBounds.Y = cboBounds.Y + lvwLayouts.Top + 3
            'Add the listview's horizontal position to the rectangle
            cboBounds.X = cboBounds.X + lvwLayouts.Left + 5
            cboBounds.Width = cboBounds.Width - 4
            cboBounds.Height = cboBounds.Height - 3

            ' Assign the bounding Rectangle to the ComboBox.
            cboFloating.Bounds = cboBounds

            ' Assign the appropriate text to display.
            Try
                ' The text is kept before trimming so Escape can restore the row exactly.
                origText = lvItem.SubItems(Me.cColumnWithCombo).Text
                cboFloating.Text = lvItem.SubItems(Me.cColumnWithCombo).Text
                cboFloating.Text = Trim(cboFloating.Text)
            Catch Exc As Exception
                cboFloating.Text = ""
            End Try

            'Display the ComboBox.
            cboFloating.Visible = True
            ' BringToFront lays the box over the list view. Focus is what later lets the Leave
            ' handler hide it.
            cboFloating.BringToFront()
            cboFloating.Focus()
        End If

    End Sub

    Private Sub lvwLayouts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwLayouts.Click
        ' Hide the ComboBox.
        Me.cboFloating.Visible = False
    End Sub

    Private Sub lvwLayouts_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwLayouts.ColumnClick
        ' Hide the ComboBox.
        Me.cboFloating.Visible = False
    End Sub

    Private Sub cboFloating_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloating.Leave
        ' Hide the ComboBox.
        Me.cboFloating.Visible = False
    End Sub

    ''' <summary>
    ''' Each pick is stored at once: the section is view plus reference field, the key is the
    ''' pick-list value in column 0, and the value is the layout in column 1. bChanged makes the
    ''' save prompt appear later.
    ''' </summary>
    Private Sub cboFloating_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloating.SelectedIndexChanged
        Me.lvItem.SubItems(Me.cColumnWithCombo).Text = cboFloating.Text
        IniFile.SetKeyValue(cboView.Text & "-" & sRefFieldName, lvItem.SubItems(0).Text, lvItem.SubItems(1).Text, False)
        bChanged = True
    End Sub

    ''' <summary>
    ''' The stored reference field is read before the prompt, which may save the other view's
    ''' changes. Populate then receives it as the field to preselect.
    ''' </summary>
    Private Sub cboView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboView.SelectedIndexChanged
        Dim sValue As String = IniFile.GetKeyValue("ReferenceFields", cboView.Text)

        Call AskIfUpdate(True)
        With CboACTFields
            Select Case cboView.SelectedIndex
                Case 2
                    gpbSettings.Text = "Enter your settings for the Companies view:"
                    .TypeOfField = Global.CboACTFields.ACTFieldType.Company
                    CboACTFields.Populate(ACTAPP, sValue)
                Case 0
                    gpbSettings.Text = "Enter your settings for the Contacts view:"
                    .TypeOfField = Global.CboACTFields.ACTFieldType.Contact
                    CboACTFields.Populate(ACTAPP, sValue)
                Case 1
                    gpbSettings.Text = "Enter your settings for the Groups view:"
                    .TypeOfField = Global.CboACTFields.ACTFieldType.Group
                    CboACTFields.Populate(ACTAPP, sValue)
            End Select
        End With

        ' With no stored reference field for this view, the rows of the previous view are cleared.
        If sValue = "" Then Me.lvwLayouts.Items.Clear()

        ' SelectedIndex + 1 turns the item order Contacts, Groups, Companies into layout types.
        ' Contacts at index 0 becomes type value 1, so this depends on the items being added in
        ' that order in Initialize_App.
        Call Populate_cboWithLayouts(cboFloating, CType(cboView.SelectedIndex + 1, Act.UI.LayoutDesigner.LayoutType))
        Call Populate_cboWithLayouts(cboDefaultLayout, CType(cboView.SelectedIndex + 1, Act.UI.LayoutDesigner.LayoutType))

        gpbSettings.Enabled = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Pending edits are offered for saving first, because the rows are about to be rebuilt for the
    ''' new field. The selected item is then cast to the descriptor type of the current view.
    ''' </summary>
    Private Sub CboACTFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboACTFields.SelectedIndexChanged
        Call AskIfUpdate(True)
        Dim PickList As Act.Framework.PickLists.PickList
        Select Case cboView.SelectedIndex
            Case 2
                Dim DBFD As Act.Framework.Companies.CompanyFieldDescriptor = CType(CboACTFields.SelectedItem, Act.Framework.Companies.CompanyFieldDescriptor)
                PickList = ACTAPP.ActFramework.PickLists.GetPickList(DBFD)
                If PickList Is Nothing Then
                    ' When the field has no pick list, the method stops before sRefFieldName, the
                    ' ini file or the rows change.
                    MessageBox.Show("Unable to retrieve the drop-down list of the " & DBFD.ToString() & " field." & vbCrLf & "The field or its list might have been removed from the database.")
                    Exit Sub
                End If
                sRefFieldName = DBFD.Name
                ' This overwrites the view's entry in ReferenceFields. AskIfUpdate later compares
                ' it with the original, to remove the old field's section on save.
                IniFile.SetKeyValue("ReferenceFields", cboView.Text, sRefFieldName)
            Case 0
                Dim DBFD As Act.Framework.Contacts.ContactFieldDescriptor = CType(CboACTFields.SelectedItem, Act.Framework.Contacts.ContactFieldDescriptor)
                PickList = ACTAPP.ActFramework.PickLists.GetPickList(DBFD)
                If PickList Is Nothing Then
                    MessageBox.Show("Unable to retrieve the drop-down list of the " & DBFD.ToString() & " field." & vbCrLf & "The field or its list might have been removed from the database.")
                    Exit Sub
                End If
                sRefFieldName = DBFD.Name
                IniFile.SetKeyValue("ReferenceFields", cboView.Text, sRefFieldName)
            Case 1
                Dim DBFD As Act.Framework.Groups.GroupFieldDescriptor = CType(CboACTFields.SelectedItem, Act.Framework.Groups.GroupFieldDescriptor)
                PickList = ACTAPP.ActFramework.PickLists.GetPickList(DBFD)
                If PickList Is Nothing Then
                    MessageBox.Show("Unable to retrieve the drop-down list of the " & DBFD.ToString() & " field." & vbCrLf & "The field or its list might have been removed from the database.")
                    Exit Sub
                End If
                sRefFieldName = DBFD.Name
                IniFile.SetKeyValue("ReferenceFields", cboView.Text, sRefFieldName)
        End Select
        Populate_lvw(PickList, sRefFieldName)
        Try
            ' This shows the view's fallback layout for the field. The empty Catch swallows
            ' failures such as having no selected item.
            cboDefaultLayout.Text = IniFile.GetKeyValue(cboView.Text & "-" & Me.CboACTFields.Items(Me.CboACTFields.SelectedIndex).Name, "DefaultLayout")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' DefaultLayout is a key in the same section as the value mappings. A pick-list value with
    ''' exactly that text would therefore share its entry.
    ''' </summary>
    Private Sub cboDefaultLayout_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDefaultLayout.SelectedIndexChanged
        IniFile.SetKeyValue(cboView.Text & "-" & sRefFieldName, "DefaultLayout", cboDefaultLayout.Text)
    End Sub

    ''' <summary>
    ''' The sRefFieldName parameter and the local lvItem hide the fields of the same names, so
    ''' building rows leaves the edited-row field untouched.
    ''' </summary>
    Private Sub Populate_lvw(ByVal pList As Act.Framework.PickLists.PickList, ByVal sRefFieldName As String)
        ' get the values wherever it is stored from the ini file

        Dim i As Integer
        Dim lvItem As ListViewItem
        Dim sValue As String

        Me.lvwLayouts.Items.Clear()
        For i = 0 To pList.Items.Count - 1
            lvItem = New ListViewItem(pList.Items(i).ToString)
            sValue = IniFile.GetKeyValue(cboView.Text & "-" & sRefFieldName, lvItem.Text)
            If sValue <> "" Then
                lvItem.SubItems.Add(sValue)
            Else
                ' A single space keeps column 1 present in every row, so
                ' SubItems(cColumnWithCombo) is always valid. The MouseUp handler trims it for
                ' display.
                lvItem.SubItems.Add(" ")
            End If
            Me.lvwLayouts.Items.Add(lvItem)
        Next

    End Sub

    Private Sub Populate_cboWithLayouts(ByVal cbo As ComboBox, ByVal lyType As Act.UI.LayoutDesigner.LayoutType)

        Dim i As Integer
        ' The list is cleared first. A layout type outside the three cases leaves it empty.
        cbo.Items.Clear()

        Select Case lyType
            Case Act.UI.LayoutDesigner.LayoutType.Contact

                For i = 0 To ContactLayouts.GetUpperBound(0)
                    cbo.Items.Add(ContactLayouts(i).ToString)
                Next

            Case Act.UI.LayoutDesigner.LayoutType.Company

                For i = 0 To CompanyLayouts.GetUpperBound(0)
                    cbo.Items.Add(CompanyLayouts(i).ToString)
                Next

            Case Act.UI.LayoutDesigner.LayoutType.Group

                ' Get Groups too
                For i = 0 To GroupLayouts.GetUpperBound(0)
                    cbo.Items.Add(GroupLayouts(i).ToString)
                Next

        End Select

    End Sub

    Private Sub ACTAPP_ContactChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' The work is kept in Update_ContactLayout, so Timer1 and Launch_Systray can call it
        ' without an event.
        Call Update_ContactLayout()
    End Sub

    Private Sub Update_ContactLayout()
        Dim i As Integer
        Dim oLayout As Act.UI.LayoutDesigner.LayoutFileInfo
        Dim CurrentContactDescriptor As Act.Framework.Contacts.ContactFieldDescriptor
        Dim sRefFieldValue As String, sCurrentValue As String
        Dim sLookupValue As String
        Dim sRefFieldName As String = IniFile.GetKeyValue("ReferenceFields", "Contacts")
        ' With no reference field saved for contacts, there is nothing to look up, and the layout
        ' is left alone.
        If sRefFieldName = "" Then Exit Sub

        Try
            CurrentContactDescriptor = ACTAPP.ActFramework.Contacts.GetContactFieldDescriptor(sRefFieldName)
        Catch ex As Exception
            ' Unlike the company and group versions, a missing contact descriptor shows an error
            ' at once, with no retry.
            MessageBox.Show("Unable to access the reference field and update the layout!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Try
            sRefFieldValue = CType(CurrentContactDescriptor.GetValue(ACTAPP.ApplicationState.CurrentContact), String)
            ' A record whose field reads "<None>" keeps the current layout.
            If sRefFieldValue = "<None>" Then Exit Sub
        Catch ex As Exception
            ' A failed read is retried by Timer1 every 500 ms. Timer1_Tick raises iTry only after
            ' the retried call returns, so starting from 0 it is the fifth retry that shows the
            ' message.
            If iTry > 3 Then
                MessageBox.Show("Unable to access the reference field and update the layout!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                LayoutChange = ACTFieldType.Contact
                Timer1.Interval = 500
                Timer1.Enabled = True
            End If
            Exit Sub
        End Try

        sLookupValue = IniFile.GetKeyValue("Contacts-" & sRefFieldName, sRefFieldValue)
        ' A value with no mapping falls back to the section's DefaultLayout. When both are empty,
        ' no switch happens.
        If sLookupValue = "" Then sLookupValue = IniFile.GetKeyValue("Contacts-" & sRefFieldName, "DefaultLayout")

        Try
            sCurrentValue = ACTAPP.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.Contact).layoutName
            ' An unchanged layout is not set again. If the current layout can't be read, the
            ' switch is attempted anyway.
            If sLookupValue = sCurrentValue Then Exit Sub
        Catch
        End Try

        If sLookupValue <> "" Then

            ' Only the first layout whose name matches is applied. A name no longer in
            ' ContactLayouts changes nothing.
            For i = 0 To ContactLayouts.GetUpperBound(0)
                If ContactLayouts(i).layoutName = sLookupValue Then
                    ACTAPP.UILayoutDesignerManager.SetCurrentLayout(ContactLayouts(i))
                    Exit Sub
                End If
            Next

        End If
    End Sub

    Private Sub ACTAPP_CompanyChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        Call Update_CompanyLayout()
    End Sub

    ''' <summary>
    ''' This follows the contact version, except for two points: a missing descriptor is retried
    ''' through Timer1, and a failed value read only warns and carries on to the lookup. There is no
    ''' "&lt;None&gt;" check, so that text is looked up like any other value.
    ''' </summary>
    Private Sub Update_CompanyLayout()
        Dim i As Integer
        Dim oLayout As Act.UI.LayoutDesigner.LayoutFileInfo
        Dim sCoValue As String, sCurrentValue As String
        Dim CurrentCompanyFieldDescriptor As Act.Framework.Companies.CompanyFieldDescriptor
        Dim sLookupValue As String
        Dim sRefFieldName As String = IniFile.GetKeyValue("ReferenceFields", "Companies")
        If sRefFieldName = "" Then Exit Sub

        Try
            CurrentCompanyFieldDescriptor = ACTAPP.ActFramework.Companies.GetCompanyFieldDescriptor(sRefFieldName)
        Catch ex As Exception
            If iTry > 3 Then
                MessageBox.Show("Unable to access the reference field and update the layout!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                LayoutChange = ACTFieldType.Company
                Timer1.Interval = 500
                Timer1.Enabled = True
            End If
            Exit Sub
        End Try

        Try
            sCoValue = CType(CurrentCompanyFieldDescriptor.GetValue(ACTAPP.ApplicationState.CurrentCompany), String)
        Catch ex As Exception
            MessageBox.Show("Unable to get the reference field value for the current record!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        sLookupValue = IniFile.GetKeyValue("Companies-" & sRefFieldName, sCoValue)
        If sLookupValue = "" Then sLookupValue = IniFile.GetKeyValue("Companies-" & sRefFieldName, "DefaultLayout")
        Try
            sCurrentValue = ACTAPP.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.Company).layoutName
            If sLookupValue = sCurrentValue Then Exit Sub
        Catch
        End Try

        If sLookupValue <> "" Then
            For i = 0 To CompanyLayouts.GetUpperBound(0)
                If CompanyLayouts(i).layoutName = sLookupValue Then
                    ACTAPP.UILayoutDesignerManager.SetCurrentLayout(CompanyLayouts(i))
                    Exit Sub
                End If
            Next
        End If

    End Sub

    Private Sub ACTAPP_GroupChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        Call Update_GroupLayout()
    End Sub

    ''' <summary>
    ''' This matches the company version. It also resets iTry after a completed pass, so later group
    ''' failures get a fresh set of retries.
    ''' </summary>
    Private Sub Update_GroupLayout()
        Dim i As Integer
        Dim oLayout As Act.UI.LayoutDesigner.LayoutFileInfo
        Dim sGroupValue As String, sCurrentValue As String
        Dim CurrentGroupFieldDescriptor As Act.Framework.Groups.GroupFieldDescriptor
        Dim sLookupValue As String
        Dim sRefFieldName As String = IniFile.GetKeyValue("ReferenceFields", "Groups")
        If sRefFieldName = "" Then Exit Sub

        Try
            CurrentGroupFieldDescriptor = ACTAPP.ActFramework.Groups.GetGroupFieldDescriptor(sRefFieldName)
        Catch ex As Exception
            If iTry > 3 Then
                MessageBox.Show("Unable to access the reference field and update the layout!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                LayoutChange = ACTFieldType.Group
                Timer1.Interval = 500
                Timer1.Enabled = True
            End If
            Exit Sub
        End Try

        Try
            sGroupValue = CType(CurrentGroupFieldDescriptor.GetValue(ACTAPP.ApplicationState.CurrentGroup), String)
        Catch ex As Exception
            MessageBox.Show("Unable to get the reference field value for the current record!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        sLookupValue = IniFile.GetKeyValue("Groups-" & sRefFieldName, sGroupValue)
        If sLookupValue = "" Then sLookupValue = IniFile.GetKeyValue("Groups-" & sRefFieldName, "DefaultLayout")
        Try
            sCurrentValue = ACTAPP.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.Group).layoutName
            If sLookupValue = sCurrentValue Then Exit Sub
        Catch
        End Try

        If sLookupValue <> "" Then
            For i = 0 To GroupLayouts.GetUpperBound(0)
                If GroupLayouts(i).layoutName = sLookupValue Then
                    ACTAPP.UILayoutDesignerManager.SetCurrentLayout(GroupLayouts(i))
                    Exit For
                End If
            Next
        End If
        iTry = 0
    End Sub

    ''' <summary>
    ''' Passing False always shows the prompt, as the Save button does. Passing True asks only after
    ''' a layout pick.
    ''' </summary>
    Private Sub AskIfUpdate(ByVal OnlyIfChanges As Boolean)
        'Throw up a message saying that there were changes. 
        'If the reference field changed, remove the section of the original one.

        Dim sNewValue As String
        Dim sSection As String

        If bChanged OrElse Not OnlyIfChanges Then
            If MessageBox.Show("Do you want to save the changes?", cAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                'Update the ini file 
                If IniFile.Update Then
                    sNewValue = IniFile.GetKeyValue("ReferenceFields", cboView.Text)
                    MessageBox.Show("Your reference field for the " & cboView.Text & " layouts is now " & sNewValue)
                    sSection = cboView.Text
                    ' When the saved reference field differs from the remembered one, the old
                    ' field's whole section is deleted. Its mappings no longer apply. The new
                    ' field then becomes the one remembered.
                    Select Case sSection
                        Case "Contacts"
                            If sNewValue <> sOriginalContactRefField Then
                                IniFile.DeleteSection("Contacts-" & sOriginalContactRefField)
                                sOriginalContactRefField = sNewValue
                            End If
                        Case "Companies"
                            If sNewValue <> sOriginalCompanyRefField Then
                                IniFile.DeleteSection("Companies-" & sOriginalCompanyRefField)
                                sOriginalCompanyRefField = sNewValue
                            End If
                        Case "Groups"
                            If sNewValue <> sOriginalGroupRefField Then
                                IniFile.DeleteSection("Groups-" & sOriginalGroupRefField)
                                sOriginalGroupRefField = sNewValue
                            End If
                    End Select
                    bChanged = False
                Else
                    MessageBox.Show("Unable to write to the ini file", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Else
                ' Answering No only clears the flag; nothing shown here takes back the entries
                ' already set in IniFile.
                bChanged = False

            End If
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Call AskIfUpdate(False)
    End Sub

    Private Sub btnStealth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStealth.Click
        Call Launch_Systray()
    End Sub

    ''' <summary>
    ''' The record events fire only when the current record changes. The layout for whichever detail
    ''' view is open is therefore applied once here, by comparing the view name as an exact string.
    ''' </summary>
    Public Sub Launch_Systray()
        ' Hides the form, applies the layout for the current view and shows the tray icon.

        Dim frmLoad As New frmLoading
        frmLoad.Show()
        Me.Hide()

        Try
            Select Case ACTAPP.CurrentViewName()
                Case "Act.UI.ICompanyDetailView"
                    Call Update_CompanyLayout()
                Case "Act.UI.IContactDetailView"
                    Call Update_ContactLayout()
                Case "Act.UI.IGroupDetailView"
                    Call Update_GroupLayout()
            End Select
        Catch ex As Exception
            MessageBox.Show("Unable to retrieve the current view!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        ntfTray.Visible = True
    End Sub

    Private Sub mnuRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestore.Click
        bFromTray = True
        ntfTray.Visible = False
        ' ShowDialog blocks until the form closes again. bFromTray makes Load refresh the view
        ' instead of re-initializing.
        Me.ShowDialog()
    End Sub

    Private Sub ntfTray_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ntfTray.DoubleClick
        bFromTray = True
        ntfTray.Visible = False
        Me.ShowDialog()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' The state is captured before the dialog, so the registration is stored only when this
        ' dialog turned an unregistered copy into a registered one.
        Dim bWasRegistered As Boolean = ExpReg.Registered()
        Dim frmAbout As New FormAboutReg(cAppName, cAppVersion, ExpReg)
        If frmAbout.ShowDialog() = DialogResult.OK Then

            If Not bWasRegistered Then

                If ExpReg.Registered Then
                    MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & _
                                        "Please restart the program and enjoy it!")
                    ' The code is saved under the user name as the value name, below cAppKey &
                    ' "\Registration".
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        Dim frmGetPath As New FormBrowseForFile("Settings File", Me.Icon, "Enter the location of the Settings file:", IniFile.GetLocation(), "Ini files (*.ini)|*.ini")
        frmGetPath.ShowDialog()
        ' The new path goes under the same per-database value that Initialize_App reads. It only
        ' takes effect on the next start, because IniFile is already loaded.
        If frmGetPath.ReturnedLocation <> IniFile.GetLocation() Then
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\IniFile")
            Key.SetValue(sDBName, frmGetPath.ReturnedLocation)
            MessageBox.Show("Please restart " & cAppName & " for the changes to take effect!", "Location of Settings file changed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub FormMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing offers to save unsaved layout picks; it never cancels the close.
        Call AskIfUpdate(True)
    End Sub

    Private Sub FormMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' These undo the AddHandler calls made in Initialize_App, so the closed form gets no more
        ' record events.
        RemoveHandler ACTAPP.CurrentContactChanged, AddressOf ACTAPP_ContactChanged
        RemoveHandler ACTAPP.CurrentCompanyChanged, AddressOf ACTAPP_CompanyChanged
        RemoveHandler ACTAPP.CurrentGroupChanged, AddressOf ACTAPP_GroupChanged
        ntfTray.Visible = False
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        ' "Loaded" is set to "0" under cAppKey & "\Application" when the form closes.
        Key.SetValue("Loaded", "0")
    End Sub

    Private Sub mnuStartup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartup.Click
        Dim frmStart As New frmStartup
        frmStart.ShowDialog()
    End Sub

    Private Sub mnuIntegrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntegrate.Click
        Dim InActGroup As New FormIntegrate(Me.Icon, cAppKey)
        InActGroup.ShowDialog()
    End Sub

#End Region

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click
        ' Process.Start opens the PDF manual from the application folder with the program the
        ' shell has for that file type.
        System.Diagnostics.Process.Start(cAppPath & "\Manual_LayoutSwitch2005.pdf")
    End Sub

    ''' <summary>
    ''' Which view Timer1 retries; separate from Global.CboACTFields.ACTFieldType.
    ''' </summary>
    Public Enum ACTFieldType
        Contact
        Group
        Company
    End Enum

    ''' <summary>
    ''' This holds the view whose Update method the pending tick will call. Only the most recent
    ''' failure is kept.
    ''' </summary>
    Private LayoutChange As ACTFieldType
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling first makes each tick a single retry. A failing Update re-enables the timer
        ' for the next one.
        Timer1.Enabled = False
        Select Case LayoutChange
            Case ACTFieldType.Contact
                Update_ContactLayout()
            Case ACTFieldType.Group
                Update_GroupLayout()
            Case ACTFieldType.Company
                Update_CompanyLayout()
        End Select
        iTry += 1

    End Sub
End Class
