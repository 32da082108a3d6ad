''' <summary>
''' The dialer's preferences, kept in its data file (Settings.ini): what a left click dials with, the
''' right-click menu, the button's gap, the call history, and for magicJack, Skype and the two soft
''' phones how they dial (program, arguments, prefix, country code, leading zero). Each box is named
''' "Section.Key" after the value it holds.
''' </summary>
Public Class frmPreferences
    Inherits Form

    ''' <summary>
    ''' Holds the Button page, the magicJack and Skype pages, and one page for each soft phone, in
    ''' the order the constructor adds them.
    ''' </summary>
    Private ReadOnly Tabs As New TabControl With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' Every value-holding control in creation order. Each one's Name is "Section.Key" and its Tag
    ''' is its default, so Load and OK can read and write it with no other lookup.
    ''' </summary>
    Private ReadOnly Boxes As New List(Of Control)

    Public Sub New()
        Text = "Preferences - " & Plugin.ThisAddon.Name
        ClientSize = New Size(460, 340)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent

        Dim page = AddPage("Button")
        ' The combo saves its SelectedIndex, so the item order is the stored value: "0" is "(not
        ' set)" and "2" is Skype.
        AddChoice(page, Settings.ButtonSection, Settings.LeftButtonAction, "Left click dials with:", "0", {"(not set)", "magicJack", "Skype", "SoftPhone 1", "SoftPhone 2"})
        ' The default "1234" shows all four menus.
        AddText(page, Settings.ButtonSection, Settings.RightButtonMenus, "Right-click menu (1 magicJack, 2 Skype, 3 and 4 soft phones):", "1234")
        AddText(page, Settings.ButtonSection, Settings.ButtonGap, "Gap between field and button (pixels):", "5")
        AddCheck(page, Settings.GeneralSection, Settings.CreateHistory, "Record a history with a call timer", "1")
        AddText(page, Settings.GeneralSection, Settings.LayoutScanDelay, "Delay after a layout change (ms):", "2000")
        Dim btnTimer As New Button With {.Name = "btnTimerOptions", .Text = "Timer Options...", .AutoSize = True}
        ' The timer options have their own dialog, owned by this one; none of their values are
        ' among Boxes.
        AddHandler btnTimer.Click, Sub() Call New frmTimerOptions().ShowDialog(Me)
        page.Controls.Add(btnTimer)

        page = AddPage("magicJack")
        AddText(page, Settings.MagicJackConfigSection, Settings.ProgramPath, "Program:", "")
        AddDialing(page, Settings.MagicJackConfigSection)

        page = AddPage("Skype")
        AddDialing(page, Settings.SkypeConfigSection)
        AddCheck(page, Settings.SkypeConfigSection, Settings.SkypeBusiness, "Skype for Business", "1")

        For Each section In {Settings.SoftPhone1ConfigSection, Settings.SoftPhone2ConfigSection}
            ' The section picks both the page title and the default Name value.
            Dim n = If(section = Settings.SoftPhone1ConfigSection, "SoftPhone 1", "SoftPhone 2")
            page = AddPage(n)
            AddText(page, section, Settings.Name, "Name:", n)
            ' Stored as the position in the enum's name list; the default "1" selects the second
            ' name.
            AddChoice(page, section, Settings.PhoneCallType, "Dial by:", "1", [Enum].GetNames(GetType(PhoneCallType)))
            AddText(page, section, Settings.ProgramPath, "Program (command line):", "")
            AddText(page, section, Settings.Args, "Arguments ([#] is the number):", "[#]")
            AddDialing(page, section)
        Next

        ' RightToLeft puts the first button added, Cancel, at the right, with OK to its left.
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        ' OK has no DialogResult, so the dialog stays open until btnOK_Click validates and sets
        ' the result itself.
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK"}
        AddHandler btnOK.Click, AddressOf btnOK_Click
        buttons.Controls.AddRange(New Control() {btnCancel, btnOK})
        ' Tabs is added first and buttons second, so the bottom strip is docked first and the tabs
        ' fill what is left.
        Controls.Add(Tabs)
        Controls.Add(buttons)
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    Private Function AddPage(ByVal title As String) As FlowLayoutPanel
        Dim tp As New TabPage(title)
        ' Without wrapping, a long page scrolls instead of running into a second column.
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True}
        tp.Controls.Add(panel)
        Tabs.TabPages.Add(tp)
        Return panel
    End Function

    ''' <summary>The prefix, country code and leading zero of a way of dialing.</summary>
    Private Sub AddDialing(ByVal page As Control, ByVal section As String)
        AddCheck(page, section, Settings.UsePrefix, "Dial a prefix", "0")
        AddText(page, section, Settings.Prefix, "Prefix:", "")
        AddCheck(page, section, Settings.DialCountry, "Dial the country code", "1")
        AddCheck(page, section, Settings.DoNotDialZero, "Don't dial a leading zero", "1")
    End Sub

    Private Sub AddBox(ByVal page As Control, ByVal section As String, ByVal key As String, ByVal box As Control, ByVal def As String)
        ' Load and OK split this name at "." to get the data file's section and key.
        box.Name = section & "." & key
        ' The default used when the data file has no value for this key.
        box.Tag = def
        Boxes.Add(box)
        page.Controls.Add(box)
    End Sub

    Private Sub AddText(ByVal page As Control, ByVal section As String, ByVal key As String, ByVal label As String, ByVal def As String)
        page.Controls.Add(New Label With {.Text = label, .AutoSize = True})
        AddBox(page, section, key, New TextBox With {.Width = 400}, def)
    End Sub

    Private Sub AddCheck(ByVal page As Control, ByVal section As String, ByVal key As String, ByVal label As String, ByVal def As String)
        AddBox(page, section, key, New CheckBox With {.Text = label, .AutoSize = True}, def)
    End Sub

    Private Sub AddChoice(ByVal page As Control, ByVal section As String, ByVal key As String, ByVal label As String, ByVal def As String, ByVal items() As String)
        page.Controls.Add(New Label With {.Text = label, .AutoSize = True})
        Dim cbo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
        cbo.Items.AddRange(items)
        AddBox(page, section, key, cbo, def)
    End Sub

    ''' <summary>
    ''' Each box gets its stored value or its default. A check box is ticked only for "1". A combo
    ''' takes the number as its index, so "3" selects the fourth item and a non-number selects the
    ''' first. Any other box shows the text as is.
    ''' </summary>
    Private Sub frmPreferences_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        For Each box In Boxes
            Dim parts = box.Name.Split("."c)
            Dim v = Plugin.DataFile.GetKeyValue(parts(0), parts(1), CStr(box.Tag))
            If TypeOf box Is CheckBox Then
                CType(box, CheckBox).Checked = (v = "1")
            ElseIf TypeOf box Is ComboBox Then
                CType(box, ComboBox).SelectedIndex = If(IsNumeric(v), CInt(v), 0)
            Else
                box.Text = v
            End If
        Next
    End Sub

    ''' <summary>The gap and the delay must be numbers; every value is then written to the data file.</summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Both values must pass IsNumeric: "5" passes, while an empty box or "5px" stops the save.
        For Each key In {Settings.ButtonGap, Settings.LayoutScanDelay}
            ' Found by the key after the dot, whatever the section.
            Dim box = Boxes.First(Function(b) b.Name.EndsWith("." & key))
            If Not IsNumeric(box.Text) Then
                MessageBox.Show("The gap and the delay need to be numeric values!", Plugin.ThisAddon.Name)
                box.Focus()
                ' Nothing is written and the dialog stays open with focus on the faulty box.
                Exit Sub
            End If
        Next
        ' The data folder is created before any value is written to the data file.
        IO.Directory.CreateDirectory(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATA_PATH))
        For Each box In Boxes
            Dim parts = box.Name.Split("."c)
            Dim v As String
            If TypeOf box Is CheckBox Then
                ' "1" and "0" match the test Load uses.
                v = If(CType(box, CheckBox).Checked, "1", "0")
            ElseIf TypeOf box Is ComboBox Then
                ' With nothing selected this stores "-1".
                v = CStr(CType(box, ComboBox).SelectedIndex)
            Else
                v = box.Text
            End If
            Plugin.DataFile.SetKeyValue(parts(0), parts(1), v)
        Next
        ' Setting the result closes the modal dialog as OK, but only after every box has been
        ' written.
        DialogResult = DialogResult.OK
    End Sub
End Class
