' A settings dialog that loads stored options into its controls when it opens and writes them back
' only when OK is pressed, so Cancel discards every edit. Most options live in the "Settings"
' section of iniSettings, while the data folder comes from the add-on's application settings. The
' two behavior fields are stored as integers and mapped to and from radio buttons in both
' directions. The chosen font and the syntax strings are edited in separate dialogs, and their
' results are kept in this form until OK saves them.
Imports System.IO

Public Class frmInterface
    Dim newAppSettingsLocation As Fenmelix.ACTExpo.ApplicationSettings.Location
    ''' <summary>
    ''' These start as DoNotUpdate and carry the loaded value through to OK, where a checked radio
    ''' button may replace it.
    ''' </summary>
    Dim LocationBehavior As Plugin.Behavior = Behavior.DoNotUpdate
    Dim DetailsBehavior As Plugin.Behavior = Behavior.DoNotUpdate
    ''' <summary>
    ''' Replaced whenever the font dialog returns OK, and saved only in btnOK_Click.
    ''' </summary>
    Dim currentDetailsFont As New DetailsFont

    Private Sub frmInterface_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The stored "1" or "0" string is converted implicitly to Boolean, so "1" checks the box.
        chkLocation.Checked = iniSettings.GetKeyValue("Settings", "LocationOn", "1")
        txtSyntaxLocation.Text = iniSettings.GetKeyValue("Settings", "LocationSyntax", "[Address 1] [Address 2] [City]")
        chkDetails.Checked = iniSettings.GetKeyValue("Settings", "DetailsOn", "0")
        txtSyntaxDetails.Text = iniSettings.GetKeyValue("Settings", "DetailsSyntax", "")
        txtDataFolder.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)
        lbFont.Text = currentDetailsFont.LabelString

        ' A stored number that matches no Case below leaves every radio button in its group
        ' unchecked.
        LocationBehavior = CInt(iniSettings.GetKeyValue("Settings", "LocationBehavior", "0"))
        DetailsBehavior = CInt(iniSettings.GetKeyValue("Settings", "DetailsBehavior", "0"))
        Select Case LocationBehavior
            Case Behavior.DoNotUpdate
                rbLocationDoNotUpdate.Checked = True
            Case Behavior.Update
                rbLocationUpdate.Checked = True
        End Select

        Select Case DetailsBehavior
            Case Behavior.DoNotUpdate
                rbDetailsDoNotUpdate.Checked = True
            Case Behavior.Update
                rbDetailsUpdateOverwrite.Checked = True
            Case Behavior.Append
                rbDetailsUpdateAppend.Checked = True
        End Select
        chkMyRecord.Checked = iniSettings.GetKeyValue("Settings", "SkipMyRecord", "0")
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' The in-memory path is updated along with the user-level setting, so the new folder takes
        ' effect without reloading.
        sDataPath = txtDataFolder.Text
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, txtDataFolder.Text, ApplicationSettings.Location.User)

        If chkLocation.Checked Then
            iniSettings.SetKeyValue("Settings", "LocationOn", "1")
        Else
            iniSettings.SetKeyValue("Settings", "LocationOn", "0")
        End If
        If chkDetails.Checked Then
            iniSettings.SetKeyValue("Settings", "DetailsOn", "1")
        Else
            iniSettings.SetKeyValue("Settings", "DetailsOn", "0")
        End If

        iniSettings.SetKeyValue("Settings", "LocationSyntax", txtSyntaxLocation.Text)
        iniSettings.SetKeyValue("Settings", "DetailsSyntax", txtSyntaxDetails.Text)

        ' If neither button is checked, the value loaded in frmInterface_Load is written back
        ' unchanged.
        If rbLocationUpdate.Checked Then
            LocationBehavior = Behavior.Update
        ElseIf rbLocationDoNotUpdate.Checked Then
            LocationBehavior = Behavior.DoNotUpdate
        End If
        ' Written as integer text so that CInt in frmInterface_Load can read it back.
        iniSettings.SetKeyValue("Settings", "LocationBehavior", CStr(LocationBehavior))

        ' The Overwrite button maps to Behavior.Update, matching the reverse mapping made on load.
        If rbDetailsDoNotUpdate.Checked Then
            DetailsBehavior = Behavior.DoNotUpdate
        ElseIf rbDetailsUpdateAppend.Checked Then
            DetailsBehavior = Behavior.Append
        ElseIf rbDetailsUpdateOverwrite.Checked Then
            DetailsBehavior = Behavior.Update
        End If

        If chkMyRecord.Checked Then
            iniSettings.SetKeyValue("Settings", "SkipMyRecord", "1")
        Else
            iniSettings.SetKeyValue("Settings", "SkipMyRecord", "0")
        End If

        iniSettings.SetKeyValue("Settings", "DetailsBehavior", CStr(DetailsBehavior))
        currentDetailsFont.Save

        ' Setting DialogResult closes the modal dialog and reports OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnSyntax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyntaxDetails.Click
        ' Details syntax is stored on one line with "|" in place of line feeds. For example, "A|B"
        ' opens in the editor as two lines and is joined again with "|" on OK.
        Dim newfrm As New frmEditor(Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, txtSyntaxDetails.Text.Replace("|", vbLf))
        If newfrm.ShowDialog = Windows.Forms.DialogResult.OK Then txtSyntaxDetails.Text = newfrm.rtbSyntax.Text.Replace(vbLf, "|")
    End Sub

    Private Sub btnSyntaxLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyntaxLocation.Click
        ' Location syntax is passed through unchanged, with no "|" conversion.
        Dim newfrm As New frmEditor(Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, txtSyntaxLocation.Text)
        If newfrm.ShowDialog = Windows.Forms.DialogResult.OK Then txtSyntaxLocation.Text = newfrm.rtbSyntax.Text
    End Sub


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With FolderBrowser
            .Description = "Locate the folder which will serve as your data folder"
            ' The current text is used as the starting folder only when that directory exists.
            If Directory.Exists(txtDataFolder.Text) Then .SelectedPath = txtDataFolder.Text
            If .ShowDialog = Windows.Forms.DialogResult.OK Then txtDataFolder.Text = .SelectedPath
        End With
    End Sub

    Private Sub btnEditNextNumber_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditNextNumber.Click
        ' The result of this dialog is ignored; nothing on this form changes.
        Dim frmNextNumber As New frmNextNumber
        frmNextNumber.ShowDialog()
    End Sub

    Private Sub btnFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFont.Click
        FontDialog1.Font = currentDetailsFont.Font
        If FontDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Only the in-memory font changes here, so cancelling the settings dialog afterwards
            ' keeps the saved font.
            currentDetailsFont = New DetailsFont(FontDialog1.Font)
            lbFont.Text = currentDetailsFont.LabelString
        End If
    End Sub
End Class
