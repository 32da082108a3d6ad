' Wraps a Windows Forms form and classifies it by matching the full name of its runtime type
' against a fixed list of known window and dialog type names, yielding a FormType value. The
' constructor stores the form, Form hands it back, and TypeOfForm works out the classification
' again on every read from that stored reference. A null form, a type name that is not listed, and
' any exception during the lookup all give FormType.Unknown, so callers can branch on the result
' without checking for null first.
Imports System.Windows.Forms

''' <summary>
''' Carries one form and lets a consumer ask which known window it is. The form is set only in the
''' constructor and is never replaced, so repeated reads of TypeOfForm for the same instance match
''' the same type name.
''' </summary>
Public Class EventOpenWindowsArgs
''' <summary>
''' The only state TypeOfForm reads. It may be Nothing if the constructor was given Nothing.
''' </summary>
Private _f As Form
Private _t As FormType

''' <summary>
''' Returns the exact reference passed to the constructor, which may be Nothing. It does not look at
''' TypeOfForm.
''' </summary>
Public ReadOnly Property Form As Form
    Get
        Return _f
    End Get
End Property


''' <summary>
''' Accepts Nothing without complaint. The null case is handled later, when TypeOfForm returns
''' Unknown.
''' </summary>
Public Sub New(f As Form)
    Me._f = f
End Sub

''' <summary>
''' Labels for the windows that TypeOfForm can recognise. Apart from Unknown, each member is
''' returned by exactly one Case below. Most member names repeat the last segment of the matched
''' type name, but a few do not.
''' </summary>
Public Enum FormType
    ''' <summary>
    ''' Listed first with no explicit value, so it is 0 and is also the default of an uninitialised
    ''' FormType variable. That matches its use as the fallback result.
    ''' </summary>
    Unknown
    ActApplication
    SaveCopyForm
    ImportWizardBasePage
    ExportWizardBasePage
    BackupDialog
    BackupPersonal
    RestoreSelectDialog
    RestorePersonal
    SetUserPasswordForm
    FilePrintForm
    QuickPrintOptions
    SortDialog
    ReplaceFieldDialog
    SwapFieldDialog
    CopyFieldDialog
    ActivitiesTabPageFilterDlg
    CustomizeDialog
    ManageInternetLinksForm
    LookupByEntityDialog
    DuplicateContactForm
    AssociationDialog
    LookupByExampleDialog
    AnnualEventsDialog
    LookupContactActivityDialog
    AdvancedQueryDialog
    LookupContactsByAccessDialog
    KeywordSearchDialog
    AccessorPickerDialog
    NuInsertNoteDialog
    NuRecordHistoryDialog
    SecondaryContactForm
    AddRemoveContactDialog
    CompanyLinkDialog
    CompanyContactMapDialog
    SchedDialogOwnerEdit
    ScheduleActivitySeriesDialog
    SeriesWizardSheet
    ManageActivityTypesDialog
    ManageActivityPrioritiesDialog
    ManageResourcesDialog
    ManageDelegatesDialog
    WordProcessor
    Wizard
    ReportFilterDialog
    CreateReportDialog
    ReportDesigner
    DefineFieldsDialog
    DesignerForm
    DashboardDesignerForm
    UserManagementSystem
    TeamManagementSystem
    PasswordPolicyForm
    ContactPickerDialog
    GenericComboBoxDropDownArea
    SelectGroupCompanyDialog
    AddRemoveContactFromCompanyDialog
    AddRemoveContactsDialog
    ClearActivityDialog
    AddEditProductDetailForm
    LoginWindow
    ClearMultipleActivitiesDialog
    TopLineSubEntityForm
    CompanyUnLinkDialog
End Enum

''' <summary>
''' Gets a value that indicates the type of the form.
''' </summary>
Public ReadOnly Property TypeOfForm As FormType
    Get
        ' Any exception raised while reading the type name is swallowed here and turned into
        ' Unknown, so reading this property never throws.
        Try
            If _f IsNot Nothing Then

                ' Type.ToString gives the namespace-qualified name of the runtime type. The match
                ' is against that whole string, so a class derived from a listed type has a
                ' different name and falls to Case Else. For example, a subclass of the Wizard
                ' type in another namespace is reported as Unknown, not Wizard.
                Select Case _f.GetType().ToString
                    Case "Act.UI.ActApplication"
                        Return FormType.ActApplication

                    Case "Act.UI.SaveCopyForm"
                        Return FormType.SaveCopyForm

                    Case "Act.UI.Import.ImportWizardBasePage"
                        Return FormType.ImportWizardBasePage

                    Case "Act.UI.Export.ExportWizardBasePage"
                        Return FormType.ExportWizardBasePage

                    Case "Act.UI.DatabaseMaintenanceDialogs.BackupDialog"
                        Return FormType.BackupDialog

                    Case "Act.UI.DatabaseMaintenanceDialogs.BackupPersonal"
                        Return FormType.BackupPersonal

                    Case "Act.UI.DatabaseMaintenanceDialogs.RestoreSelectDialog"
                        Return FormType.RestoreSelectDialog

                    Case "Act.UI.DatabaseMaintenanceDialogs.RestorePersonal"
                        Return FormType.RestorePersonal

                    Case "Act.UI.Users.SetUserPasswordForm"
                        Return FormType.SetUserPasswordForm

                    Case "Act.UI.Print.QuickPrintOptions"
                        Return FormType.QuickPrintOptions

                    Case "Act.UI.Print.FilePrintForm"
                        Return FormType.FilePrintForm

                    ' Types in the shared forms namespace, such as this sort dialog and the Wizard
                    ' and CustomizeDialog entries, are matched only by their exact name. Derived
                    ' classes are not matched, even when they share this base.
                    Case "Act.Shared.Windows.Forms.SortDialog"
                        Return FormType.SortDialog

                    Case "Act.UI.FieldOperations.ReplaceFieldDialog"
                        Return FormType.ReplaceFieldDialog

                    Case "Act.UI.FieldOperations.SwapFieldDialog"
                        Return FormType.SwapFieldDialog

                    Case "Act.UI.FieldOperations.CopyFieldDialog"
                        Return FormType.CopyFieldDialog

                    Case "Act.UI.TabPage.ActivitiesTabPageFilterDlg"
                        Return FormType.ActivitiesTabPageFilterDlg

                    Case "Act.Shared.Windows.Forms.CustomizeDialog"
                        Return FormType.CustomizeDialog

                    Case "Act.UI.InternetServices.ManageInternetLinksForm"
                        Return FormType.ManageInternetLinksForm

                    Case "Act.UI.Lookups.LookupByEntityDialog"
                        Return FormType.LookupByEntityDialog

                    Case "Act.UI.ContactViews.DuplicateContactForm"
                        Return FormType.DuplicateContactForm

                    Case "Act.UI.Associations.AssociationDialog"
                        Return FormType.AssociationDialog

                    Case "Act.UI.Lookups.LookupByExampleDialog"
                        Return FormType.LookupByExampleDialog

                    Case "Act.UI.Lookups.AnnualEventsDialog"
                        Return FormType.AnnualEventsDialog

                    Case "Act.UI.Lookups.LookupContactActivityDialog"
                        Return FormType.LookupContactActivityDialog

                    Case "Act.UI.AdvancedQuery.AdvancedQueryDialog"
                        Return FormType.AdvancedQueryDialog

                    Case "Act.UI.Lookups.LookupContactsByAccessDialog"
                        Return FormType.LookupContactsByAccessDialog

                    Case "Act.UI.Lookups.KeywordSearchDialog"
                        Return FormType.KeywordSearchDialog

                    Case "Act.Framework.ComponentModel.AccessorPickerDialog"
                        Return FormType.AccessorPickerDialog

                    Case "Act.UI.Notes.NuInsertNoteDialog"
                        Return FormType.NuInsertNoteDialog

                    Case "Act.UI.History.NuRecordHistoryDialog"
                        Return FormType.NuRecordHistoryDialog

                    Case "Act.UI.Contacts.SecondaryContactForm"
                        Return FormType.SecondaryContactForm

                    Case "Act.UI.GroupCompanyPicker.AddRemoveContactDialog"
                        Return FormType.AddRemoveContactDialog

                    Case "Act.UI.Companies.CompanyLinkDialog"
                        Return FormType.CompanyLinkDialog

                    Case "Act.UI.Companies.CompanyContactMapDialog"
                        Return FormType.CompanyContactMapDialog

                    Case "Act.UI.SchedDialogOwnerEdit"
                        Return FormType.SchedDialogOwnerEdit

                    Case "Act.UI.ActivityViews.ScheduleActivitySeriesDialog"
                        Return FormType.ScheduleActivitySeriesDialog

                    Case "Act.UI.ActivityViews.SeriesWizardSheet"
                        Return FormType.SeriesWizardSheet

                    Case "Act.UI.ActivityViews.ManageActivityTypesDialog"
                        Return FormType.ManageActivityTypesDialog

                    Case "Act.UI.ActivityViews.ManageActivityPrioritiesDialog"
                        Return FormType.ManageActivityPrioritiesDialog

                    Case "Act.UI.ActivityViews.ManageResourcesDialog"
                        Return FormType.ManageResourcesDialog

                    Case "Act.UI.ActivityViews.ManageDelegatesDialog"
                        Return FormType.ManageDelegatesDialog

                    Case "Act.UI.WordProcessor.WordProcessor"
                        Return FormType.WordProcessor

                    ' Only a form whose runtime type is exactly this class gives Wizard. The
                    ' import and export wizard pages have their own Case entries by full name.
                    Case "Act.Shared.Windows.Forms.Wizard"
                        Return FormType.Wizard

                    Case "Act.UI.Designer.Report.Dialog.ReportFilterDialog"
                        Return FormType.ReportFilterDialog

                    Case "Act.UI.Designer.Report.Dialog.CreateReportDialog"
                        Return FormType.CreateReportDialog

                    Case "Act.UI.Designer.Report.ReportDesigner"
                        Return FormType.ReportDesigner

                    Case "Act.UI.Database.DefineFieldsDialog"
                        Return FormType.DefineFieldsDialog

                    Case "Act.UI.Designer.Layout.DesignerForm"
                        Return FormType.DesignerForm

                    Case "Act.UI.Dashboard.Designer.DashboardDesignerForm"
                        Return FormType.DashboardDesignerForm

                    Case "Act.UI.Users.UserManagementSystem"
                        Return FormType.UserManagementSystem

                    Case "Act.UI.Teams.TeamManagementSystem"
                        Return FormType.TeamManagementSystem

                    Case "Act.UI.Users.PasswordPolicyForm"
                        Return FormType.PasswordPolicyForm

                    Case "Act.UI.Contacts.ContactPickerDialog"
                        Return FormType.ContactPickerDialog

                    Case "Act.Shared.Windows.Forms.GenericComboBoxDropDownArea"
                        Return FormType.GenericComboBoxDropDownArea

                    Case "Act.UI.GroupCompanyPicker.SelectGroupCompanyDialog"
                        Return FormType.SelectGroupCompanyDialog

                    Case "Act.UI.Companies.AddRemoveContactFromCompanyDialog"
                        Return FormType.AddRemoveContactFromCompanyDialog

                    Case "Act.UI.Groups.AddRemoveContactsDialog"
                        Return FormType.AddRemoveContactsDialog

                    Case "Act.UI.ActivityViews.ClearActivityDialog"
                        Return FormType.ClearActivityDialog

                    ' Here the member name differs from the type name. A form of the base product
                    ' detail type is reported as AddEditProductDetailForm, so code that switches
                    ' on the enum never sees the word Base.
                    Case "Act.UI.OpportunityView.BaseProductDetailForm"
                        Return FormType.AddEditProductDetailForm

                    ' Here too the names differ: the authentication form is reported as
                    ' LoginWindow. Renaming either side breaks the link silently, because nothing
                    ' else ties the string to the member.
                    Case "Act.UI.Database.AuthenticationForm"
                        Return FormType.LoginWindow

                    Case "Act.UI.ActivityViews.ClearMultipleActivitiesDialog"
                        Return FormType.ClearMultipleActivitiesDialog

                    ' This is the only entry whose namespace does not share the prefix used by the
                    ' other entries. It is matched in the same exact, whole-name way.
                    Case "TopLine.Designer.SubEntityForm"
                        Return FormType.TopLineSubEntityForm

                    Case "Act.UI.Companies.CompanyUnLinkDialog"
                        Return FormType.CompanyUnLinkDialog
                    ' Any form type not listed above, including types added to the host later,
                    ' lands here. Callers must treat Unknown as a normal result, not as an error.
                    Case Else
                        Return FormType.Unknown
                End Select
            Else
                ' A wrapper built around Nothing reaches this branch. It gives the same result as
                ' an unrecognised form, so the two cases cannot be told apart from this property
                ' alone.
                Return FormType.Unknown
            End If

        Catch ex As Exception

            ' Shares the Unknown result with the null and unmatched cases. The exception itself is
            ' discarded and is not logged or rethrown.
            Return FormType.Unknown
        End Try
    End Get
End Property

End Class
