' Drives a multi-tab wizard that collects a GDPR declaration, prefills it from the declaration
' already stored by the service, and sends it back through one of two service calls. The Load
' handler fills the controls through LoadCurrentDeclaration. After that, btnNext_Click and
' btnPrevious_Click move between the intro, location, two notification and certification tabs,
' calling the matching Validate function before each forward step. The notification tabs are
' visited only when either EU question is answered Yes. On the certification tab, isDirty compares
' the controls with the loaded declaration to pick a Submit or Close caption, and Submit builds a
' GdprDeclarationDetails from the controls and registers it, while the fieldAutomationDisabled
' flag, shared by the loader and the change handlers, stops programmatic updates from cascading.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmGDPRDeclaration

    ''' <summary>
    ''' Declaration returned by the service at load, or Nothing when none exists; isDirty uses it as
    ''' the baseline, and Nothing makes every state count as changed.
    ''' </summary>
    Dim currentDetails As GdprDeclarationDetails = Nothing
    ''' <summary>
    ''' Guard flag raised while code itself changes controls, so the Yes/No pairing handlers and the
    ''' text-change handler skip their work instead of reacting to those changes.
    ''' </summary>
    Dim fieldAutomationDisabled As Boolean

    Private Sub frmGDPR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The location tab is selected while the stored values are written, then the intro tab is
        ' selected afterwards so the wizard opens at the introduction.
        TabControl1.SelectedTab = tbLocation
        LoadCurrentDeclaration()

        TabControl1.SelectedTab = tbIntro
    End Sub

    ''' <summary>
    ''' Copies the stored declaration into the controls; when the service returns Nothing the
    ''' controls are left untouched, so both Yes/No pairs can start unchecked, which
    ''' ValidateLocation later rejects.
    ''' </summary>
    Private Sub LoadCurrentDeclaration()
        ' Load current declaration
        currentDetails = Plugin.ServiceClient.GetGdprDeclarationDetails(Plugin.CustomerUser)

        If (currentDetails IsNot Nothing) Then
            ' Raised for the whole fill so that setting one box of a Yes/No pair does not flip its
            ' partner through the CheckedChanged handlers, and text edits do not rewrite the Next
            ' caption.
            fieldAutomationDisabled = True

            ' Location information
            Me.chkYesBusinessEU.Checked = currentDetails.BasedInEU
            ' Both boxes of each pair are set explicitly, so exactly one of them is checked after
            ' a load.
            Me.chkNoBusinessEU.Checked = Not currentDetails.BasedInEU

            Me.chkYesProcessEU.Checked = currentDetails.ProcessEUData
            Me.chkNoProcessEU.Checked = Not currentDetails.ProcessEUData

            ' Notices to be given to data subjects
            ' Personal data
            Me.chkName.Checked = currentDetails.Personal_Name
            Me.chkRevenue.Checked = currentDetails.Personal_Revenu
            Me.chkBank.Checked = currentDetails.Personal_Bank
            Me.chkIdentity.Checked = currentDetails.Personal_Identity

            Me.chkHealth.Checked = currentDetails.Personal_Health
            Me.chkNextOfKin.Checked = currentDetails.Personal_NextOfKin

            ' An Other box is checked only when its stored text is non-empty; in Visual Basic a
            ' Nothing string compares equal to String.Empty, so Nothing also leaves the box
            ' unchecked.
            Me.chkOther1.Checked = (currentDetails.Personal_Other1 <> String.Empty)
            Me.txtOther1.Text = currentDetails.Personal_Other1

            Me.chkOther2.Checked = (currentDetails.Personal_Other2 <> String.Empty)
            Me.txtOther2.Text = currentDetails.Personal_Other2

            Me.chkOther3.Checked = (currentDetails.Personal_Other3 <> String.Empty)
            Me.txtOther3.Text = currentDetails.Personal_Other3

            ' Data subject categories
            Me.chkClients.Checked = currentDetails.Cat_Clients
            Me.chkProspects.Checked = currentDetails.Cat_Prospects
            Me.chkEmployees.Checked = currentDetails.Cat_Employees

            Me.chkOther4.Checked = (currentDetails.Cat_Other1 <> String.Empty)
            Me.txtOther4.Text = currentDetails.Cat_Other1

            Me.chkOther5.Checked = (currentDetails.Cat_Other2 <> String.Empty)
            Me.txtOther5.Text = currentDetails.Cat_Other2

            Me.chkOther6.Checked = (currentDetails.Cat_Other3 <> String.Empty)
            Me.txtOther6.Text = currentDetails.Cat_Other3

            ' Certification information
            Me.txtFirstname.Text = currentDetails.FirstName
            Me.txtLastname.Text = currentDetails.LastName
            Me.txtCompany.Text = currentDetails.Company

            Me.txtAddress1.Text = currentDetails.Address1
            Me.txtAddress2.Text = currentDetails.Address2
            Me.txtCountry.Text = currentDetails.Country

            Me.txtEmail.Text = currentDetails.Email
            Me.txtPhone.Text = currentDetails.Phone
            ' The guard is cleared only in this branch because it is only raised here.
            fieldAutomationDisabled = False
        End If

    End Sub

    ''' <summary>
    ''' Walks the tabs backwards, mirroring btnNext_Click: from certification it returns to the
    ''' second notification tab when an EU answer is Yes and straight to the location tab otherwise,
    ''' matching the skip taken going forward.
    ''' </summary>
    Private Sub btnPrevious_Click(sender As Object, e As EventArgs) Handles btnPrevious.Click
        If TabControl1.SelectedTab Is tbLocation Then
            ' Go back to presentation tab
            TabControl1.SelectedTab = tbIntro

        ElseIf TabControl1.SelectedTab Is tbNotify1 Then
            ' Go back to location tab
            TabControl1.SelectedTab = tbLocation
            btnPrevious.Enabled = False

        ElseIf TabControl1.SelectedTab Is tbNotify2 Then
            ' Go back to first notify tab
            TabControl1.SelectedTab = tbNotify1

        ElseIf TabControl1.SelectedTab Is tbCertify Then
            ' Go back to notify tab
            If ShouldContractBeGenerated() Then
                TabControl1.SelectedTab = tbNotify2
            Else
                TabControl1.SelectedTab = tbLocation
            End If
            ' Leaving the certification tab restores the plain caption, because Submit or Close
            ' only applies there; ChangeNextButtonCaption recomputes it when the tab is entered
            ' again.
            btnNext.Text = "Next >"
        End If

        If currentDetails IsNot Nothing Then
            btnPrevious.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Moves forward one tab only when the current tab's validator passes; on failure the validator
    ''' has already shown its message and the tab stays put. Example: on the location tab with Yes
    ''' for business and No for processing, ShouldContractBeGenerated is True, so the next tab is
    ''' the first notification tab.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        If TabControl1.SelectedTab Is tbIntro Then
            'Move from introduction to questions
            TabControl1.SelectedTab = tbLocation

        ElseIf TabControl1.SelectedTab Is tbLocation Then
            ' Move from location to notification
            If ValidateLocation() = True Then
                If ShouldContractBeGenerated() Then
                    TabControl1.SelectedTab = tbNotify1
                Else
                    ' With No to both EU questions the notification tabs are skipped and the
                    ' caption is chosen at once, since certification is the last tab.
                    TabControl1.SelectedTab = tbCertify
                    ChangeNextButtonCaption()
                End If
                ' The Previous button is enabled once the wizard leaves the location tab going
                ' forward.
                btnPrevious.Enabled() = True
            End If

        ElseIf TabControl1.SelectedTab Is tbNotify1 Then
            ' Move from notify1 to notify2
            If ValidateNotify1() = True Then
                TabControl1.SelectedTab = tbNotify2
            End If

        ElseIf TabControl1.SelectedTab Is tbNotify2 Then
            ' Move from notify2 to certification
            If ValidateNotify2() = True Then
                TabControl1.SelectedTab = tbCertify
                ChangeNextButtonCaption()
            End If


        ElseIf TabControl1.SelectedTab Is tbCertify Then
            If ValidateCertify() = True Then
                ' The caption doubles as state: Submit means isDirty found a change when the
                ' caption was last set, while Close means nothing changed, so the form just closes
                ' with OK and nothing is sent.
                If (btnNext.Text = "Submit") Then
                    ' recuperer tous les champs
                    Dim details As GdprDeclarationDetails = GetDeclarationDetails()

                    ' enregistrement des champs en backoffice
                    If ShouldGenerateContract() Then
                        SubmitDataEU(details)
                    Else
                        SubmitDataNonEU(details)
                    End If
                Else
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If currentDetails IsNot Nothing Then
            btnNext.Focus()
        End If
    End Sub

    ''' <summary>
    ''' True when either EU question is answered Yes; GetDeclarationDetails and the Submit branch
    ''' use it to decide whether notification data applies.
    ''' </summary>
    Private Function ShouldGenerateContract() As Boolean
        Return chkYesBusinessEU.Checked OrElse chkYesProcessEU.Checked
    End Function

    ''' <summary>
    ''' Builds the payload from the controls, trimming every text. Notification fields are filled
    ''' only for EU answers, so for a No/No declaration they keep the defaults of
    ''' GdprDeclarationDetails even if boxes on the skipped tabs are still checked.
    ''' </summary>
    Private Function GetDeclarationDetails() As GdprDeclarationDetails
        Dim result As New GdprDeclarationDetails

        ' Certification information
        result.FirstName = txtFirstname.Text.Trim
        result.LastName = txtLastname.Text.Trim
        result.Company = txtCompany.Text.Trim

        result.Phone = txtPhone.Text.Trim
        result.Email = txtEmail.Text.Trim

        result.Address1 = txtAddress1.Text.Trim
        result.Address2 = txtAddress2.Text.Trim
        result.Country = txtCountry.Text.Trim

        result.BasedInEU = chkYesBusinessEU.Checked
        result.ProcessEUData = chkYesProcessEU.Checked
        ' The logon of the current user is recorded with every declaration, EU or not.
        result.ActUsername = Plugin.ActAppl.ActFramework.CurrentUser.UserLogOn

        If ShouldGenerateContract() Then
            ' Personal data
            result.Personal_Name = chkName.Checked
            result.Personal_Revenu = chkRevenue.Checked
            result.Personal_Bank = chkBank.Checked
            result.Personal_Identity = chkIdentity.Checked
            result.Personal_Health = chkHealth.Checked
            result.Personal_NextOfKin = chkNextOfKin.Checked
            ' An Other text is sent only while its box is checked; an unchecked box sends an empty
            ' string even if text remains. Example: txtOther1 holds Photos but chkOther1 is
            ' unchecked, so Personal_Other1 becomes an empty string.
            result.Personal_Other1 = If(chkOther1.Checked, txtOther1.Text.Trim, "")
            result.Personal_Other2 = If(chkOther2.Checked, txtOther2.Text.Trim, "")
            result.Personal_Other3 = If(chkOther3.Checked, txtOther3.Text.Trim, "")

            ' Data subject categories
            result.Cat_Clients = chkClients.Checked
            result.Cat_Prospects = chkProspects.Checked
            result.Cat_Employees = chkEmployees.Checked
            result.Cat_Other1 = If(chkOther4.Checked, txtOther4.Text.Trim, "")
            result.Cat_Other2 = If(chkOther5.Checked, txtOther5.Text.Trim, "")
            result.Cat_Other3 = If(chkOther6.Checked, txtOther6.Text.Trim, "")
        End If

        Return result
    End Function

    ''' <summary>
    ''' Sets the certification caption from isDirty: a new declaration or any change yields Submit,
    ''' and an unchanged stored declaration yields Close.
    ''' </summary>
    Public Sub ChangeNextButtonCaption()
        If isDirty() Then
            btnNext.Text = "Submit"
        Else
            btnNext.Text = "Close"
        End If
    End Sub

    ''' <summary>
    ''' Same test as ShouldGenerateContract; the navigation handlers use this one to decide whether
    ''' the notification tabs are visited.
    ''' </summary>
    Private Function ShouldContractBeGenerated() As Boolean
        Return chkYesBusinessEU.Checked OrElse chkYesProcessEU.Checked
    End Function

    ''' <summary>
    ''' On a True result the cached status in Plugin is refreshed from the service, and the OK
    ''' result closes the form; on False an error is shown and the form stays on the certification
    ''' tab so the user can try again.
    ''' </summary>
    Private Sub SubmitDataNonEU(details As GdprDeclarationDetails)
        ' les données sont envoyés au backoffice, la validation est marquée et la date envoyée
        If Plugin.ServiceClient.RegisterGDPROutsideEU(Plugin.CustomerUser.APIKey, Plugin.CustomerUser.CustomerID, details) Then
            ' Mettre à jour l'état de la déclaration dans le cache
            Plugin.CurrentGDPRStatus = Plugin.ServiceClient.GetGdprStatus(Plugin.CustomerUser)
            MessageBox.Show("Your GDPR declaration has been recorded on declaration-server.example server.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Unable to record your GDPR declaration on declaration-server.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Same outcome handling as SubmitDataNonEU but through the in-EU registration call, and here
    ''' the status is refreshed only after the confirmation message is dismissed.
    ''' </summary>
    Private Sub SubmitDataEU(details As GdprDeclarationDetails)
        ' les données sont envoyés au backoffice, la validation est marquée et la date envoyée
        If Plugin.ServiceClient.RegisterGDPRInEU(Plugin.CustomerUser.APIKey, Plugin.CustomerUser.CustomerID, details) Then
            MessageBox.Show("Your GDPR declaration has been recorded on declaration-server.example server.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Mettre à jour l'état de la déclaration dans le cache
            Plugin.CurrentGDPRStatus = Plugin.ServiceClient.GetGdprStatus(Plugin.CustomerUser)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Unable to record your GDPR declaration on declaration-server.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Keeps the pair mutually exclusive: checking Yes unchecks No, and unchecking Yes checks No.
    ''' The flag stops the partner's handler from writing back into this box while the change
    ''' propagates.
    ''' </summary>
    Private Sub chkYesBusinessEU_CheckedChanged(sender As Object, e As EventArgs) Handles chkYesBusinessEU.CheckedChanged
        If Not fieldAutomationDisabled Then
            fieldAutomationDisabled = True
            Me.chkNoBusinessEU.Checked = Not Me.chkYesBusinessEU.Checked
            fieldAutomationDisabled = False
        End If
    End Sub

    Private Sub chkYesProcessEU_CheckedChanged(sender As Object, e As EventArgs) Handles chkYesProcessEU.CheckedChanged
        If Not fieldAutomationDisabled Then
            fieldAutomationDisabled = True
            Me.chkNoProcessEU.Checked = Not Me.chkYesProcessEU.Checked
            fieldAutomationDisabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the Yes handler; between the two, once the user touches either box, exactly one
    ''' box of the pair stays checked.
    ''' </summary>
    Private Sub chkNoBusinessEU_CheckedChanged(sender As Object, e As EventArgs) Handles chkNoBusinessEU.CheckedChanged
        If Not fieldAutomationDisabled Then
            fieldAutomationDisabled = True
            Me.chkYesBusinessEU.Checked = Not Me.chkNoBusinessEU.Checked
            fieldAutomationDisabled = False
        End If
    End Sub

    Private Sub chkNoProcessEU_CheckedChanged(sender As Object, e As EventArgs) Handles chkNoProcessEU.CheckedChanged
        If Not fieldAutomationDisabled Then
            fieldAutomationDisabled = True
            Me.chkYesProcessEU.Checked = Not Me.chkNoProcessEU.Checked
            fieldAutomationDisabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rejects only a question left with both boxes unchecked, which happens when no declaration
    ''' was loaded and the user has not clicked either box.
    ''' </summary>
    Private Function ValidateLocation() As Boolean
        If (chkYesBusinessEU.Checked = False And chkNoBusinessEU.Checked = False) Then
            MessageBox.Show("Please select either Yes or No for ""My business is based in the European Union""")
            Return False
        End If

        If (chkYesProcessEU.Checked = False And chkNoProcessEU.Checked = False) Then
            MessageBox.Show("Please select either Yes or No for ""I will process personal data of European Union citizens in my forms""")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Requires at least one personal-data item. Other boxes whose text is blank or only spaces are
    ''' unchecked first so they do not count, and this change stays on the form even when validation
    ''' fails. Example: only chkOther2 checked with text of spaces, so it is cleared and the error
    ''' is shown.
    ''' </summary>
    Private Function ValidateNotify1() As Boolean

        If txtOther1.Text.Trim = "" Then chkOther1.Checked = False
        If txtOther2.Text.Trim = "" Then chkOther2.Checked = False
        If txtOther3.Text.Trim = "" Then chkOther3.Checked = False

        Dim chkboxList As New System.Collections.Generic.List(Of CheckBox)
        chkboxList.Add(Me.chkName)
        chkboxList.Add(Me.chkRevenue)
        chkboxList.Add(Me.chkBank)
        chkboxList.Add(Me.chkIdentity)

        chkboxList.Add(Me.chkHealth)
        chkboxList.Add(Me.chkNextOfKin)
        chkboxList.Add(Me.chkOther1)
        chkboxList.Add(Me.chkOther2)
        chkboxList.Add(Me.chkOther3)

        Dim found As Boolean
        For i As Integer = 0 To chkboxList.Count - 1
            If chkboxList(i).Checked = True Then
                found = True
                Exit For
            End If
        Next

        If found = False Then
            ' au moins un doit être coché
            MessageBox.Show("You need to select at least one option!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same rule as ValidateNotify1 applied to the data subject categories, with the Other boxes 4
    ''' to 6 cleared when their text is blank.
    ''' </summary>
    Private Function ValidateNotify2() As Boolean

        If txtOther4.Text.Trim = "" Then chkOther4.Checked = False
        If txtOther5.Text.Trim = "" Then chkOther5.Checked = False
        If txtOther6.Text.Trim = "" Then chkOther6.Checked = False

        Dim chkboxList As New System.Collections.Generic.List(Of CheckBox)
        chkboxList.Add(Me.chkClients)
        chkboxList.Add(Me.chkProspects)
        chkboxList.Add(Me.chkEmployees)
        chkboxList.Add(Me.chkOther4)
        chkboxList.Add(Me.chkOther5)
        chkboxList.Add(Me.chkOther6)

        Dim found As Boolean
        For i As Integer = 0 To chkboxList.Count - 1
            If chkboxList(i).Checked = True Then
                found = True
                Exit For
            End If
        Next

        If found = False Then
            ' au moins un doit être coché
            MessageBox.Show("You need to select at least one option!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Checks the certification fields in the order they are listed and stops at the first blank
    ''' one, showing its message and focusing that box; text of only spaces counts as blank.
    ''' </summary>
    Private Function ValidateCertify() As Boolean

        If txtFirstname.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter your first name!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtFirstname.Focus()
            Return False
        End If

        If txtLastname.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter your last name!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtLastname.Focus()
            Return False
        End If

        If txtCompany.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter your company name!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtCompany.Focus()
            Return False
        End If

        If txtAddress1.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter a business address!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtAddress1.Focus()
            Return False
        End If

        If txtAddress2.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter a city, state, zip code!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtAddress2.Focus()
            Return False
        End If

        If txtCountry.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter a country!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtCountry.Focus()
            Return False
        End If

        If txtEmail.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter your e-mail address!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEmail.Focus()
            Return False
        End If

        If txtPhone.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter your phone number!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtPhone.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reports whether the controls differ from the loaded declaration, returning True at the first
    ''' difference found. With nothing to compare against it counts as changed, so a first-time
    ''' declaration always gets the Submit caption.
    ''' </summary>
    Private Function isDirty() As Boolean

        If currentDetails Is Nothing Then
            'On a jamais soumis son formulaire
            Return True
        Else
            ' Location information
            If currentDetails.BasedInEU <> Me.chkYesBusinessEU.Checked Then
                Return True
            End If

            If currentDetails.ProcessEUData <> Me.chkYesProcessEU.Checked Then
                Return True
            End If

            ' Notices to be given to data subjects
            ' Personal data
            If currentDetails.Personal_Name <> Me.chkName.Checked Then
                Return True
            End If

            If currentDetails.Personal_Revenu <> Me.chkRevenue.Checked Then
                Return True
            End If

            If currentDetails.Personal_Bank <> Me.chkBank.Checked Then
                Return True
            End If

            If currentDetails.Personal_Identity <> Me.chkIdentity.Checked Then
                Return True
            End If

            If currentDetails.Personal_Health <> Me.chkHealth.Checked Then
                Return True
            End If

            If currentDetails.Personal_NextOfKin <> Me.chkNextOfKin.Checked Then
                Return True
            End If

            ' Text is compared as typed, not trimmed, against the stored value.
            If currentDetails.Personal_Other1 <> Me.txtOther1.Text Then
                Return True
            End If

            If currentDetails.Personal_Other2 <> Me.txtOther2.Text Then
                Return True
            End If

            If currentDetails.Personal_Other3 <> Me.txtOther3.Text Then
                Return True
            End If

            ' A stored Other entry whose box is now unchecked is a change even when the text still
            ' matches, because GetDeclarationDetails would send an empty string for it. Example:
            ' stored Personal_Other1 is Photos, txtOther1 still reads Photos and chkOther1 is
            ' cleared, so this returns True.
            If currentDetails.Personal_Other1 <> String.Empty AndAlso Not Me.chkOther1.Checked Then
                Return True
            End If

            If currentDetails.Personal_Other2 <> String.Empty AndAlso Not Me.chkOther2.Checked Then
                Return True
            End If

            If currentDetails.Personal_Other3 <> String.Empty AndAlso Not Me.chkOther3.Checked Then
                Return True
            End If

            ' Data subject categories
            If currentDetails.Cat_Clients <> Me.chkClients.Checked Then
                Return True
            End If

            If currentDetails.Cat_Prospects <> Me.chkProspects.Checked Then
                Return True
            End If

            If currentDetails.Cat_Employees <> Me.chkEmployees.Checked Then
                Return True
            End If

            If currentDetails.Cat_Other1 <> Me.txtOther4.Text Then
                Return True
            End If

            If currentDetails.Cat_Other2 <> Me.txtOther5.Text Then
                Return True
            End If

            If currentDetails.Cat_Other3 <> Me.txtOther6.Text Then
                Return True
            End If

            ' Same unchecked-box rule for the category Other entries, which map to chkOther4 to
            ' chkOther6.
            If currentDetails.Cat_Other1 <> String.Empty AndAlso Not Me.chkOther4.Checked Then
                Return True
            End If

            If currentDetails.Cat_Other2 <> String.Empty AndAlso Not Me.chkOther5.Checked Then
                Return True
            End If

            If currentDetails.Cat_Other3 <> String.Empty AndAlso Not Me.chkOther6.Checked Then
                Return True
            End If

            ' Certification information
            If currentDetails.FirstName <> Me.txtFirstname.Text Then
                Return True
            End If

            If currentDetails.LastName <> Me.txtLastname.Text Then
                Return True
            End If

            If currentDetails.Company <> Me.txtCompany.Text Then
                Return True
            End If

            If currentDetails.Address1 <> Me.txtAddress1.Text Then
                Return True
            End If

            If currentDetails.Address2 <> Me.txtAddress2.Text Then
                Return True
            End If

            If currentDetails.Country <> Me.txtCountry.Text Then
                Return True
            End If

            If currentDetails.Email <> Me.txtEmail.Text Then
                Return True
            End If

            If currentDetails.Phone <> Me.txtPhone.Text Then
                Return True
            End If

            ' Reached only when every compared value matches, which gives the Close caption.
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shared handler for the eight certification text boxes, so the caption updates as the user
    ''' types; it does nothing during LoadCurrentDeclaration because of the flag. Changes to boxes
    ''' on earlier tabs are picked up instead by ChangeNextButtonCaption when the certification tab
    ''' is entered.
    ''' </summary>
    Private Sub txtFirstname_TextChanged(sender As Object, e As EventArgs) Handles txtFirstname.TextChanged, txtLastname.TextChanged, txtCompany.TextChanged, txtAddress2.TextChanged, txtAddress1.TextChanged, txtCountry.TextChanged, txtEmail.TextChanged, txtPhone.TextChanged
        If Not fieldAutomationDisabled Then
            If isDirty() AndAlso TabControl1.SelectedTab Is tbCertify Then
                btnNext.Text = "Submit"
            Else
                btnNext.Text = "Close"
            End If
        End If
    End Sub

End Class
