''' <summary>
''' A modal dialog where the user chooses which style sections (general, colors, fonts, fields,
''' callouts) to include when a style is imported or exported. If the constructor receives a list,
''' only those sections can be picked for import; with no list, the group caption reads as an
''' export. On load, each enabled checkbox is restored from remembered application settings. On OK,
''' the enabled choices are saved back, each checked section is added to ReturnedSections, and the
''' dialog closes with OK, so callers should read ReturnedSections after an OK result.
''' </summary>
Public Class frmStyleOptions
    Public Enum Sections
        GeneralInfo
        ColorInfo
        FontInfo
        FieldInfo
        CalloutInfo
    End Enum
    ''' <summary>
    ''' Only btnOK_Click fills this, adding sections in the enum's declaration order.
    ''' </summary>
    Friend ReturnedSections As New List(Of Sections)
    ''' <summary>
    ''' This stays Nothing with the parameterless constructor, which makes Load treat the dialog as
    ''' an export.
    ''' </summary>
    Private _canBeImportedSections As List(Of Sections)
    Private _origin As String

    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal canBeImportedsections As List(Of Sections), ByVal styleName As String)
        InitializeComponent()
        _canBeImportedSections = canBeImportedsections
        _origin = styleName
    End Sub

    Private Sub frmStyleIOOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Load from AppSettings
        If _origin <> String.Empty Then Me.Text = String.Format("Loading {0} Style", _origin)
        ' Each box is enabled only if its section is in the list, e.g. a list of ColorInfo and
        ' FontInfo leaves only chkColors and chkFonts usable.
        If _canBeImportedSections IsNot Nothing Then
            chkGeneral.Enabled = _canBeImportedSections.Contains(Sections.GeneralInfo)
            chkColors.Enabled = _canBeImportedSections.Contains(Sections.ColorInfo)
            chkFonts.Enabled = _canBeImportedSections.Contains(Sections.FontInfo)
            chkFields.Enabled = _canBeImportedSections.Contains(Sections.FieldInfo)
            chkCallouts.Enabled = _canBeImportedSections.Contains(Sections.CalloutInfo)
        Else
            ' The caption is used as a format string whose {0} placeholder receives the mode word.
            gpSections.Text = String.Format(gpSections.Text, "Exported")
            lbImprotWarning.Visible = False
        End If
        gpSections.Text = String.Format(gpSections.Text, "Imported")
        ' With no stored setting the default 1 converts to checked; a disabled box keeps its
        ' designer state.
        If chkGeneral.Enabled Then chkGeneral.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTIMPORT_GENERAL_ON, 1)
        If chkColors.Enabled Then chkColors.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTIMPORT_COLORS_ON, 1)
        If chkFonts.Enabled Then chkFonts.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTIMPORT_FONTS_ON, 1)
        ' The fields choice is stored under the borders key, the same key btnOK_Click writes.
        If chkFields.Enabled Then chkFields.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTIMPORT_BORDERS_ON, 1)
        If chkCallouts.Enabled Then chkCallouts.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTIMPORT_CALLOUTS_ON, 1)

    End Sub

    ''' <summary>
    ''' Only the enabled choices are saved; a disabled one keeps its remembered setting.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Saving settings
        If chkGeneral.Enabled Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTIMPORT_GENERAL_ON, chkGeneral.Checked)
        If chkColors.Enabled Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTIMPORT_COLORS_ON, chkColors.Checked)
        If chkFonts.Enabled Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTIMPORT_FONTS_ON, chkFonts.Checked)
        If chkFields.Enabled Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTIMPORT_BORDERS_ON, chkFields.Checked)
        If chkCallouts.Enabled Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTIMPORT_CALLOUTS_ON, chkCallouts.Checked)

        'getting selected options and setting DialogResult
        If chkGeneral.Checked Then ReturnedSections.Add(Sections.GeneralInfo)
        If chkColors.Checked Then ReturnedSections.Add(Sections.ColorInfo)
        If chkFonts.Checked Then ReturnedSections.Add(Sections.FontInfo)
        If chkFields.Checked Then ReturnedSections.Add(Sections.FieldInfo)
        If chkCallouts.Checked Then ReturnedSections.Add(Sections.CalloutInfo)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
