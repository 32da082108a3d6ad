' 013's style editor from the main window (colours, sizes and a Google font saved on the service,
' reverted, kept open when the service refuses them; style files exported and imported by group, a
' gallery style), its custom style sheet (with the style, or at once by Apply) and the layout editor
' (spans saved on the service, nothing new or a span over 12 refused).
Imports Fenmelix.AutomaticWebFormsV2
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

<Collection("WebFormsV2")>
Public Class StyleTests
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' Returns True only so that a click can end an answer function, as in "Return Click(f,
    ''' "btnOK")".
    ''' </summary>
    Private Shared Function Click(ByVal f As Form, ByVal button As String) As Boolean
        WebFormsV2Host.Find(Of Button)(f, button).PerformClick()
        Return True
    End Function

    Private Shared Sub Pick(ByVal f As Form, ByVal picker As String, ByVal color As String)
        ' Sets the picker's HTMLColor by late binding, so no reference to the picker's type is
        ' needed. Find searches all nested controls, and Single throws unless exactly one control
        ' has that name.
        CallByName(f.Controls.Find(picker, True).Single(), "HTMLColor", CallType.Let, color)
    End Sub

    ''' <summary>A new account's form of the name, its window of the main window's menu item answered as
    ''' given; returns the windows answered.</summary>
    Private Function Edit(ByVal name As String, ByVal menuItem As String, ByVal answers As Dictionary(Of String, Func(Of Form, Boolean))) As List(Of String)
        ' A fresh account per call keeps Saved's Single() true, because the account then holds
        ' only this form.
        Dim user = Host.Account()
        Host.NewForm(user, name, {WebFormsV2Host.Field("TBL_CONTACT.FIRSTNAME", "First Name"), WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        ' In the lists returned here, the assertions place each window before the window that
        ' opened it, with frmMain always last. A message box appears as "MessageBoxForm|" followed
        ' by its text.
        Return Host.Main(Sub(f)
                             WebFormsV2Host.SelectForm(f, name)
                             WebFormsV2Host.Menu(f, menuItem)
                             WebFormsV2Host.Reloaded(f)
                         End Sub, answers)
    End Function

    ''' <summary>The form as the service holds it (the account's only one).</summary>
    Private Function Saved() As AutoFormV2
        ' Reads the plugin's current user and core database name through the host's member access.
        ' Single throws if the account holds zero or several V2 forms.
        Dim user = CType(WebFormsV2Host.Member("Plugin", "CustomerUser"), CustomerUser)
        Return Host.Client.GetV2Forms(user.APIKey, CStr(WebFormsV2Host.Member("Plugin", "CoreDatabaseName"))).Single()
    End Function

    ''' <summary>Answers a file dialog with the file, as a user types its name and clicks Save or Open.</summary>
    Private Shared Function Choose(ByVal path As String) As Func(Of Form, Boolean)
        Return Function(f)
                   ' The answered form's "owner" member gives the dialog. Its private file-name
                   ' box and open/save button are reached by reflection and driven as a user would
                   ' drive them.
                   Dim dialog = WebFormsV2Host.Field(f, "owner")
                   Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                   ' If either field is missing, GetField returns Nothing, the cast gives Nothing,
                   ' and the property access throws.
                   CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = path
                   CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Answers the style options with only the given groups chosen.</summary>
    Private Shared Function Groups(ParamArray boxes As String()) As Func(Of Form, Boolean)
        Return Function(f)
                   ' All four boxes are set every time, ticked only when named. That way a box the
                   ' window had ticked can't stay in the choice.
                   For Each box In {"chkGeneral", "chkColors", "chkFonts", "chkRoundCorners"}
                       WebFormsV2Host.Find(Of CheckBox)(f, box).Checked = boxes.Contains(box)
                   Next
                   Return Click(f, "btnOK")
               End Function
    End Function

    <Fact>
    Public Sub StyleEditorSavesColoursSizesAndGoogleFontOnTheService()
        Dim opened = Edit("Styled V2", "mnuEditFormStyle", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditStyle", Function(f)
                                 ' The colour and size set here are the values the assertions
                                 ' below read back from the service.
                                 Pick(f, "cpTextColor", "#123456")
                                 WebFormsV2Host.Find(Of NumericUpDown)(f, "udTitleFontSize").Value = 30
                                 WebFormsV2Host.Find(Of TabControl)(f, "TabControl1").SelectedTab = WebFormsV2Host.Find(Of TabPage)(f, "TabPage3")
                                 ' The first click, with the family box still empty, raises the
                                 ' "Enter the name of the font first." box that the assertion
                                 ' lists first. The second click, after "Open Sans" is typed, is
                                 ' the one that takes.
                                 Click(f, "btnQuickAddGoogleFont")
                                 WebFormsV2Host.Find(Of TextBox)(f, "txtFontFamily").Text = "Open Sans"
                                 Click(f, "btnQuickAddGoogleFont")
                                 Return Click(f, "btnOK")
                             End Function}})
        Assert.Equal({"MessageBoxForm|Enter the name of the font first.", "frmEditStyle", "frmMain"}, opened)
        Dim data = Saved().Data
        Assert.Equal("#123456", data.TextColor)
        Assert.Equal(30, data.TitleFontSize)
        Assert.Equal("Open Sans", data.FontFamily)
        ' Worked value: the family "Open Sans" is stored as "family=Open+Sans", with the space
        ' turned into a plus.
        Assert.Equal("family=Open+Sans", data.GoogleParameters)
        ' The title is still the form's name, so saving the style leaves it in place.
        Assert.Equal("Styled V2", data.Title)
    End Sub

    <Fact>
    Public Sub RevertSavesTheStyleTheWindowOpenedWith()
        Dim applied As String = Nothing
        Dim opened = Edit("Reverted V2", "mnuEditFormStyle", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditStyle", Function(f)
                                 Pick(f, "cpButtonBackgroundColor", "#AA0000")
                                 ' Apply saves while the window stays open, which is why applied
                                 ' can read the service's value in the middle of the edit.
                                 Click(f, "btnApply")
                                 applied = Saved().Data.ButtonBackColor
                                 ' Revert writes back the style the window opened with. Cancel
                                 ' then closes without another save, so the last assertion sees
                                 ' Revert's result.
                                 Click(f, "btnRevert")
                                 Return Click(f, "btnCancel")
                             End Function}})
        Assert.Equal({"frmEditStyle", "frmMain"}, opened)
        Assert.Equal("#AA0000", applied)
        ' If(…, "") makes Nothing and an empty string compare alike for the fresh form's button
        ' colour.
        Assert.Equal("", If(Saved().Data.ButtonBackColor, ""))
    End Sub

    <Fact>
    Public Sub StyleTheServiceRefusesKeepsTheWindowOpen()
        Dim closed As Boolean
        Dim opened = Edit("Lost V2", "mnuEditFormStyle", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditStyle", Function(f)
                                 ' Removing the form from the service's list during the edit makes
                                 ' the save fail. That is what produces the error box asserted
                                 ' below.
                                 Host.Service.Forms.RemoveAll(Function(x) CStr(x.Element(WebFormsService.AutomaticFormService.Ns + "Name")) = "Lost V2")
                                 Click(f, "btnOK")
                                 ' DialogResult still None after OK shows the window stayed open;
                                 ' Cancel then closes it so the host can go on.
                                 closed = f.DialogResult <> DialogResult.None
                                 Return Click(f, "btnCancel")
                             End Function}})
        Assert.Equal({"MessageBoxForm|An error occurred: unable to save the style on the Automatic Web Forms server!", "frmEditStyle", "frmMain"}, opened)
        Assert.False(closed)
    End Sub

    <Fact>
    Public Sub StyleFileCarriesOnlyTheGroupsChosen()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".style")
        ' exporting marks which pass of frmStyleOptions is being answered. The first pass belongs
        ' to Export, the second to Import.
        Dim exporting = True, offered As String() = Nothing
        Dim opened = Edit("Exported V2", "mnuEditFormStyle", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditStyle", Function(f)
                                 Pick(f, "cpTextColor", "#112233")
                                 WebFormsV2Host.Find(Of NumericUpDown)(f, "udTitleFontSize").Value = 30
                                 ' Exported with only colours ticked, so the file carries #112233
                                 ' but not the size 30.
                                 Click(f, "btnExport")
                                 exporting = False
                                 ' Worked case: after the export the window holds #445566 and 40.
                                 ' The import restores only the colour, so the save ends with
                                 ' #112233 and 40, as asserted.
                                 Pick(f, "cpTextColor", "#445566")
                                 WebFormsV2Host.Find(Of NumericUpDown)(f, "udTitleFontSize").Value = 40
                                 Click(f, "btnImport")
                                 Return Click(f, "btnOK")
                             End Function},
            {"DialogForm", Choose(file)},
            {"frmStyleOptions", Function(f)
                                    ' On the import pass, only the groups present in the file are
                                    ' enabled. offered records them, and here that is chkColors
                                    ' alone.
                                    If Not exporting Then offered = {"chkGeneral", "chkColors", "chkFonts", "chkRoundCorners"}.Where(Function(x) WebFormsV2Host.Find(Of CheckBox)(f, x).Enabled).ToArray()
                                    Return Groups("chkColors")(f)
                                End Function}})
        ' The file is deleted before the assertions, so a failing assertion doesn't leave it in
        ' the temp folder.
        IO.File.Delete(file)
        ' Each of Export and Import contributes one DialogForm and one frmStyleOptions, in that
        ' order.
        Assert.Equal({"DialogForm", "frmStyleOptions", "DialogForm", "frmStyleOptions", "frmEditStyle", "frmMain"}, opened)
        Assert.Equal({"chkColors"}, offered)
        Dim data = Saved().Data
        Assert.Equal("#112233", data.TextColor)
        Assert.Equal(40, data.TitleFontSize)
    End Sub

    <Fact>
    Public Sub GalleryStyleIsTakenIntoTheForm()
        ' The gallery item's content is a StyleInfo serialised to XML and Base64-encoded, with
        ' only the button background set.
        Dim style As New StyleInfo()
        style.ColorInfo.ButtonBackgroundColor = "#00AA00"
        Dim content As New IO.MemoryStream()
        Call New Xml.Serialization.XmlSerializer(GetType(StyleInfo)).Serialize(content, style)
        Dim ns = WebFormsService.AutomaticFormService.Ns
        ' The item is added straight to the service's gallery. Every element name uses the
        ' service's namespace, so the service can read the item.
        Host.Service.Gallery.Add(New XElement(ns + "GalleryItem", New XElement(ns + "ID", "green"), New XElement(ns + "Name", "Green"), New XElement(ns + "Filename", "green.style"),
            New XElement(ns + "Content", Convert.ToBase64String(content.ToArray())), New XElement(ns + "Category", "Green")))
        Try
            Dim opened = Edit("Gallery V2", "mnuEditFormStyle", New Dictionary(Of String, Func(Of Form, Boolean)) From {
                {"frmEditStyle", Function(f)
                                     Click(f, "btnGallery")
                                     Return Click(f, "btnOK")
                                 End Function},
                {"frmGallery", Function(f)
                                   ' Find runs twice: first the item control GalleryItem1, then
                                   ' its picture pic1 inside it.
                                   Dim pic = f.Controls.Find("GalleryItem1", True).Single().Controls.Find("pic1", True).Single()
                                   ' Control.OnClick is protected, so it is invoked by reflection;
                                   ' it raises the picture's Click event as a user's click would.
                                   GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pic, {EventArgs.Empty})
                                   Return True
                               End Function},
                {"frmStyleOptions", Groups("chkColors")}})
            Assert.Equal({"frmGallery", "frmStyleOptions", "frmEditStyle", "frmMain"}, opened)
            Assert.Equal("#00AA00", Saved().Data.ButtonBackColor)
        Finally
            ' Clearing the whole gallery in Finally keeps the green item out of any later test,
            ' even when an assertion fails.
            Host.Service.Gallery.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub CustomStyleSheetIsSavedWithTheStyle()
        Dim used As Boolean
        Dim opened = Edit("Sheet V2", "mnuEditFormStyle", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditStyle", Function(f)
                                 Click(f, "btnCustomStyleSheet")
                                 ' Read after the sheet window has closed: OK there has ticked the
                                 ' use-custom box.
                                 used = WebFormsV2Host.Find(Of CheckBox)(f, "chkUseCustomStyleSheet").Checked
                                 Return Click(f, "btnOK")
                             End Function},
            {"frmCustomStyleSheet", Function(f)
                                        WebFormsV2Host.Find(Of TextBox)(f, "txtStyle").Text = "body {" & vbCrLf & "color: red;" & vbCrLf & "}"
                                        Return Click(f, "btnOK")
                                    End Function}})
        Assert.Equal({"frmCustomStyleSheet", "frmEditStyle", "frmMain"}, opened)
        Assert.True(used)
        ' Worked case: "body {" CRLF "color: red;" CRLF "}" is saved with its line breaks removed,
        ' as "body {color: red;}".
        Assert.Equal("body {color: red;}", Saved().CustomStyleSheetContent)
    End Sub

    <Fact>
    Public Sub CustomStyleSheetApplySavesItAtOnce()
        Dim opened = Edit("Sheet applied V2", "mnuEditFormStyle", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditStyle", Function(f)
                                 Click(f, "btnCustomStyleSheet")
                                 ' Both windows end with Cancel, so only the sheet window's Apply
                                 ' can have stored the text checked below.
                                 Return Click(f, "btnCancel")
                             End Function},
            {"frmCustomStyleSheet", Function(f)
                                        WebFormsV2Host.Find(Of TextBox)(f, "txtStyle").Text = "h1 {" & vbCrLf & "color: blue;" & vbCrLf & "}"
                                        Click(f, "btnApply")
                                        Return Click(f, "btnCancel")
                                    End Function}})
        Assert.Equal({"frmCustomStyleSheet", "frmEditStyle", "frmMain"}, opened)
        Assert.Equal("h1 {color: blue;}", Saved().CustomStyleSheetContent)
    End Sub

    <Fact>
    Public Sub LayoutEditorSavesSpansOnTheService()
        Dim opened = Edit("Layout V2", "mnuEditLayout", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditLayout", Function(f)
                                  Dim dg = WebFormsV2Host.Find(Of DataGridView)(f, "dg")
                                  ' The indexer takes the column first and then the row. Rows
                                  ' follow the form's fields, so row 0 is the first name and row 1
                                  ' the last name.
                                  dg(dg.Columns("ColumnSpan").Index, 0).Value = 6
                                  dg(dg.Columns("ColumnOffset").Index, 1).Value = 6
                                  dg(dg.Columns("ForceNewRow").Index, 1).Value = True
                                  Return Click(f, "btnOK")
                              End Function}})
        Assert.Equal({"frmEditLayout", "frmMain"}, opened)
        Dim fields = Saved().FieldDetailsAndSchemas
        Assert.Equal(6, fields(0).LayoutData.ColumnSpan)
        ' Row 1 had only its offset and new-row flag set, yet it is saved with span 12. The span
        ' the service holds for it is 12.
        Assert.Equal({12, 6}, {fields(1).LayoutData.ColumnSpan, fields(1).LayoutData.ColumnOffset})
        Assert.True(fields(1).LayoutData.ForceNewRow)
    End Sub

    <Fact>
    Public Sub LayoutAppliedOnceHasNothingNewToSave()
        Dim span As Integer
        Dim opened = Edit("Applied V2", "mnuEditLayout", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditLayout", Function(f)
                                  Dim dg = WebFormsV2Host.Find(Of DataGridView)(f, "dg")
                                  dg(dg.Columns("ColumnSpan").Index, 1).Value = 4
                                  Click(f, "btnApply")
                                  ' The first Apply saves span 4. The second finds no change and
                                  ' shows "There was nothing new to save!".
                                  span = Saved().FieldDetailsAndSchemas(1).LayoutData.ColumnSpan
                                  Click(f, "btnApply")
                                  Return Click(f, "btnCancel")
                              End Function}})
        Assert.Equal({"MessageBoxForm|There was nothing new to save!", "frmEditLayout", "frmMain"}, opened)
        Assert.Equal(4, span)
    End Sub

    <Fact>
    Public Sub LayoutRefusesASpanOverTwelve()
        Dim opened = Edit("Too wide V2", "mnuEditLayout", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditLayout", Function(f)
                                  Dim dg = WebFormsV2Host.Find(Of DataGridView)(f, "dg")
                                  ' The value goes through the cell's editing control and EndEdit,
                                  ' as a user's typing would, rather than being written to the
                                  ' cell directly.
                                  dg.CurrentCell = dg(dg.Columns("ColumnSpan").Index, 0)
                                  dg.BeginEdit(True)
                                  dg.EditingControl.Text = "13"
                                  dg.EndEdit()
                                  Return Click(f, "btnOK")
                              End Function}})
        Assert.Equal({"MessageBoxForm|The span value cannot exceed 12!", "frmEditLayout", "frmMain"}, opened)
        ' LayoutData is still Nothing: the refused span left nothing saved for field 0.
        Assert.Null(Saved().FieldDetailsAndSchemas(0).LayoutData)
    End Sub

    <Fact>
    Public Sub LayoutRefusesASpanOfZero()
        Dim opened = Edit("Zero span V2", "mnuEditLayout", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditLayout", Function(f)
                                  Dim dg = WebFormsV2Host.Find(Of DataGridView)(f, "dg")
                                  dg.CurrentCell = dg(dg.Columns("ColumnSpan").Index, 0)
                                  dg.BeginEdit(True)
                                  dg.EditingControl.Text = "0"
                                  dg.EndEdit()
                                  Return Click(f, "btnOK")
                              End Function}})
        Assert.Equal({"MessageBoxForm|The span value must be at least 1!", "frmEditLayout", "frmMain"}, opened)
        ' Together with the previous test, this shows a span must lie from 1 to 12.
        Assert.Null(Saved().FieldDetailsAndSchemas(0).LayoutData)
    End Sub
End Class
