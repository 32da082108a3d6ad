' Dialog where the user picks which style sections (general, colors, fonts, round corners) to load
' or export. The constructor receives the sections a style offers and its name, and the Load
' handler enables only the matching boxes. Each enabled box then starts from its remembered choice
' in the add-in settings. OK saves those choices back and fills ReturnedSections, which the caller
' reads once the dialog returns OK.
Imports Fenmelix.ACTExpo

Public Class frmStyleOptions
    Enum Sections
        GeneralInfo
        ColorInfo
        FontInfo
        RoundCornerInfo
    End Enum

    ''' <summary>
    ''' Filled only by the OK handler, in the fixed order general, colors, fonts, round corners, so
    ''' a caller can rely on that order.
    ''' </summary>
    Friend ReturnedSections As New List(Of Sections)
    ''' <summary>
    ''' Nothing when the parameterless constructor is used, which the Load handler treats as export
    ''' mode and leaves every box's enabled state as designed.
    ''' </summary>
    Private _canBeImportedSections As List(Of Sections)
    Private _origin As String

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal canBeImportedsections As List(Of Sections), styleName As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _canBeImportedSections = canBeImportedsections
        _origin = styleName
    End Sub

    Private Sub frmStyleIOOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' VB string comparison treats Nothing as equal to String.Empty, so a dialog built without
        ' a style name keeps its designed title.
        If _origin <> String.Empty Then
            Text = String.Format("Loading {0} Style", _origin)
        End If

        If _canBeImportedSections IsNot Nothing Then
            chkGeneral.Enabled = _canBeImportedSections.Contains(Sections.GeneralInfo)
            chkColors.Enabled = _canBeImportedSections.Contains(Sections.ColorInfo)
            chkFonts.Enabled = _canBeImportedSections.Contains(Sections.FontInfo)
            chkRoundCorners.Enabled = _canBeImportedSections.Contains(Sections.RoundCornerInfo)
        Else
            ' Fills the caption's placeholder for export and hides the import warning, which has
            ' no meaning when nothing is being loaded.
            gpSections.Text = String.Format(gpSections.Text, "Exported")

            lbImprotWarning.Visible = False
        End If

        ' After the export branch has already filled the placeholder, this second format finds no
        ' placeholder and leaves the caption unchanged.
        gpSections.Text = String.Format(gpSections.Text, "Imported")

        If chkGeneral.Enabled Then
            chkGeneral.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTIMPORT_GENERAL_ON, ApplicationSettings.Location.Either)
        End If
        If chkColors.Enabled Then
            chkColors.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTIMPORT_COLORS_ON, ApplicationSettings.Location.Either)
        End If
        If chkFonts.Enabled Then
            chkFonts.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTIMPORT_FONTS_ON, ApplicationSettings.Location.Either)
        End If
        If chkRoundCorners.Enabled Then
            chkRoundCorners.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTIMPORT_ROUNDCORNERS_ON, ApplicationSettings.Location.Either)
        End If
    End Sub

    ''' <summary>
    ''' Only enabled boxes are saved, so a section the current style lacks keeps the choice
    ''' remembered from an earlier import.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        'remember check states 
        If chkGeneral.Enabled Then Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTIMPORT_GENERAL_ON, chkGeneral.Checked, ApplicationSettings.Location.Either)
        If chkColors.Enabled Then Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTIMPORT_COLORS_ON, chkColors.Checked, ApplicationSettings.Location.Either)
        If chkFonts.Enabled Then Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTIMPORT_FONTS_ON, chkFonts.Checked, ApplicationSettings.Location.Either)
        If chkRoundCorners.Enabled Then Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTIMPORT_ROUNDCORNERS_ON, chkRoundCorners.Checked, ApplicationSettings.Location.Either)

        If chkGeneral.Checked Then
            ReturnedSections.Add(Sections.GeneralInfo)
        End If
        If chkColors.Checked Then
            ReturnedSections.Add(Sections.ColorInfo)
        End If
        If chkFonts.Checked Then
            ReturnedSections.Add(Sections.FontInfo)
        End If
        If chkRoundCorners.Checked Then
            ReturnedSections.Add(Sections.RoundCornerInfo)
        End If

        ' Assigning DialogResult closes a modally shown form and hands this result to the caller.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
