' Wraps a Windows Forms window handed to an open-window event and classifies it as a FormType
' value by comparing the window's runtime type name against a fixed table of type-name strings.
' The constructor stores the form. Form returns it unchanged, and TypeOfForm works out the
' classification again on each read, with nothing cached. Any type name not in the table gives
' Unknown, as does a missing form or any exception during the lookup. Consumers compare the result
' against FormType members, including alias names that share a value with a primary member.
Imports System.Windows.Forms

''' <summary>
''' Immutable event payload: the form is set once in the constructor, and both properties only read
''' it, so one instance can be handed to several listeners.
''' </summary>
Public Class EventOpenWindowsArgs
    ''' <summary>
    ''' The form being reported. It may be Nothing, because the constructor does not check its
    ''' argument and TypeOfForm has a branch for that case.
    ''' </summary>
    Private _f As Form
    Private _t As FormType
    ''' <summary>
    ''' Accepts any Form, including Nothing. Classification is deferred until TypeOfForm is read, so
    ''' building the object costs only one field assignment.
    ''' </summary>
    Public Sub New(ByVal f As Form)
        _f = f
    End Sub
    ''' <summary>
    ''' Returns the exact instance passed to the constructor, so listeners can act on the live
    ''' window after checking TypeOfForm.
    ''' </summary>
    Public ReadOnly Property Form() As Form
        Get
            Return _f
        End Get
    End Property
    ''' <summary>
    ''' Computes the classification on every read by matching the form's full type name against the
    ''' table below. A matched case assigns to the property name, which becomes the return value
    ''' once control falls out of the Select, If and Try blocks. Unmatched, missing or failing cases
    ''' Return Unknown at once.
    ''' </summary>
    Public ReadOnly Property TypeOfForm() As FormType
        Get
            ' Any exception during the type-name lookup is turned into Unknown by the Catch, so
            ' reading this property never throws to the event listener.
            Try

                ' A form of Nothing cannot report a type, so it skips the table and goes to the
                ' Else branch, which returns Unknown.
                If _f IsNot Nothing Then
                    ' GetType.ToString yields the namespace-qualified runtime type name, for
                    ' example "Act.UI.SaveCopyForm", so only exact full names match. A subclass of
                    ' a listed form has its own full name and falls through to Case Else, giving
                    ' Unknown.
                    Select Case _f.GetType.ToString
                        Case "Act.UI.ActApplication"
                            ' Each branch only sets the pending return value. Because at most one
                            ' Case runs, the value set here reaches End Get unchanged. For
                            ' example, the main window type yields ActApplication, value 1.
                            TypeOfForm = EventOpenWindowsArgs.FormType.ActApplication
                        Case "Act.UI.SaveCopyForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SaveCopyForm
                        Case "Act.UI.Import.ImportWizardBasePage"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ImportWizardBasePage
                        Case "Act.UI.Export.ExportWizardBasePage"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ExportWizardBasePage
                        Case "Act.UI.DatabaseMaintenanceDialogs.BackupDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.BackupDialog
                        Case "Act.UI.DatabaseMaintenanceDialogs.BackupPersonal"
                            TypeOfForm = EventOpenWindowsArgs.FormType.BackupPersonal
                        Case "Act.UI.DatabaseMaintenanceDialogs.RestoreSelectDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.RestoreSelectDialog
                        Case "Act.UI.DatabaseMaintenanceDialogs.RestorePersonal"
                            TypeOfForm = EventOpenWindowsArgs.FormType.RestorePersonal
                        Case "Act.UI.Users.SetUserPasswordForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SetUserPasswordForm
                        Case "Act.UI.Print.QuickPrintOptions"
                            TypeOfForm = EventOpenWindowsArgs.FormType.QuickPrintOptions
                        Case "Act.UI.Print.FilePrintForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.FilePrintForm
                        Case "Act.Shared.Windows.Forms.SortDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SortDialog
                        Case "Act.UI.FieldOperations.ReplaceFieldDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ReplaceFieldDialog
                        Case "Act.UI.FieldOperations.SwapFieldDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SwapFieldDialog
                        Case "Act.UI.FieldOperations.CopyFieldDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.CopyFieldDialog
                        Case "Act.UI.TabPage.ActivitiesTabPageFilterDlg"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ActivitiesTabPageFilterDlg
                        Case "Act.Shared.Windows.Forms.CustomizeDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.CustomizeDialog
                        Case "Act.UI.InternetServices.ManageInternetLinksForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ManageInternetLinksForm
                        Case "Act.UI.Lookups.LookupByEntityDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.LookupByEntityDialog
                        Case "Act.UI.ContactViews.DuplicateContactForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.DuplicateContactForm
                        Case "Act.UI.Associations.AssociationDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.AssociationDialog
                        Case "Act.UI.Lookups.LookupByExampleDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.LookupByExampleDialog
                        Case "Act.UI.Lookups.AnnualEventsDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.AnnualEventsDialog
                        Case "Act.UI.Lookups.LookupContactActivityDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.LookupContactActivityDialog
                        Case "Act.UI.AdvancedQuery.AdvancedQueryDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.AdvancedQueryDialog
                        Case "Act.UI.Lookups.LookupContactsByAccessDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.LookupContactsByAccessDialog
                        Case "Act.UI.Lookups.KeywordSearchDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.KeywordSearchDialog
                        Case "Act.Framework.ComponentModel.AccessorPickerDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.AccessorPickerDialog
                        Case "Act.UI.Notes.NuInsertNoteDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.NuInsertNoteDialog
                        Case "Act.UI.History.NuRecordHistoryDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.NuRecordHistoryDialog
                        Case "Act.UI.Contacts.SecondaryContactForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SecondaryContactForm
                        Case "Act.UI.GroupCompanyPicker.AddRemoveContactDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.AddRemoveContactDialog
                        Case "Act.UI.Companies.CompanyLinkDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.CompanyLinkDialog
                        Case "Act.UI.Companies.CompanyContactMapDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.CompanyContactMapDialog
                        Case "Act.UI.SchedDialogOwnerEdit"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SchedDialogOwnerEdit
                        Case "Act.UI.ActivityViews.ScheduleActivitySeriesDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ScheduleActivitySeriesDialog
                        Case "Act.UI.ActivityViews.SeriesWizardSheet"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SeriesWizardSheet
                        Case "Act.UI.ActivityViews.ManageActivityTypesDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ManageActivityTypesDialog
                        Case "Act.UI.ActivityViews.ManageActivityPrioritiesDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ManageActivityPrioritiesDialog
                        Case "Act.UI.ActivityViews.ManageResourcesDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ManageResourcesDialog
                        Case "Act.UI.ActivityViews.ManageDelegatesDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ManageDelegatesDialog
                        Case "Act.UI.WordProcessor.WordProcessor"
                            TypeOfForm = EventOpenWindowsArgs.FormType.WordProcessor
                        Case "Act.Shared.Windows.Forms.Wizard"
                            TypeOfForm = EventOpenWindowsArgs.FormType.Wizard
                        Case "Act.UI.Designer.Report.Dialog.ReportFilterDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ReportFilterDialog
                        Case "Act.UI.Designer.Report.Dialog.CreateReportDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.CreateReportDialog
                        Case "Act.UI.Designer.Report.ReportDesigner"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ReportDesigner
                        Case "Act.UI.Database.DefineFieldsDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.DefineFieldsDialog
                        Case "Act.UI.Designer.Layout.DesignerForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.DesignerForm
                        Case "Act.UI.Dashboard.Designer.DashboardDesignerForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.DashboardDesignerForm
                        Case "Act.UI.Users.UserManagementSystem"
                            TypeOfForm = EventOpenWindowsArgs.FormType.UserManagementSystem
                        Case "Act.UI.Teams.TeamManagementSystem"
                            TypeOfForm = EventOpenWindowsArgs.FormType.TeamManagementSystem
                        Case "Act.UI.Users.PasswordPolicyForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.PasswordPolicyForm
                        Case "Act.UI.Contacts.ContactPickerDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ContactPickerDialog
                        Case "Act.Shared.Windows.Forms.GenericComboBoxDropDownArea"
                            TypeOfForm = EventOpenWindowsArgs.FormType.GenericComboBoxDropDownArea
                        Case "Act.UI.GroupCompanyPicker.SelectGroupCompanyDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SelectGroupCompanyDialog
                        Case "Act.UI.Companies.AddRemoveContactFromCompanyDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.AddRemoveContactFromCompanyDialog
                        Case "Act.UI.Groups.AddRemoveContactsDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.AddRemoveContactsDialog
                        Case "Act.UI.ActivityViews.ClearActivityDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ClearActivityDialog
                        Case "Act.UI.OpportunityView.BaseProductDetailForm"
                            ' The enum member name differs from the matched class name here: a
                            ' base product-detail form is reported as AddEditProductDetailForm
                            ' (59). Listeners must test for that member, because no member carries
                            ' the class's own name.
                            TypeOfForm = EventOpenWindowsArgs.FormType.AddEditProductDetailForm
                        Case "Act.UI.Database.AuthenticationForm"
                            ' An authentication form is reported as LoginWindow (60), which the
                            ' enum also exposes under the alias Login.
                            TypeOfForm = EventOpenWindowsArgs.FormType.LoginWindow
                        Case "Act.UI.ActivityViews.ClearMultipleActivitiesDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.ClearMultipleActivitiesDialog
                        Case "TopLine.Designer.SubEntityForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.TopLineSubEntityForm
                        Case "Act.UI.Companies.CompanyUnLinkDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.CompanyUnLinkDialog
                        Case "Act.UI.CriteriaDlg.EditCriteriaDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.EditCriteriaDialog
                        Case "Act.UI.Preferences.OptionsForm"
                            ' The options form is reported under the member name
                            ' PreferencesOptionsForm (65), not under its own class name.
                            TypeOfForm = EventOpenWindowsArgs.FormType.PreferencesOptionsForm
                        Case "Act.UI.SoloCopyForm"
                            ' The member name SolyCopyForm (66) is what callers must compare
                            ' against for this window type.
                            TypeOfForm = EventOpenWindowsArgs.FormType.SolyCopyForm
                        Case "Act.UI.MaintenanceManager.EMBACProgressForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.EMBACProgressForm
                        Case "Act.UI.SyncSetup.SyncSetupWizard"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SyncSetupWizard
                        Case "Act.UI.DatabaseMaintenanceDialogs.RestoreDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.RestoreDialog
                        Case "Act.UI.DatabaseMaintenanceDialogs.RestoreDatabaseAs"
                            TypeOfForm = EventOpenWindowsArgs.FormType.RestoreDatabaseAs
                        Case "Act.UI.History.SplitHistoryPromptDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SplitHistoryPromptDialog
                        Case "Act.UI.SchedDialogUserView"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SchedDialogUserView
                        Case "Act.UI.AlarmListNonModalDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.AlarmListNonModalDialog
                        Case "Act.UI.SnoozeAlarmDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.SnoozeAlarmDialog
                        Case "Tables4Act.Controls.EditRecordForm"
                            TypeOfForm = EventOpenWindowsArgs.FormType.EditRecordForm
                        Case "Act.UI.Widgets.DateRangeSelectionDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.DateRangeSelectionDialog
                        Case "DevComponents.DotNetBar.frmCustomize"
                            ' A toolbar customize form from a third-party UI library is reported
                            ' as CustomizeToolbar (77). It is told apart from the CustomizeDialog
                            ' branch above only by its different full type name.
                            TypeOfForm = EventOpenWindowsArgs.FormType.CustomizeToolbar
                        Case "Act.UI.Calendar.Views.CalendarUserPickerDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.CalendarUserPickerDialog
                        Case "Act.UI.Users.UserPickerDialog"
                            TypeOfForm = EventOpenWindowsArgs.FormType.UserPickerDialog
                        Case Else
                            ' An unrecognized type name returns immediately with Unknown (0), so
                            ' the value a listener sees for an untracked window is the same as for
                            ' a missing form or a failed lookup.
                            Return EventOpenWindowsArgs.FormType.Unknown

                    End Select
                Else
                    ' Reached when the form is Nothing. Unknown is returned without touching
                    ' GetType, which would otherwise throw on a null reference.
                    Return EventOpenWindowsArgs.FormType.Unknown
                End If

            Catch ex As Exception
                ' Swallows the exception and reports Unknown, so a failure cannot be told apart
                ' from an unrecognized window by this result alone.
                Return EventOpenWindowsArgs.FormType.Unknown
            End Try
        End Get
    End Property
#Region "Enumeration"
    ''' <summary>
    ''' Primary members run without gaps from Unknown = 0 to UserPickerDialog = 79, and TypeOfForm
    ''' returns only these. The later names either alias one of them or take values from 80 upward.
    ''' </summary>
    Public Enum FormType
        ''' <summary>
        ''' Zero is both the enum's default value and the result for every failure path, so an
        ''' uninitialized FormType variable also reads as Unknown.
        ''' </summary>
        Unknown = 0
        ''' <summary>
        ''' Values of primary members run in table order, with one exception: FilePrintForm is 10
        ''' and QuickPrintOptions is 11, while the Select tests QuickPrintOptions first. Match order
        ''' does not affect values, because each name maps to a fixed member.
        ''' </summary>
        ActApplication = 1
        SaveCopyForm = 2
        ImportWizardBasePage = 3
        ExportWizardBasePage = 4
        BackupDialog = 5
        BackupPersonal = 6
        RestoreSelectDialog = 7
        RestorePersonal = 8
        SetUserPasswordForm = 9
        FilePrintForm = 10
        QuickPrintOptions = 11
        SortDialog = 12
        ReplaceFieldDialog = 13
        SwapFieldDialog = 14
        CopyFieldDialog = 15
        ActivitiesTabPageFilterDlg = 16
        CustomizeDialog = 17
        ManageInternetLinksForm = 18
        LookupByEntityDialog = 19
        DuplicateContactForm = 20
        AssociationDialog = 21
        LookupByExampleDialog = 22
        AnnualEventsDialog = 23
        LookupContactActivityDialog = 24
        AdvancedQueryDialog = 25
        LookupContactsByAccessDialog = 26
        KeywordSearchDialog = 27
        AccessorPickerDialog = 28
        NuInsertNoteDialog = 29
        NuRecordHistoryDialog = 30
        SecondaryContactForm = 31
        AddRemoveContactDialog = 32
        CompanyLinkDialog = 33
        CompanyContactMapDialog = 34
        SchedDialogOwnerEdit = 35
        ScheduleActivitySeriesDialog = 36
        SeriesWizardSheet = 37
        ManageActivityTypesDialog = 38
        ManageActivityPrioritiesDialog = 39
        ManageResourcesDialog = 40
        ManageDelegatesDialog = 41
        WordProcessor = 42
        Wizard = 43
        ReportFilterDialog = 44
        CreateReportDialog = 45
        ReportDesigner = 46
        DefineFieldsDialog = 47
        DesignerForm = 48
        DashboardDesignerForm = 49
        UserManagementSystem = 50
        TeamManagementSystem = 51
        PasswordPolicyForm = 52
        ContactPickerDialog = 53
        GenericComboBoxDropDownArea = 54
        SelectGroupCompanyDialog = 55
        AddRemoveContactFromCompanyDialog = 56
        AddRemoveContactsDialog = 57
        ClearActivityDialog = 58
        AddEditProductDetailForm = 59
        LoginWindow = 60
        ClearMultipleActivitiesDialog = 61
        TopLineSubEntityForm = 62
        CompanyUnLinkDialog = 63
        EditCriteriaDialog = 64
        PreferencesOptionsForm = 65
        SolyCopyForm = 66
        EMBACProgressForm = 67
        SyncSetupWizard = 68
        RestoreDialog = 69
        RestoreDatabaseAs = 70
        SplitHistoryPromptDialog = 71
        SchedDialogUserView = 72
        AlarmListNonModalDialog = 73
        SnoozeAlarmDialog = 74
        EditRecordForm = 75
        DateRangeSelectionDialog = 76
        CustomizeToolbar = 77
        CalendarUserPickerDialog = 78
        UserPickerDialog = 79
        ' The names the add-ons give these windows.
        HistoryRecord = NuRecordHistoryDialog
        ''' <summary>
        ''' Aliases are equal to their targets, so a result of NuRecordHistoryDialog (30) compares
        ''' equal to HistoryRecord, History and EditHistory. Converting such a value to text may
        ''' yield any one of the names that share it, because .NET does not specify which name it
        ''' picks when several members share a value.
        ''' </summary>
        History = NuRecordHistoryDialog
        EditHistory = NuRecordHistoryDialog
        Activity = ClearActivityDialog
        ClearAppointmentMultiple = ClearMultipleActivitiesDialog
        Login = LoginWindow
        ''' <summary>
        ''' ACT_MAIN and MDIForm both equal ActApplication (1), so checks for either alias match the
        ''' main application window.
        ''' </summary>
        ACT_MAIN = ActApplication
        MDIForm = ActApplication
        FrmLookup = LookupByEntityDialog
        ActivityEditor = SchedDialogOwnerEdit
        ' The contact relationship ("liaison") window.
        SAGECRM_LIAISON = AssociationDialog
        ' Windows no host window above stands for.
        HistoryNew = 80
        ''' <summary>
        ''' TypeOfForm never returns HistoryNew through SAGECRM_GROUPMEMBER (80–89), because no Case
        ''' maps to them. A comparison of its result with any of these is always False. The numbers
        ''' 83 and 85 have no member.
        ''' </summary>
        SchedDialogForm = 81
        ActivityEdit = 82
        ''' <summary>
        ''' ActivityTemplate skips 83 and SAGECRM_CONTACTOP skips 85. Casting those integers to
        ''' FormType gives an unnamed value that matches no member.
        ''' </summary>
        ActivityTemplate = 84
        SAGECRM_CONTACTOP = 86
        SAGECRM_OPPORTUNITY = 87
        SAGECRM_COMPLIAISON = 88
        SAGECRM_GROUPMEMBER = 89
    End Enum
#End Region
End Class
