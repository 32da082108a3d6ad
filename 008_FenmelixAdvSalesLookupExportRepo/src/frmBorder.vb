Imports Microsoft.Win32

''' <summary>
''' The border drawn below a section title of an Excel report: its weight (Excel's: thin 2, medium
''' -4138, thick 4) and colour (a Win32 colour), kept with the report settings (cVBAAppKey\Report:
''' TitleBorderWeight and TitleBorderColor, followed by the title's index from 0).
''' </summary>
Friend Class frmBorder
    Inherits Form

    ''' <summary>What the border is drawn for.</summary>
    Public Enum BorderFor
        Title
    End Enum

    Public Shared ReadOnly Weights As Integer() = {2, -4138, 4}
    Private ReadOnly _Index As Integer
    Private ReadOnly cboWeight As New ComboBox With {.Name = "cboWeight", .Location = New Point(80, 12), .Width = 120, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly btnColor As New Button With {.Name = "btnColor", .Text = "Color...", .Location = New Point(80, 44)}
    Private ReadOnly ColorDialog1 As New ColorDialog

    Public Sub New(ByVal Border As BorderFor, ByVal Index As Integer)
        _Index = Index - 1
        Text = "Border below title " & Index
        ClientSize = New Size(300, 120)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False : MinimizeBox = False
        cboWeight.Items.AddRange({"Thin", "Medium", "Thick"})
        Dim weight = Array.IndexOf(Weights, GetWeight(_Index))
        cboWeight.SelectedIndex = Math.Max(0, weight)
        ColorDialog1.Color = GetColor(_Index)
        btnColor.BackColor = ColorDialog1.Color
        AddHandler btnColor.Click, Sub()
                                       If ColorDialog1.ShowDialog() = DialogResult.OK Then btnColor.BackColor = ColorDialog1.Color
                                   End Sub
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(132, 84), .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(213, 84), .DialogResult = DialogResult.Cancel}
        AddHandler btnOK.Click, Sub()
                                    Key = Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report")
                                    Key.SetValue("TitleBorderWeight" & _Index, Weights(cboWeight.SelectedIndex))
                                    Key.SetValue("TitleBorderColor" & _Index, ColorTranslator.ToWin32(btnColor.BackColor))
                                End Sub
        Controls.AddRange({New Label With {.Text = "Weight:", .Location = New Point(12, 16), .AutoSize = True}, cboWeight,
                           New Label With {.Text = "Color:", .Location = New Point(12, 48), .AutoSize = True}, btnColor, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    ''' <summary>The weight of the border below a title (by its index from 0), as set (thin by default).</summary>
    Public Shared Function GetWeight(ByVal Index As Integer) As Integer
        Return CInt(Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report").GetValue("TitleBorderWeight" & Index, Weights(0)))
    End Function

    ''' <summary>The colour of the border below a title, as set (black by default).</summary>
    Public Shared Function GetColor(ByVal Index As Integer) As Color
        Return ColorTranslator.FromWin32(CInt(Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report").GetValue("TitleBorderColor" & Index, 0)))
    End Function
End Class
