Imports Act.Framework.Histories
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo.Controls

Public Class frmSchemeLogic

  ''' <summary>
  ''' Nothing means a new scheme is being created.
  ''' </summary>
  Dim _currentScheme As Scheme

  ''' <summary>
  ''' Saved Scheme is the scheme which gets saved inside this code when the OK button gets pressed. The main frm will get the Scheme on Form Close event.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Friend savedScheme As Scheme = Nothing

  ''' <summary>
  ''' Primary constructor.
  ''' </summary>
  ''' <remarks>The user is wanting to create a new Scheme.</remarks>
  Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub
  ''' <summary>
  ''' secondary constructor.
  ''' </summary>
  ''' <param name="scheme"></param>
  ''' <remarks>The user is wanting to edit a Scheme.</remarks>
  Sub New(ByVal scheme As Scheme)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

    _currentScheme = scheme

  End Sub
  Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' Both combo fills must come before LoadScheme, which searches their items.
    Call PopulateDateCombos(_currentScheme)

    Call PopulateHistoryCombo()

    If _currentScheme IsNot Nothing Then LoadScheme()

  End Sub
  Private Sub LoadScheme()
    'HistoryType
    Dim i As Integer

    For i = 0 To cboHistoryType.Items.Count - 1
      ' This runs before the contact field is restored. The IsAllowed check it fires therefore
      ' sees no contact field and passes. If no name matches, nothing is selected.
      If DirectCast(cboHistoryType.Items(i), HistoryType).Name = _currentScheme.Name Then cboHistoryType.SelectedIndex = i : Exit For
    Next

    For i = 0 To cboContactTargetDateField.Items.Count - 1
      If TypeOf (cboContactTargetDateField.Items(i)) Is DBFieldDescriptor Then
        If DirectCast((cboContactTargetDateField.Items(i)), DBFieldDescriptor).Name = _currentScheme.ContactDateFieldName Then

          ' By now the history type is set, so this selection gets the full IsAllowed check
          ' against it.
          cboContactTargetDateField.SelectedIndex = i : Exit For

        End If
      End If
    Next


    rbActivityClearedDate.Checked = _currentScheme.DateRecordType = Scheme.DateRecordTypeEnum.ActivityClosedDate
    rbNow.Checked = _currentScheme.DateRecordType = Scheme.DateRecordTypeEnum.Timestamp

    chkDisableTarget.Checked = _currentScheme.DisableDateFields

    ' When editing, the history type is fixed; only the other settings can change.
    cboHistoryType.Enabled = False

    ' If Overwrite matches no case, the designer default OnlyWhenOlder stays checked.
    Select Case _currentScheme.Overwrite
      Case Scheme.OverwriteEnum.OnlyWhenOlder
        rbOverwriteOnlyWhenOlder.Checked = True
      Case Scheme.OverwriteEnum.Always
        rbOverwriteAlways.Checked = True
      Case Scheme.OverwriteEnum.Never
        rbOverwriteNever.Checked = True
    End Select


  End Sub
  ''' <summary>
  ''' Get all history types and put in combo.
  ''' </summary>
  ''' <remarks>Actually, get all the ENABLED history types. Only enabled history types can be activated with a new activity so there is no purpose in an automation scheme for a non enabled history type.</remarks>
  Private Sub PopulateHistoryCombo()
    Dim historyTypes() As HistoryType

    cboHistoryType.Items.Clear()

    historyTypes = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes(False, True, True)

    Dim h As HistoryType

    For Each h In historyTypes
      cboHistoryType.Items.Add(h)
    Next

    cboHistoryType.DisplayMember = "Name"

  End Sub
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' Do some validation

    ' 1. Do we have anything to save?
    If cboHistoryType.SelectedIndex = -1 Then
      MessageBox.Show("Please select a history type!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return
    End If

    ' 2. Is at least one date target field specified under the chosen scope
    If Not TypeOf (cboContactTargetDateField.SelectedItem) Is DBFieldDescriptor _
    AndAlso Not TypeOf (cboCompanyTargetDateField.SelectedItem) Is DBFieldDescriptor _
    AndAlso Not TypeOf (cboGroupTargetDateField.SelectedItem) Is DBFieldDescriptor _
    AndAlso TryCast(cboOppTargetDateField.SelectedItem, DBFieldDescriptor) Is Nothing Then

      MessageBox.Show("Please select at least one target date field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return

    End If

    'If there's no validation error, save the scheme
    savedScheme = GetScheme()

    ' Save the Scheme within the settings auto file
    Plugin.CurrentSettings.Save(savedScheme)

    ' Check if we need a restart
    Dim mustRestart As Boolean
    mustRestart = CheckIfRequiresRestart(savedScheme)

    If mustRestart Then
      MessageBox.Show("Please restart Act! so that the proper fields may be enabled or disabled.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If

    ' Setting DialogResult closes the dialog when it is shown modally. Cancel leaves savedScheme
    ' as Nothing.
    DialogResult = DialogResult.OK

  End Sub
  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    DialogResult = DialogResult.Cancel
  End Sub
  ''' <summary>
  ''' Create a new Scheme based on teh value in the controls.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function GetScheme() As Scheme
    Dim n As New Scheme

    ' Always save the history type
    n.HistoryType = DirectCast(cboHistoryType.SelectedItem, HistoryType)


    If chkDisableTarget.Checked Then
      n.DisableDateFields = True
    Else
      n.DisableDateFields = False
    End If

    If TypeOf (cboContactTargetDateField.SelectedItem) Is DBFieldDescriptor Then
      n.ContactDateFieldName = DirectCast(cboContactTargetDateField.SelectedItem, DBFieldDescriptor).Name
    End If
    If TypeOf (cboCompanyTargetDateField.SelectedItem) Is DBFieldDescriptor Then
      n.CompanyDateFieldName = DirectCast(cboCompanyTargetDateField.SelectedItem, DBFieldDescriptor).Name
    End If
    If TypeOf (cboGroupTargetDateField.SelectedItem) Is DBFieldDescriptor Then
      n.GroupDateFieldName = DirectCast(cboGroupTargetDateField.SelectedItem, DBFieldDescriptor).Name
    End If
    If TypeOf (cboOppTargetDateField.SelectedItem) Is DBFieldDescriptor Then
      n.OppDateFieldName = DirectCast(cboOppTargetDateField.SelectedItem, DBFieldDescriptor).Name
    End If



    ' When the cleared-date option is checked, DateRecordType keeps whatever a new Scheme starts
    ' with.
    If rbNow.Checked Then
      n.DateRecordType = Scheme.DateRecordTypeEnum.Timestamp
    End If

    'If currentScheme is nothing we are creating a new scheme, which starts out active.
    'If currentScheme is not nothing then we are editing a current scheme and want to keep the "IsActive" boolean as it was.
    If _currentScheme Is Nothing Then
      n.IsActive = True
    Else
      ' An edit keeps the active flag the scheme already had.
      n.IsActive = _currentScheme.IsActive
    End If


    ' One of these is always checked, because the designer checks OnlyWhenOlder and the three
    ' share a group box.
    If rbOverwriteOnlyWhenOlder.Checked Then
      n.Overwrite = Scheme.OverwriteEnum.OnlyWhenOlder
    ElseIf rbOverwriteNever.Checked Then
      n.Overwrite = Scheme.OverwriteEnum.Never
    ElseIf rbOverwriteAlways.Checked Then
      n.Overwrite = Scheme.OverwriteEnum.Always
    End If

    Return n

  End Function
  ''' <summary>
  ''' Determine if we need to restart Act! so that action fields are proerply disabled or not
  ''' </summary>
  ''' <param name="savedScheme"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CheckIfRequiresRestart(ByVal savedScheme As Scheme) As Boolean

    ' Compare new values to old values to find changes
    If _currentScheme Is Nothing Then

      ' A new scheme needs a restart only if it locks its fields.
      Return savedScheme.DisableDateFields

    End If

    ' Inside this function Me.savedScheme and the parameter are the same object, because
    ' btnOK_Click assigns the field first and then passes it in.
    If Me.savedScheme.DisableDateFields <> _currentScheme.DisableDateFields Then
      Return True
    End If

    ' In Visual Basic a Nothing string equals "", so an unset name and an empty one do not count
    ' as a change. A changed field name needs a restart only when the fields are locked.
    If Me.savedScheme.ContactDateFieldName <> _currentScheme.ContactDateFieldName AndAlso Me.savedScheme.DisableDateFields Then
      Return True
    End If

    If Me.savedScheme.CompanyDateFieldName <> _currentScheme.CompanyDateFieldName AndAlso Me.savedScheme.DisableDateFields Then
      Return True
    End If

    If Me.savedScheme.OppDateFieldName <> _currentScheme.OppDateFieldName AndAlso Me.savedScheme.DisableDateFields Then
      Return True
    End If

    If Me.savedScheme.GroupDateFieldName <> _currentScheme.GroupDateFieldName AndAlso Me.savedScheme.DisableDateFields Then
      Return True
    End If

    ' Not required
    Return False

  End Function

  ''' <summary>
  ''' Return the name of the history type selected.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function GetCurrentHistoryTypeName() As String

    If cboHistoryType.SelectedItem IsNot Nothing Then
      Return (DirectCast(cboHistoryType.SelectedItem, HistoryType).Name)
    Else
      Return ""
    End If

  End Function
  ''' <summary>
  ''' Populate date combos with valid date fields
  ''' </summary>
  ''' <remarks>Only sets the combos for the given scope.</remarks>
  Private Sub PopulateDateCombos(ByVal scheme As Scheme)

    cboContactTargetDateField.Items.Clear()

    If scheme IsNot Nothing Then
      cboContactTargetDateField.Populate2(Plugin.ACTAPPL, New String() {"Create Date", "Import Date"}, scheme.ContactDateFieldName)
    Else
      cboContactTargetDateField.Populate2(Plugin.ACTAPPL, New String() {"Create Date", "Import Date"})
    End If
    ' The empty item lets the user clear a choice. It is a String, not a DBFieldDescriptor, so it
    ' counts as no field. With Sorted set, it sorts to the top.
    cboContactTargetDateField.Items.Add("")

    cboCompanyTargetDateField.Items.Clear()

    If scheme IsNot Nothing Then
      cboCompanyTargetDateField.Populate2(Plugin.ACTAPPL, New String() {"Create Date", "Import Date"}, scheme.CompanyDateFieldName)
    Else
      cboCompanyTargetDateField.Populate2(Plugin.ACTAPPL, New String() {"Create Date", "Import Date"})

    End If
    cboCompanyTargetDateField.Items.Add("")

    cboGroupTargetDateField.Items.Clear()

    If scheme IsNot Nothing Then
      cboGroupTargetDateField.Populate2(Plugin.ACTAPPL, New String() {"Create Date", "Import Date"}, scheme.GroupDateFieldName)
    Else
      cboGroupTargetDateField.Populate2(Plugin.ACTAPPL, New String() {"Create Date", "Import Date"})
    End If
    cboGroupTargetDateField.Items.Add("")

    cboOppTargetDateField.Items.Clear()

    If scheme IsNot Nothing Then
      ' The opportunity combo passes a longer name list to Populate2 than the other three.
      cboOppTargetDateField.Populate2(Plugin.ACTAPPL, New String() {"Create Date", "Import Date", "Actual Close Date", "Estimated Close Date", "Stage Start Date", "Open Date"}, scheme.OppDateFieldName)
    Else
      cboOppTargetDateField.Populate2(Plugin.ACTAPPL, New String() {"Create Date", "Import Date", "Actual Close Date", "Estimated Close Date", "Stage Start Date", "Open Date"})

    End If
    cboOppTargetDateField.Items.Add("")

  End Sub

  Private Sub cboContactTargetDateField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboContactTargetDateField.SelectedIndexChanged
    If Not IsAllowed() Then
      MessageBox.Show("You can't select this option as it would conflict with Act! own automation!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' Setting the index to -1 raises SelectedIndexChanged again. IsAllowed then finds no field
      ' and returns True, so the handler does not loop.
      cboContactTargetDateField.SelectedIndex = -1
    End If
  End Sub

  Private Sub cboHistoryType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHistoryType.SelectedIndexChanged
    If Not IsAllowed() Then
      MessageBox.Show("You can't select this option as it would conflict with Act! own automation!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      cboHistoryType.SelectedIndex = -1
    End If
  End Sub
  Private Function IsAllowed() As Boolean

    Dim fieldDescriptor As DBFieldDescriptor
    Dim historyType As HistoryType

    ' Check if None is selected
    fieldDescriptor = TryCast(cboContactTargetDateField.SelectedItem, DBFieldDescriptor)
    ' DirectCast of Nothing gives Nothing, so an empty history selection reaches the check below
    ' without throwing.
    historyType = DirectCast(cboHistoryType.SelectedItem, HistoryType)

    ' The rule only applies when both a contact field and a history type are chosen. The company,
    ' group and opportunity combos are never checked here.
    If fieldDescriptor Is Nothing OrElse historyType Is Nothing Then
      Return True
    End If

    If fieldDescriptor.Name <> "TBL_CONTACT.LASTREACHDATE" AndAlso fieldDescriptor.Name <> "TBL_CONTACT.LASTMEETDATE" AndAlso fieldDescriptor.Name <> "TBL_CONTACT.LASTATTEMPTDATE" Then
      Return True
    Else

      If fieldDescriptor.Name = "TBL_CONTACT.LASTREACHDATE" Then
        Return (historyType.HistoryTypeId <> 1) ' Call
      ElseIf fieldDescriptor.Name = "TBL_CONTACT.LASTMEETDATE" Then
        Return (historyType.HistoryTypeId <> 6) ' Meeting
      ElseIf fieldDescriptor.Name = "TBL_CONTACT.LASTATTEMPTDATE" Then
        Return (historyType.HistoryTypeId <> 0) ' Note
      Else
        Return True ' Not possible

      End If

    End If

  End Function
End Class
