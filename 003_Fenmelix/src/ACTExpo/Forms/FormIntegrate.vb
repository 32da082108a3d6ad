' A dialog that lets the user choose in which views the add-on's toolbar button appears. On load,
' each of twelve checkboxes is enabled according to the command's AllowedViews for its view type,
' and checked according to the command's current ShouldShowToolbarButton value for that type. OK
' writes every checkbox state back through the same indexed property and sets DialogResult to OK,
' unless all twelve are unchecked, in which case a message box is shown instead. Cancel sets
' DialogResult to Cancel and writes nothing. The command object passed to the constructor is the
' shared state: the form reads it in Load and writes it only in the OK handler.
Imports System.Windows.Forms
Imports Act.Shared.Windows.Forms

Namespace ACTExpo.Forms
Public Class FormIntegrate
    Inherits System.Windows.Forms.Form

    Private _AppKey As String
    ''' <summary>
    ''' Only its Name is used here, as the caption of the message box shown when the OK check fails.
    ''' </summary>
    Private _Addon As FenmelixAddon
    ''' <summary>
    ''' Both source and destination of the per-view settings. AllowedViews decides which checkboxes
    ''' can be changed, and the indexed ShouldShowToolbarButton property supplies the initial check
    ''' states and receives the user's choices.
    ''' </summary>
    Private _AddonCommandInterface As Command
    Private Key As Microsoft.Win32.RegistryKey


    ''' <summary>
    ''' Icon is assigned after InitializeComponent, so the icon passed in wins over any icon set by
    ''' the designer code.
    ''' </summary>
    Public Sub New(ByVal Addon As FenmelixAddon, ByVal AddonCommandInterface As Command, ByVal Icon As System.Drawing.Icon, ByVal AppKey As String)

        InitializeComponent()
        _Addon = Addon
        _AddonCommandInterface = AddonCommandInterface
        Me.Icon = Icon
        _AppKey = AppKey

    End Sub
    
    ''' <summary>
    ''' Handles the form's Load event, so both the enabled and checked states are filled in just
    ''' before the dialog first appears.
    ''' </summary>
    Private Sub FormIntegrate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Enabled depends only on whether the command permits that view. A disabled checkbox can
        ' still appear checked if ShouldShowToolbarButton returns True for it, and that value is
        ' still written back on OK.
        chkContactDetails.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.ContactDetails)
        chkCompanyDetails.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.CompanyDetails)
        chkGroupDetails.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.GroupDetails)
        chkOpportunityDetails.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.OpportunityDetails)
        chkContactList.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.ContactList)
        chkCompanyList.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.CompanyList)
        chkGroupList.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.GroupList)
        chkOpportunityList.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.OpportunityList)
        chkCalendar.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.Calendar)
        chkTask.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.TaskList)
        chkDashboard.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.Dashboard)
        chkReports.Enabled = _AddonCommandInterface.AllowedViews(ACTFunctions.ViewType.ReportList)

        ' Check states mirror the command's current settings, so pressing OK without changes
        ' writes the same values back.
        chkContactDetails.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactDetails)
        chkCompanyDetails.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyDetails)
        chkGroupDetails.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupDetails)
        chkOpportunityDetails.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityDetails)
        chkContactList.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactList)
        chkCompanyList.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyList)
        chkGroupList.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupList)
        chkOpportunityList.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityList)
        chkCalendar.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Calendar)
        chkTask.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.TaskList)
        chkDashboard.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Dashboard)
        chkReports.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ReportList)

        chkContactDetails.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactDetails)
        chkCompanyDetails.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyDetails)
        chkGroupDetails.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupDetails)
        chkOpportunityDetails.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityDetails)
        chkContactList.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactList)
        chkCompanyList.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyList)
        chkGroupList.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupList)
        chkOpportunityList.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityList)
        chkCalendar.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Calendar)
        chkTask.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.TaskList)
        chkDashboard.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Dashboard)
        chkReports.Checked = _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ReportList)

    End Sub

    ''' <summary>
    ''' Only DialogResult is set, so the command's settings stay exactly as they were loaded.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Accepts the selection only when at least one view keeps the button, then saves all twelve
    ''' settings.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The test counts disabled checkboxes too. For example, if only chkCalendar is checked,
        ' this condition is False and the Else branch saves. If a disabled but checked box
        ' remains, that box alone also lets the save proceed.
        If chkContactDetails.Checked = False AndAlso chkCompanyDetails.Checked = False AndAlso chkGroupDetails.Checked = False AndAlso chkOpportunityDetails.Checked = False AndAlso chkContactList.Checked = False AndAlso chkCompanyList.Checked = False AndAlso chkGroupList.Checked = False AndAlso chkOpportunityList.Checked = False AndAlso chkCalendar.Checked = False AndAlso chkTask.Checked = False AndAlso chkDashboard.Checked = False AndAlso chkReports.Checked = False Then
            ' DialogResult is left unset here, so a dialog shown with ShowDialog stays open for
            ' the user to correct the selection.
            MessageBox.Show("You need to leave at least one checkbox checked, otherwise you won't be able to access the addon anymore.", _Addon.Name)
        Else
            ' Each view type is written from its own checkbox, so this pairing must match the one
            ' used in Load, or settings would move between views.
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactDetails) = chkContactDetails.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyDetails) = chkCompanyDetails.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupDetails) = chkGroupDetails.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityDetails) = chkOpportunityDetails.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactList) = chkContactList.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyList) = chkCompanyList.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupList) = chkGroupList.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityList) = chkOpportunityList.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Calendar) = chkCalendar.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.TaskList) = chkTask.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Dashboard) = chkDashboard.Checked
            _AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ReportList) = chkReports.Checked
            ' Set only after all twelve writes, so a caller that receives OK finds the new
            ' settings already stored on the command.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
End Namespace
