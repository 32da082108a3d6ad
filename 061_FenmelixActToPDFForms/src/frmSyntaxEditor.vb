' Lets the user build a naming-convention expression in a rich text box, starting from the text
' passed to the constructor. Picking an entry in any of the combo boxes puts a bracketed field
' token, a function template or a variable token at the caret. Load fills the combos and restores
' the saved window size, and Closed saves the size again. OK accepts the text only when it has as
' many opening as closing parentheses, and the edited expression stays in rtbSyntax.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports Act.Shared.Collections
Imports Fenmelix.ACTExpo

Friend Class frmSyntaxEditor

    ''' <summary>
    ''' Each row is one function: column 0 is the name shown in the list and column 1 is the
    ''' template inserted into the text. The bounds (6 and 8 for sVariables) must match the rows
    ''' filled in LoadFunctions and LoadVariables, because Populate_cbos loops up to
    ''' GetUpperBound(0).
    ''' </summary>
    Dim sFunctions(6, 1) As Object
    Dim sVariables(8, 1) As Object
    Dim sStoppers As String = " (;)'" & Chr(13) & Chr(10)
    Dim fiTemplate As System.IO.FileInfo
    ''' <summary>
    ''' The naming convention passed in becomes the starting text of the editor.
    ''' </summary>
    Sub New(ByVal namingConvention As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        rtbSyntax.Text = namingConvention
    End Sub

    ''' <summary>
    ''' The combos are filled first, then the size is restored, and then the highlighting refresh
    ''' runs over the text set in the constructor.
    ''' </summary>
    Private Sub frmEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Zet de Enabled eigensacht van de combo's op true
        cboContactACTFields.Enabled = True
        cboCompanyACTFields.Enabled = True
        cboGroupACTFields.Enabled = True
        cboOppACTFields.Enabled = True
        cboFunctions.Enabled = True
        cboVariables.Enabled = True

        ' Populate the combo's by loading the functions & variables into an array and loading them into the combo
        cboContactACTFields.Populate2(Plugin.ACTAPPL, New String() {"Associated With", "Private Opportunity", "Product Name", "Access Level", "Private Contact", "IsUser", "IsPrivate"})
        cboCompanyACTFields.Populate2(Plugin.ACTAPPL)
        cboGroupACTFields.Populate2(Plugin.ACTAPPL)
        cboOppACTFields.Populate2(Plugin.ACTAPPL, New String() {"Company", "Contact", "Private Opportunity", "Associated With", "Access Level"})
        Populate_cbos()
        ' CInt throws if the stored width or height is not numeric. These values are written by
        ' frmEditor_Closed.
        Me.Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EDITOR_WIDTH, ApplicationSettings.Location.Unknown))
        Me.Height = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EDITOR_HEIGHT, ApplicationSettings.Location.Unknown))
        rtbSyntax.HighlightRefresh()
    End Sub

    ''' <summary>
    ''' Loads both arrays, then wraps each row (name and template) in a clsFunctions item. Setting
    ''' DisplayMember makes the lists show each item's DisplayName property.
    ''' </summary>
    Private Sub Populate_cbos()
        LoadFunctions()
        LoadVariables()
        Dim c As clsFunctions
        Dim i As Integer
        For i = 0 To sFunctions.GetUpperBound(0)
            c = New clsFunctions(CStr(sFunctions(i, 0)), CStr(sFunctions(i, 1)))
            cboFunctions.Items.Add(c)
        Next

        For i = 0 To sVariables.GetUpperBound(0)
            c = New clsFunctions(CStr(sVariables(i, 0)), CStr(sVariables(i, 1)))
            cboVariables.Items.Add(c)
        Next

        cboFunctions.DisplayMember = "DisplayName"
        cboVariables.DisplayMember = "DisplayName"

    End Sub

    ''' <summary>
    ''' Assigning SelectedText replaces the current selection, or inserts at the caret if nothing is
    ''' selected. The token is the localized contact table name and the field's display name joined
    ''' by a dot, in square brackets, e.g. "[&lt;contact table&gt;.Phone]".
    ''' </summary>
    Private Sub cboACTFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboContactACTFields.SelectedIndexChanged
        Dim oFieldDescriptor As DBFieldDescriptor
        oFieldDescriptor = CType(cboContactACTFields.Items(cboContactACTFields.SelectedIndex), DBFieldDescriptor)
        ' Geeft de geselcteerde waarde in de RTB
        rtbSyntax.SelectedText = "[" & ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.ACT_CONTACT_FIELDS) & "." & oFieldDescriptor.DisplayName & "]"
    End Sub

    ''' <summary>
    ''' Same as the contact handler, but uses the localized company table name.
    ''' </summary>
    Private Sub cboCompanyACTFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCompanyACTFields.SelectedIndexChanged
        Dim oFieldDescriptor As DBFieldDescriptor
        oFieldDescriptor = CType(cboCompanyACTFields.Items(cboCompanyACTFields.SelectedIndex), DBFieldDescriptor)
        ' Geeft de geselcteerde waarde in de RTB
        rtbSyntax.SelectedText = "[" & ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.ACT_ACCOUN_FIELDS) & "." & oFieldDescriptor.DisplayName & "]"
    End Sub

    ''' <summary>
    ''' Same pattern, using the localized group table name.
    ''' </summary>
    Private Sub cboGroupACTFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroupACTFields.SelectedIndexChanged
        Dim oFieldDescriptor As DBFieldDescriptor
        oFieldDescriptor = CType(cboGroupACTFields.Items(cboGroupACTFields.SelectedIndex), DBFieldDescriptor)
        ' Geeft de geselcteerde waarde in de RTB
        rtbSyntax.SelectedText = "[" & ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.ACT_GROUP_FIELDS) & "." & oFieldDescriptor.DisplayName & "]"
    End Sub

    ''' <summary>
    ''' Same pattern, using the localized opportunity table name.
    ''' </summary>
    Private Sub CboACTOppFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOppACTFields.SelectedIndexChanged
        Dim oFieldDescriptor As DBFieldDescriptor
        oFieldDescriptor = CType(cboOppACTFields.Items(cboOppACTFields.SelectedIndex), DBFieldDescriptor)
        ' Geeft de geselcteerde waarde in de RTB
        rtbSyntax.SelectedText = "[" & ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.ACT_OPPOR_FIELDS) & "." & oFieldDescriptor.DisplayName & "]"
    End Sub

    ''' <summary>
    ''' One handler serves both lists. sender.name is resolved at run time, so the control name must
    ''' stay exactly "cboFunctions" for the function branch, and any other sender is read from
    ''' cboVariables.
    ''' </summary>
    Private Sub cboFunctions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFunctions.SelectedIndexChanged, cboVariables.SelectedIndexChanged
        ' Geeft de geselcteerde waarde in de RTB
        Dim oFuncDescriptor As clsFunctions
        If sender.name = "cboFunctions" Then
            oFuncDescriptor = CType(cboFunctions.Items(cboFunctions.SelectedIndex), clsFunctions)
        Else
            oFuncDescriptor = CType(cboVariables.Items(cboVariables.SelectedIndex), clsFunctions)
        End If

        ' Inserts the chosen item's FunctionDescription at the caret, replacing any selection.
        rtbSyntax.SelectedText = oFuncDescriptor.FunctionDescription
    End Sub

    ''' <summary>
    ''' Row order here is the order shown in the functions combo. Parameters in the templates are
    ''' separated by ";".
    ''' </summary>
    Private Sub LoadFunctions()
        ' Laad de Functions in de Variable array sFunctions
        sFunctions(0, 0) = "Trim()"
        sFunctions(0, 1) = "Trim(<string>)"
        sFunctions(1, 0) = "Left()"
        sFunctions(1, 1) = "Left(<value>;<#_of_chars>)"
        sFunctions(2, 0) = "Right()"
        sFunctions(2, 1) = "Right(<value>;<#_of_chars>)"
        sFunctions(3, 0) = "Mid()"
        sFunctions(3, 1) = "Mid(<value>;<start_pos>;<#_of_chars>)"
        sFunctions(4, 0) = "UCase()"
        sFunctions(4, 1) = "UCase(<string>)"
        sFunctions(5, 0) = "LCase()"
        sFunctions(5, 1) = "LCase(<string>)"
        sFunctions(6, 0) = "Initials()"
        sFunctions(6, 1) = "Initials(<string>)"
    End Sub

    ''' <summary>
    ''' Each variable is inserted as its name in square brackets, the same form as field tokens.
    ''' </summary>
    Private Sub LoadVariables()
        ' Laad de Variables in de Variable array sVariables
        sVariables(0, 0) = "AutoNumber"
        sVariables(0, 1) = "[AutoNumber]"
        sVariables(1, 0) = "Day"
        sVariables(1, 1) = "[Day]"
        sVariables(2, 0) = "Month"
        sVariables(2, 1) = "[Month]"
        sVariables(3, 0) = "Monthname"
        sVariables(3, 1) = "[Monthname]"
        sVariables(4, 0) = "Year"
        sVariables(4, 1) = "[Year]"
        sVariables(5, 0) = "Hour"
        sVariables(5, 1) = "[Hour]"
        sVariables(6, 0) = "Minute"
        sVariables(6, 1) = "[Minute]"
        sVariables(7, 0) = "Second"
        sVariables(7, 1) = "[Second]"
        sVariables(8, 0) = "TemplateName"
        sVariables(8, 1) = "[TemplateName]"
    End Sub

    ''' <summary>
    ''' Removing "(" shortens the text by the number of opening parentheses, and removing ")"
    ''' shortens it by the number of closing ones, so equal lengths mean equal counts. For
    ''' "Left([x];2)" (11 chars), both results are 10 long, so it returns True. Only the counts are
    ''' compared, not their order, so ")(" also returns True.
    ''' </summary>
    Private Function CheckParentheses(ByVal Text As String) As Boolean
        ' Controleert of er wel zoveel ( als ) zijn.

        Dim sTemp As String
        Dim sTemp2 As String

        ' Verwijdert alle openings-haakjes
        sTemp = Text.Replace("(", "")
        ' Verwijdert alle sluitings-haakjes
        sTemp2 = Text.Replace(")", "")

        ' Geeft True terug als er evenveel openings- als sluitings-haakjes verwijderd zijn
        Return (sTemp.Length = sTemp2.Length)

    End Function

    Private Sub frmEditor_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Stored at user level. Load reads it back through GetSettingFromAllLocations.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_WIDTH, CStr(Me.Width), ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_HEIGHT, CStr(Me.Height), ApplicationSettings.Location.User)
    End Sub

    Private Sub txtTemplate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes a modal form. On a failed check the message is shown and the
    ''' form stays open with the text unchanged.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If CheckParentheses(rtbSyntax.Text) Then
            ' Trim makes whitespace-only text count as empty, so an empty expression falls back to
            ' the template name variable.
            If Trim(rtbSyntax.Text) = String.Empty Then
                rtbSyntax.Text = "[TemplateName]"
            End If

            ' Sluit het formulier af en geef OK terug als returnvalue
            DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("The number of opening parentheses does not match the number of closing parentheses!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Closes without checking the text, and the caller gets Cancel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Sluit het formulier af en geef Cancel terug als returnvalue
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub


End Class
