' 012's frmAddFormSeries.vb, for the second generation's forms (AutoFormV2).
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmAddFormSeries

    Private cbo() As ComboBox
    Private _currentFormSeries As FormSeries
    ''' <summary>
    ''' A relation replaces the saved one only when its flag is set by the relationship dialog.
    ''' </summary>
    Private relation1to2Changed As Boolean
    Private relation1to3Changed As Boolean
    Private newRelation1to2 As ParentChildRelation
    Private newRelation2to3 As ParentChildRelation
    Private _forms As List(Of AutoFormV2)
    Private _frmMain As frmMain
    Private NewFormSeries As FormSeries
    Private cTitle1 As String = "Basic Form Series Information"
    Private cDescription1 As String = "Give a name to your series. The name does not appear anywhere in any form. For form series management only."
    Private cTitle2 As String = "Forms and Transitions"
    Private cDescription2 As String = "Select up to 3 forms for the series and define the transition between them."
    Private tempCredentials As TemporaryCredentials
    Private bLoading As Boolean
    ''' <summary>
    ''' Read by the caller after the dialog returns OK. It stays Nothing when the save fails.
    ''' </summary>
    Friend returnedFormSeries As FormSeries
    ''' <summary>
    ''' Class constructor to add or modify a form series
    ''' </summary>
    ''' <param name="fsCurrent">The current form series to be modified or nothing if this is a new series</param>
    ''' <param name="lstExistingForms">The list of existing web forms</param>
    ''' <param name="frmMain">The main window (to be used to set the modal status when the window opens)</param>
    Public Sub New(ByVal fsCurrent As FormSeries, ByVal lstExistingForms As List(Of AutoFormV2), ByVal frmMain As frmMain)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _forms = lstExistingForms
        ' Nothing here means a new series is being added. Otherwise this instance is edited in
        ' place by Save.
        _currentFormSeries = fsCurrent
        _frmMain = frmMain
    End Sub

    ''' <summary>
    ''' Delay the focus until the window is active in order to avoid the window to be active but without focus
    ''' </summary>
    Private Sub frmAddFormSeries_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires on every activation. bLoading limits the focus call to the first one
        ' after Load.
        If bLoading Then
            txtName.Focus()
            bLoading = False
        End If
    End Sub

    ''' <summary>
    ''' Handle the window initialization
    ''' </summary>
    Private Sub FormSeries_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bLoading = True
        ' PopulateList addresses the combos through this array, so it must be built before any
        ' PopulateList call.
        cbo = New ComboBox() {cboForm1, cboForm2, cboForm3}
        PopulateList(0)
        PopulateList(1)
        PopulateList(2)

        If _currentFormSeries IsNot Nothing Then
            txtName.Text = _currentFormSeries.Name
            ' The name is the series' identity for duplicate checks and cannot be changed once
            ' saved.
            txtName.Enabled = False
            Dim i As Integer
            For i = 1 To cboForm1.Items.Count - 1
                Dim af As AutoFormV2 = CType(cboForm1.Items(i), AutoFormV2)
                If af.ID = _currentFormSeries.Form1ID Then
                    cboForm1.SelectedIndex = i
                    Exit For
                End If
            Next
            ' Repopulating clears the list and any selection before the saved form 2 is searched
            ' by ID.
            If _currentFormSeries.Form2ID <> String.Empty Then
                PopulateList(1)
                For i = 1 To cboForm2.Items.Count - 1
                    Dim af As AutoFormV2 = CType(cboForm2.Items(i), AutoFormV2)
                    If af.ID = _currentFormSeries.Form2ID Then
                        cboForm2.SelectedIndex = i
                        Exit For
                    End If
                Next
                If _currentFormSeries.Settings IsNot Nothing Then
                    If _currentFormSeries.Settings.is1to2Optional Then
                        rb1to2Optional.Checked = True
                    Else
                        rb1to2Automatic.Checked = True
                    End If
                    txt1To2Link.Text = _currentFormSeries.Settings.Link1To2Text
                End If
                If _currentFormSeries.Form3ID <> String.Empty Then
                    PopulateList(2)
                    For i = 1 To cboForm3.Items.Count - 1
                        Dim af As AutoFormV2 = CType(cboForm3.Items(i), AutoFormV2)
                        If af.ID = _currentFormSeries.Form3ID Then
                            cboForm3.SelectedIndex = i
                            Exit For
                        End If
                    Next
                    If _currentFormSeries.Settings IsNot Nothing Then
                        If _currentFormSeries.Settings.is2to3Optional Then
                            rb2to3Optional.Checked = True
                        Else
                            rb2to3Automatic.Checked = True
                        End If
                        txt2To3Link.Text = _currentFormSeries.Settings.Link2to3Text
                    End If
                End If
            End If

            ' Checking Private unchecks Public, since both radio buttons share one group box.
            rbPrivateAccess.Checked = _currentFormSeries.IsPrivateAccess

            If _currentFormSeries.Settings IsNot Nothing Then
                chkLastFormLoop.Checked = _currentFormSeries.Settings.isLastFormLoop
                txtLastFormLoopText.Text = _currentFormSeries.Settings.LinkLastFormLoopText
            End If
        End If

        ' Sets the header texts and buttons for the first page, which the designer leaves as
        ' placeholders.
        SelectTab(0)
    End Sub

    ''' <summary>
    ''' Verify the integrity of the data entered and save the form series.
    ''' </summary>
    Private Sub Save()
        ' SelectedIndex below 1 covers both no selection (-1) and the blank entry (0).
        If cboForm1.SelectedIndex < 1 Then
            MessageBox.Show("You need to select a form #1!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboForm1.Focus()
            Exit Sub
        End If
        If cboForm2.SelectedIndex < 1 Then
            MessageBox.Show("A series needs to have at least 2 forms. You need to select a form #2!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboForm2.Focus()
            Exit Sub
        End If
        If rb1to2Optional.Checked Then
            If Trim(txt1To2Link.Text) = String.Empty Then
                MessageBox.Show("If filling out form #2 is optional, you need to enter a text for the link to form #2!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txt1To2Link.Focus()
                Exit Sub
            End If
        End If
        ' Form 3 is optional, so its transition text is checked only when a form 3 is chosen.
        If cboForm3.SelectedIndex > 0 Then
            If rb2to3Optional.Checked Then
                If Trim(txt2To3Link.Text) = String.Empty Then
                    MessageBox.Show("If filling out form #3 is optional, you need to enter a text for the link to form #3!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txt2To3Link.Focus()
                    Exit Sub
                End If
            End If
        End If
        If chkLastFormLoop.Checked Then
            If Trim(txtLastFormLoopText.Text) = String.Empty Then
                MessageBox.Show("If you want to allow multiple entries for the last form, you need to enter a text for the link!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtLastFormLoopText.Focus()
                Exit Sub
            End If
        End If

        Dim fss As New FormSeriesSettings
        fss.is1to2Optional = rb1to2Optional.Checked
        fss.Link1To2Text = txt1To2Link.Text
        ' Without a form 3, the form 2 to 3 settings keep their defaults.
        If cboForm3.SelectedIndex > 0 Then
            fss.is2to3Optional = rb2to3Optional.Checked
            fss.Link2to3Text = txt2To3Link.Text
        End If
        fss.isLastFormLoop = chkLastFormLoop.Checked
        If fss.isLastFormLoop Then
            fss.LinkLastFormLoopText = txtLastFormLoopText.Text
        End If
        ' An unchanged relation keeps the saved one. For a new series with no change, it stays
        ' unset.
        If relation1to2Changed Then
            fss.Relation1to2 = newRelation1to2
        Else
            If _currentFormSeries IsNot Nothing Then
                If _currentFormSeries.Settings IsNot Nothing Then
                    fss.Relation1to2 = _currentFormSeries.Settings.Relation1to2
                End If
            End If
        End If
        If relation1to3Changed Then
            ' The form 1/form 3 relation is held in newRelation2to3, which
            ' btnRelationship2to3_Click fills.
            fss.Relation1to3 = newRelation2to3
        Else
            If _currentFormSeries IsNot Nothing Then
                If _currentFormSeries.Settings IsNot Nothing Then
                    fss.Relation1to3 = _currentFormSeries.Settings.Relation1to3
                End If
            End If
        End If

        ' Main data (first tab)
        If _currentFormSeries Is Nothing Then
            NewFormSeries = New FormSeries
            NewFormSeries.Name = txtName.Text
            NewFormSeries.IsPrivateAccess = rbPrivateAccess.Checked
            ' Credentials are carried only for Private access with credentials already loaded or
            ' edited. Otherwise the source is cleared.
            If rbPrivateAccess.Checked AndAlso tempCredentials IsNot Nothing Then
                NewFormSeries.UseCredentialsFrom = tempCredentials.UseCredentialFrom
            Else
                NewFormSeries.UseCredentialsFrom = Nothing
            End If
            ' The API key and database name are set only on creation. Updates keep the values
            ' already on the series.
            NewFormSeries.APIKey = Plugin.CustomerUser.APIKey
            NewFormSeries.DatabaseName = CoreDatabaseName
            ' IDs are stored as strings, so they are compared against the series' string IDs on
            ' reload.
            NewFormSeries.Form1ID = CType(cboForm1.SelectedItem, AutoFormV2).ID.ToString
            NewFormSeries.Form2ID = CType(cboForm2.SelectedItem, AutoFormV2).ID.ToString
            If cboForm3.SelectedIndex > 0 Then
                NewFormSeries.Form3ID = CType(cboForm3.SelectedItem, AutoFormV2).ID.ToString
            End If
            NewFormSeries.Settings = fss

            ' A failed call goes to TreatConnectionIssues and leaves returnedFormSeries Nothing,
            ' so the error branch below runs too.
            Try
                returnedFormSeries = ServiceClient.AddFormSeries(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, NewFormSeries)
            Catch ex As Exception
                TreatConnectionIssues(ex)
            End Try
            If returnedFormSeries IsNot Nothing Then
                ' Credentials are saved only after the series save succeeds, because each one is
                ' stamped with the returned series ID.
                SaveCredentials()
                MessageBox.Show("Your new form series has been successfully saved on online-service.example", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ' Setting DialogResult closes the modal dialog. Every failure path leaves it open
                ' for correction.
                DialogResult = Windows.Forms.DialogResult.OK
            Else
                MessageBox.Show("An error occurred: unable to save the form series on the Automatic Web Forms server!", ThisAddon.Name, MessageBoxButtons.OK)
            End If
            If returnedFormSeries IsNot Nothing Then
                ' The returned series gets the locally built settings, replacing whatever settings
                ' the service sent back.
                returnedFormSeries.Settings = fss
            End If
        Else
            _currentFormSeries.Name = txtName.Text
            _currentFormSeries.IsPrivateAccess = rbPrivateAccess.Checked
            If rbPrivateAccess.Checked AndAlso tempCredentials IsNot Nothing Then
                _currentFormSeries.UseCredentialsFrom = tempCredentials.UseCredentialFrom
            Else
                _currentFormSeries.UseCredentialsFrom = Nothing
            End If
            _currentFormSeries.Form1ID = CType(cboForm1.SelectedItem, AutoFormV2).ID.ToString
            _currentFormSeries.Form2ID = CType(cboForm2.SelectedItem, AutoFormV2).ID.ToString
            If cboForm3.SelectedIndex > 0 Then
                _currentFormSeries.Form3ID = CType(cboForm3.SelectedItem, AutoFormV2).ID.ToString
            Else
                ' When editing, a blank form 3 must clear the stored ID. When adding, Form3ID is
                ' simply never set.
                _currentFormSeries.Form3ID = String.Empty
            End If
            _currentFormSeries.Settings = fss
            Try
                returnedFormSeries = ServiceClient.UpdateFormSeries(_currentFormSeries)
            Catch ex As Exception
                TreatConnectionIssues(ex)
            End Try
            If returnedFormSeries IsNot Nothing Then
                SaveCredentials()
                MessageBox.Show("Changes have been successfully saved on online-service.example", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                DialogResult = Windows.Forms.DialogResult.OK
            Else
                MessageBox.Show("An error occurred: unable to save the form series on the Automatic Web Forms server!", ThisAddon.Name, MessageBoxButtons.OK)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Save the new or modified credentials from the temporary credential database
    ''' </summary>
    Private Sub SaveCredentials()
        If tempCredentials IsNot Nothing AndAlso tempCredentials.CredentialList IsNot Nothing AndAlso tempCredentials.CredentialList.Count > 0 Then
            For Each c As Credential In tempCredentials.CredentialList
                ' Every credential in the list is bound to the saved series before upload,
                ' including ones created before the series existed.
                c.FormSeriesID = returnedFormSeries.ID.ToString
            Next
            Try
                Dim bResult As Boolean = False
                Try
                    bResult = ServiceClient.UpdateCredentials(tempCredentials.CredentialList)
                Catch ex As Exception
                    TreatConnectionIssues(ex)
                End Try
                ' An exception handled above leaves bResult False, so this message is shown after
                ' TreatConnectionIssues as well.
                If Not bResult Then
                    MessageBox.Show("Unable to save your form credentials to the Automatic Web Forms server!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Cancel all changes
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Populate the combo lists with the existing forms
    ''' </summary>
    ''' <param name="index">Identifies which combo to populate</param>
    Private Sub PopulateList(ByVal index As Integer)
        cbo(index).Items.Clear()
        cbo(index).Items.Add(String.Empty)
        For Each f As AutoFormV2 In _forms
            ' Only forms whose EntityTypeID is 4 or less are offered in the three lists.
            If CInt(f.EntityTypeID) <= 4 Then
                cbo(index).Items.Add(f)
            End If
        Next
        cbo(index).DisplayMember = "Name"
        ' Sorting sorts the items already added. The blank entry has an empty name, so it sorts
        ' first and stays at index 0. Every "index < 1" or "For i = 1" test in this class depends
        ' on that.
        cbo(index).Sorted = True
    End Sub

    ''' <summary>
    ''' Handle a change in the first combo
    ''' </summary>
    Private Sub cboForm1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForm1.SelectedIndexChanged
        ' Index 0 holds a String, not an AutoFormV2. The type test separates the blank entry from a
        ' real form.
        If cboForm1.SelectedIndex > -1 Then
            If TypeOf cboForm1.SelectedItem Is AutoFormV2 Then
                cboForm2.Enabled = True
            End If
        End If
        ToggleRelationshipButton1()
        ToggleRelationshipButton2()
    End Sub

    ''' <summary>
    ''' If the second combo is disabled, disable the third one and all options to reflect that no selection can happen now.
    ''' </summary>
    Private Sub cboForm2_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForm2.EnabledChanged
        ' Disabling form 2 cascades to form 3, so form 3 is never selectable without form 2.
        If Not cboForm2.Enabled Then
            cboForm3.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Handle a change in the second combo
    ''' </summary>
    Private Sub cboForm2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForm2.SelectedIndexChanged
        If cboForm2.SelectedIndex > -1 Then
            ' Form 3 can only be picked when more than two forms exist overall. The count uses
            ' _forms, not the filtered list.
            If TypeOf cboForm2.SelectedItem Is AutoFormV2 AndAlso _forms.Count > 2 Then
                cboForm3.Enabled = True
                pnTransition1.Enabled = True
                txt1To2Link.Enabled = True
            Else
                ' No second form selected or not more than 2 forms in the list
                cboForm3.Enabled = False
                pnTransition1.Enabled = True
                txt1To2Link.Enabled = True
                pnTransition2.Enabled = False
                txt2To3Link.Enabled = False
            End If
        Else
            cboForm3.Enabled = False
            pnTransition1.Enabled = False
            txt1To2Link.Enabled = False
        End If
        ToggleRelationshipButton1()
    End Sub

    ''' <summary>
    ''' Handle a change in the third combo
    ''' </summary>
    Private Sub cboForm3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForm3.SelectedIndexChanged
        If cboForm3.SelectedIndex > -1 Then
            If TypeOf cboForm3.SelectedItem Is AutoFormV2 Then
                pnTransition2.Enabled = True
                txt2To3Link.Enabled = True
            Else
                pnTransition2.Enabled = False
                txt2To3Link.Enabled = False
            End If
        Else
            pnTransition2.Enabled = False
            txt2To3Link.Enabled = False
        End If
        ToggleRelationshipButton2()
    End Sub

    ''' <summary>
    ''' Toggle the textual link box when the form 1 to form 2 transition is marked as optional
    ''' </summary>
    Private Sub rb1to2Optional_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb1to2Optional.CheckedChanged
        txt1To2Link.Enabled = rb1to2Optional.Checked
    End Sub

    ''' <summary>
    ''' Toggle the textual link box when the form 2 to form 3 transition is marked as optional
    ''' </summary>
    Private Sub rb2to3Optional_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb2to3Optional.CheckedChanged
        txt2To3Link.Enabled = rb2to3Optional.Checked
    End Sub

    ''' <summary>
    ''' Toggle the text box for the multiple entries link when the option is not used
    ''' </summary>
    Private Sub chkLastFormLoop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLastFormLoop.CheckedChanged
        txtLastFormLoopText.Enabled = chkLastFormLoop.Checked
    End Sub

    ''' <summary>
    ''' Manages the "Previous" button
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        ' Navigation keys on the tab page names "P1" and "P2". Renaming a page silently disables
        ' these buttons.
        Dim SelectedTab As String = tcWizard.SelectedTab.Name
        Select Case SelectedTab
            Case "P2"
                SelectTab(0)
        End Select
    End Sub

    ''' <summary>
    ''' Manages the Next button
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim SelectedTab As String = tcWizard.SelectedTab.Name
        Select Case SelectedTab
            Case "P1"
                If SwitchP1P2() Then
                    SelectTab(1)
                End If
            Case "P2"
                Save()
        End Select
    End Sub

    ''' <summary>
    ''' Validate the first tab before moving to the second one
    ''' </summary>
    Private Function SwitchP1P2() As Boolean
        If Trim(txtName.Text) = String.Empty Then
            MessageBox.Show("You need to give the series a name!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Return False
        End If
        ' The duplicate-name check applies only to new series, since the name is locked when
        ' editing.
        If _currentFormSeries Is Nothing AndAlso _frmMain.ExistsFormSeriesWithSameName(Trim(txtName.Text)) Then
            MessageBox.Show("A series with this name already exists. Please choose another name.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The whole name is selected so the user can type a replacement directly.
            txtName.SelectionStart = 0
            txtName.SelectionLength = txtName.Text.Length
            txtName.Focus()
            Return False
        End If
        ' Public access skips the credential check entirely.
        If rbPrivateAccess.Checked Then
            If Not AreValidCredentials() Then
                MessageBox.Show("This form series does not have any active credential. Either uncheck the Restricted Access box or add at least one active credential.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' Manage the text and the tabs based on which one is active/selected
    ''' </summary>
    Private Sub SelectTab(ByVal TabIndex As Integer)
        Select Case TabIndex
            Case 0
                tcWizard.SelectedTab = P1
                lbtitle.Text = cTitle1
                lbDesc.Text = cDescription1
                btnPrevious.Enabled = False
                btnNext.Text = "Next >"
            Case 1
                tcWizard.SelectedTab = P2
                lbtitle.Text = cTitle2
                lbDesc.Text = cDescription2
                btnPrevious.Enabled = True
                ' On the second page, Next becomes Save, and btnNext_Click calls Save from there.
                btnNext.Text = "Save"

        End Select
    End Sub

    ''' <summary>
    ''' Manage the creation, modification, and deletion of credentials
    ''' </summary>
    Private Sub btnCredentials_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCredentials.Click
        ' Credentials of an existing series are fetched once, on first need. Later opens reuse and
        ' edit the same temporary copy.
        If _currentFormSeries IsNot Nothing AndAlso tempCredentials Is Nothing Then
            ' Create a temporary database of credentials and populate it
            Try
                tempCredentials = New TemporaryCredentials
                tempCredentials.CredentialList = ServiceClient.GetFormSeriesCredentials(_currentFormSeries.ID, Plugin.CustomerUser.APIKey)
                tempCredentials.UseCredentialFrom = _currentFormSeries.UseCredentialsFrom
            Catch ex As Exception
                TreatConnectionIssues(ex)
            End Try
        End If
        Dim frmC As New frmCredentials(Nothing, tempCredentials)
        ' On Cancel, the previous temporary state is kept unchanged.
        If frmC.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Keep the new state of the temporary credentials
            tempCredentials = frmC.ReturnedCredentials
        End If
    End Sub

    ''' <summary>
    ''' A series passes if it names a source in UseCredentialFrom or holds at least one credential.
    ''' For a new series, tempCredentials stays Nothing until the credentials dialog returns OK, so
    ''' Private cannot pass before that.
    ''' </summary>
    Private Function AreValidCredentials() As Boolean
        If _currentFormSeries IsNot Nothing AndAlso tempCredentials Is Nothing Then
            ' Load the temporary credentials base from the online repository
            Try
                tempCredentials = New TemporaryCredentials
                tempCredentials.CredentialList = ServiceClient.GetFormSeriesCredentials(_currentFormSeries.ID, Plugin.CustomerUser.APIKey)
                tempCredentials.UseCredentialFrom = _currentFormSeries.UseCredentialsFrom
            Catch ex As Exception
                TreatConnectionIssues(ex)
            End Try
        End If
        If tempCredentials IsNot Nothing Then
            ' In Visual Basic, a string compared with "<>" treats Nothing as equal to
            ' String.Empty, so a Nothing source counts as no source.
            If tempCredentials.UseCredentialFrom <> String.Empty Then
                Return True
            Else
                Return (tempCredentials.CredentialList.Count > 0)
            End If
        Else
            Return False
        End If
    End Function
    Private Sub ToggleRelationshipButton1()
        ' The relationship button appears only when both forms have EntityTypeID 1.
        If TypeOf cboForm1.SelectedItem Is AutoFormV2 AndAlso CType(cboForm1.SelectedItem, AutoFormV2).EntityTypeID = 1 Then
            If TypeOf cboForm2.SelectedItem Is AutoFormV2 AndAlso CType(cboForm2.SelectedItem, AutoFormV2).EntityTypeID = 1 Then
                btnRelationship1to2.Visible = True
            Else
                btnRelationship1to2.Visible = False
            End If
        Else
            btnRelationship1to2.Visible = False
        End If
    End Sub

    Private Sub ToggleRelationshipButton2()
        If TypeOf cboForm1.SelectedItem Is AutoFormV2 AndAlso CType(cboForm1.SelectedItem, AutoFormV2).EntityTypeID = 1 Then
            If TypeOf cboForm3.SelectedItem Is AutoFormV2 AndAlso CType(cboForm3.SelectedItem, AutoFormV2).EntityTypeID = 1 Then
                btnRelationship1to3.Visible = True
            Else
                btnRelationship1to3.Visible = False
            End If
        Else
            btnRelationship1to3.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Manage the creation and modification of relationships between objects in form1 and in form2
    ''' </summary>
    Private Sub btnRelationship1to2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRelationship1to2.Click
        ' The dialog is seeded from the saved settings, not from a relation edited earlier in this
        ' session.
        Dim currentRelation As ParentChildRelation = Nothing
        If _currentFormSeries IsNot Nothing Then
            If _currentFormSeries.Settings IsNot Nothing Then
                currentRelation = _currentFormSeries.Settings.Relation1to2
            End If
        End If
        ' The second argument selects the form 1/form 2 pair. The form 1/form 3 button passes 1.
        Dim rel As New frmRelationship(currentRelation, 0)
        If rel.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' When both texts are empty, no relation is kept and the change flag is set so the
            ' saved relation is removed.
            If rel.relationParentToChild <> String.Empty OrElse rel.relationChildToParent <> String.Empty Then
                If newRelation1to2 Is Nothing Then
                    newRelation1to2 = New ParentChildRelation
                End If
                newRelation1to2.ChildParent = rel.relationChildToParent
                newRelation1to2.ParentChild = rel.relationParentToChild
                relation1to2Changed = True
            Else
                newRelation1to2 = Nothing
                relation1to2Changed = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Manage the creation and modification of relationships between objects in form1 and in form3
    ''' </summary>
    Private Sub btnRelationship2to3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRelationship1to3.Click
        Dim currentRelation As ParentChildRelation = Nothing
        If _currentFormSeries IsNot Nothing Then
            If _currentFormSeries.Settings IsNot Nothing Then
                currentRelation = _currentFormSeries.Settings.Relation1to3
            End If
        End If
        Dim rel As New frmRelationship(currentRelation, 1)
        If rel.ShowDialog = Windows.Forms.DialogResult.OK Then
            If rel.relationParentToChild <> String.Empty OrElse rel.relationChildToParent <> String.Empty Then
                If newRelation2to3 Is Nothing Then
                    newRelation2to3 = New ParentChildRelation
                End If
                newRelation2to3.ChildParent = rel.relationChildToParent
                newRelation2to3.ParentChild = rel.relationParentToChild
                relation1to3Changed = True
            Else
                newRelation2to3 = Nothing
                relation1to3Changed = True
            End If
        End If
    End Sub
    
End Class
