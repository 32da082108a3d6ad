' An options dialog that edits the add-in's display and lookup preferences, all stored under the
' local-computer settings location. The constructor records which table the caller is working
' with. On Load, every preference is copied into its control, and that stored table picks the
' starting tab. OK writes every control back under the same keys and sets the dialog result, while
' Cancel only sets the result, so edits are discarded. The Help menu items pass straight through
' to the add-in's manual, about window and update check.
Imports Fenmelix.ActExpo

Public Class frmOptions

    ''' <summary>
    ''' Each setting's returned value is assigned directly to a Checked property, so it must be a
    ''' Boolean or something that converts to one.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        chkShowContactFavorites.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.SHOW_CONTACTFAVORITES, ACTExpo.ApplicationSettings.Location.LocalComputer)
        chkShowCompanyFavorites.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.SHOW_COMPANYFAVORITES, ACTExpo.ApplicationSettings.Location.LocalComputer)
        chkShowGroupFavorites.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.SHOW_GROUPFAVORITES, ACTExpo.ApplicationSettings.Location.LocalComputer)
        chkShowOppFavorites.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.SHOW_OPPFAVORITES, ACTExpo.ApplicationSettings.Location.LocalComputer)

        ' Only an exact True selects full naming; any other stored value falls to the
        ' last-name-first choice, so one of the two radio buttons is always selected after load.
        If ThisAddon.ApplicationSettings.GetSetting(AppSettings.CONTACTNAMING_USEFULLNAME, ACTExpo.ApplicationSettings.Location.LocalComputer) = True Then
            rbFullName.Checked = True
        Else
            rbLastNameFirst.Checked = True
        End If

        chkDoNotShow.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.ADDWINDOW_DONOTSHOW, ACTExpo.ApplicationSettings.Location.LocalComputer)
        chkAppendCountContact.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.APPENDCOUNT_CONTACTLOOKUP, ACTExpo.ApplicationSettings.Location.LocalComputer)
        chkAppendCountCompany.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.APPENDCOUNT_COMPANYLOOKUP, ACTExpo.ApplicationSettings.Location.LocalComputer)
        chkAppendCountGroup.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.APPENDCOUNT_GROUPLOOKUP, ACTExpo.ApplicationSettings.Location.LocalComputer)
        chkAppendCountOpp.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.APPENDCOUNT_OPPLOOKUP, ACTExpo.ApplicationSettings.Location.LocalComputer)
        chkPromptResetLookup.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.PROMPT_BEFORELOOKUPRESET, ACTExpo.ApplicationSettings.Location.LocalComputer)
        chkAppendCompanyName.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.APPEND_COMPANYNAME, ACTExpo.ApplicationSettings.Location.LocalComputer)

        ' The enum's numeric value is used as the tab index, so tab order must match the TableType
        ' order; for example, an underlying value of 2 opens the third tab.
        TabControl1.SelectedIndex = _tt
    End Sub
    ''' <summary>
    ''' Set once in the constructor and read only in Load, where it chooses the initial tab.
    ''' </summary>
    Private _tt As ACTFunctions.TableType
    ''' <summary>
    ''' The only constructor shown, so callers must say which table the dialog opens on.
    ''' </summary>
    Public Sub New(ByVal tt As ACTFunctions.TableType)
        InitializeComponent()
        _tt = tt
    End Sub

    ''' <summary>
    ''' Writes every control under the same keys and location that Load reads, so the next opening
    ''' shows exactly what was saved here.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SHOW_CONTACTFAVORITES, chkShowContactFavorites.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SHOW_COMPANYFAVORITES, chkShowCompanyFavorites.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SHOW_GROUPFAVORITES, chkShowGroupFavorites.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SHOW_OPPFAVORITES, chkShowOppFavorites.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ' The naming choice is stored as rbFullName.Checked alone, so choosing last-name-first
        ' saves False, which Load maps back to that radio button.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.CONTACTNAMING_USEFULLNAME, rbFullName.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDWINDOW_DONOTSHOW, chkDoNotShow.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.APPENDCOUNT_CONTACTLOOKUP, chkAppendCountContact.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.APPENDCOUNT_COMPANYLOOKUP, chkAppendCountCompany.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.APPENDCOUNT_GROUPLOOKUP, chkAppendCountGroup.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.APPENDCOUNT_OPPLOOKUP, chkAppendCountOpp.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.PROMPT_BEFORELOOKUPRESET, chkPromptResetLookup.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.APPEND_COMPANYNAME, chkAppendCompanyName.Checked, ACTExpo.ApplicationSettings.Location.LocalComputer)

        ' Setting DialogResult on a modally shown form closes it and returns OK to the caller,
        ' after all settings have been written.
        DialogResult = DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' No settings are written, so anything changed in the dialog is dropped.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click
        ThisAddon.OpenOnlineManual()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        ' A fresh Update object is built on each click, given the add-in, and asked to check for a
        ' newer release.
        Dim objUpdate As New Update(ThisAddon)
        objUpdate.CheckForUpdate()
    End Sub
End Class
