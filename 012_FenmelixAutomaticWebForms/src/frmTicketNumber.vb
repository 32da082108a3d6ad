' A dialog for editing the ticket number settings of one web form at a time, fetched from and
' saved to `Plugin.ServiceClient`. Choosing a form in `cboForms` loads its settings into the check
' box, next number, syntax and target field controls. Any edit to those controls marks the dialog
' dirty. Leaving a dirty form first offers to save it through `Save`, which validates the input
' before sending it. `prevItem` and `bDirty` together decide whether the selection may move on or
' must snap back.
Imports Fenmelix.AutomaticWebForms.AutoForms

Public Class frmTicketNumber

    Private _frmMain As frmMain
    ''' <summary>
    ''' The form fetched for the current selection; it stays Nothing until the first selection loads
    ''' one, and `Save` does nothing while it is Nothing.
    ''' </summary>
    Private currentForm As AutoForm
    Private bLoading As Boolean = True
    Private bDirty As Boolean
    ''' <summary>
    ''' The last selection that loaded successfully, used both to skip repeated events and to
    ''' restore the selection when saving fails.
    ''' </summary>
    Private prevItem As Object

#Region " Constructors "

    Public Sub New(ByVal form As frmMain)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _frmMain = form
    End Sub

#End Region

#Region " Form Events "

    ''' <summary>
    ''' Only `AutoForm` entries are copied from the main form's list. Assigning `SelectedItem`
    ''' raises `SelectedIndexChanged`, which loads that form's settings.
    ''' </summary>
    Private Sub frmTicketNumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' add items to dropdown
        For Each item As Object In _frmMain.cboForms.Items
            If TypeOf item Is AutoForm Then
                cboForms.Items.Add(item)
            End If
        Next

        cboForms.DisplayMember = "DisplayName"

        cboForms.SelectedItem = _frmMain.cboForms.SelectedItem

        bLoading = False
    End Sub

    Private Sub cboForms_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForms.SelectedIndexChanged
        ' Returns early when the selection has not really changed, including when it is set back
        ' to `prevItem` below. This stops that reset from asking to save again.
        If cboForms.SelectedItem Is prevItem Then Exit Sub
        ' if last auto form is dirty
        ' save it...
        If bDirty Then
            If MessageBox.Show("Do you want to save your changes?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                Save(False)
                ' `Save` leaves `bDirty` True when validation or the service call fails, so the
                ' old form stays selected and its edits are kept.
                If bDirty Then
                    cboForms.SelectedItem = prevItem
                    Exit Sub
                End If
            End If
        End If

        ' load new Form
        currentForm = Plugin.ServiceClient.GetForm(CType(cboForms.SelectedItem, AutoForm).ID, Plugin.CustomerUser.APIKey)
        ' clear cboFields
        cboTargetField.Items.Clear()

        ' set form type...
        cboTargetField.TypeOfField = CType(CInt(currentForm.EntityTypeID), ACTExpo.ACTFunctions.TableType)

        If Not currentForm.TicketNumberSettings Is Nothing Then

            chkTicketNumber.Checked = True
            txtNextNumber.Text = currentForm.TicketNumberSettings.NextNumber
            ' Without stored data the syntax defaults to the bare placeholder, so the next number
            ' is used unchanged.
            If Not currentForm.TicketNumberSettings.Data Is Nothing Then txtSyntax.Text = currentForm.TicketNumberSettings.Data.Syntax Else txtSyntax.Text = "[#]"
            If Not currentForm.TicketNumberSettings.Data Is Nothing AndAlso Not currentForm.TicketNumberSettings.Data.TargetField Is Nothing Then

                cboTargetField.Populate2(Plugin.ACTAPPL, currentForm.TicketNumberSettings.Data.TargetField.RealName)
            Else
                cboTargetField.Populate2(Plugin.ACTAPPL)
            End If

        Else
            chkTicketNumber.Checked = False
            txtNextNumber.Text = ""
            txtSyntax.Text = "[#]"

            cboTargetField.Populate2(Plugin.ACTAPPL)

        End If

        ' set dirty = false
        bDirty = False
        ' Filling the controls above raises their change events, which set `bDirty`. It must be
        ' cleared only after all of them or a freshly loaded form would count as edited.
        prevItem = cboForms.SelectedItem


    End Sub

#End Region

#Region " Button Events "

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Save(True)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

#End Region

#Region " Noob Funcs "

    ''' <summary>
    ''' Validates the controls and, if they pass, sends a `TicketNumberSettings` for `currentForm`.
    ''' It returns with `bDirty` unchanged whenever validation or the service call fails. When
    ''' `close` is True, a successful save also ends the dialog with OK.
    ''' </summary>
    Private Sub Save(ByVal close As Boolean)
        If currentForm Is Nothing Then Exit Sub
        ' The syntax must contain `[#]` even when ticket numbers are turned off.
        If txtSyntax.Text.IndexOf("[#]") = -1 Then
            MessageBox.Show("You need to include the placeholder [#] in your syntax!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)

            txtSyntax.Focus()


        Else

            Dim tns As New TicketNumberSettings
            If chkTicketNumber.Checked Then
                If cboTargetField.SelectedItem Is Nothing Then

                    MessageBox.Show("You need to select a target field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)

                    cboTargetField.Focus()

                    Exit Sub
                End If

                Dim dsc As Act.Framework.ComponentModel.DBFieldDescriptor = _
                    CType(cboTargetField.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor)

                ' For a numeric target field, the syntax minus the placeholder must be empty or
                ' numeric. For example, "100[#]" leaves "100" and passes, "TK-[#]" leaves "TK-"
                ' and is rejected, and "[#]" leaves "" and passes.
                If dsc.ACTFieldType = Act.Framework.Database.FieldDataType.Numeric Then
                    If txtSyntax.Text.Replace("[#]", "") <> String.Empty AndAlso Not IsNumeric(txtSyntax.Text.Replace("[#]", "")) Then
                        MessageBox.Show("You selected a numeric field but your syntax includes characters that are not numeric!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
                        cboTargetField.Focus()
                        Exit Sub
                    End If
                End If

                tns.FormID = currentForm.ID
                tns.NextNumber = txtNextNumber.Text

                Dim tnd As New TicketNumberData
                tnd.Syntax = txtSyntax.Text
                tnd.TargetField = New FieldSchemaData
                tnd.TargetField.RealName = dsc.Name
                tnd.TargetField.DisplayName = dsc.DisplayName
                tns.Data = tnd

            Else
                ' With ticket numbers off, only an empty `NextNumber` is filled in. The form ID
                ' goes to the service as a separate argument.
                tns.NextNumber = String.Empty

            End If
            If Plugin.ServiceClient.SetTicketNumberSettings(currentForm.ID, Plugin.CustomerUser.APIKey, tns) Then
                bDirty = False
                MessageBox.Show("Your ticket number settings have been successfully updated on submissions.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                If close Then
                    Me.DialogResult = DialogResult.OK
                End If
            Else
                MessageBox.Show("Unable to update your ticket number settings on submissions.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

#End Region

    Private Sub cboTargetField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTargetField.SelectedIndexChanged
        bDirty = True
    End Sub

    Private Sub txtSyntax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSyntax.TextChanged
        bDirty = True
    End Sub

    Private Sub txtNextNumber_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNextNumber.KeyPress
        ' Lets through only digits and control keys such as Backspace, so typing cannot put
        ' non-digits into the next number.
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtNextNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNextNumber.TextChanged
        bDirty = True
    End Sub

    ''' <summary>
    ''' The three inputs are editable only while ticket numbers are on. Toggling also counts as an
    ''' edit.
    ''' </summary>
    Private Sub chkTicketNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTicketNumber.CheckedChanged
        cboTargetField.Enabled = chkTicketNumber.Checked
        txtNextNumber.Enabled = chkTicketNumber.Checked
        txtSyntax.Enabled = chkTicketNumber.Checked
        bDirty = True
    End Sub


End Class
