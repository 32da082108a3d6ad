Imports Act.Framework.CustomEntities
Imports Fenmelix.ACTExpo

Public Class frmCustomFieldTitles
    Private _ct As CustomTable

    Public Sub New(ByVal customTable As CustomTable)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ct = customTable
    End Sub

    Private Sub frmCustomFieldTitles_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'Load all the combos
        LoadCombo(cboField1, AppSettings.CUSTOMRECORD_COLUMN1)
        LoadCombo(cboField2, AppSettings.CUSTOMRECORD_COLUMN2)
        LoadCombo(cboField3, AppSettings.CUSTOMRECORD_COLUMN3)
        LoadCombo(cboField4, AppSettings.CUSTOMRECORD_COLUMN4)
    End Sub

    ''' <summary>Populates a combo with fields and selects a field based on configuration</summary>
    ''' <param name="cbo">The Combobox to be populated</param>
    Private Sub LoadCombo(ByVal cbo As ComboBox, ByVal appSetting As ApplicationSettings.StringSetting)
        'Add field names to the combo
        For Each f As CustomEntityFieldDescriptor In _ct.FieldDescriptors
            ' The descriptor object itself is stored so SaveCombo can read its Name; DisplayMember
            ' shows DisplayName.
            cbo.Items.Add(f)
        Next
        cbo.DisplayMember = "DisplayName"

        'Add an empty last item in the combo
        cbo.Items.Add("")

        ' The combos are Sorted, so an item's index follows its display text, not the order it was
        ' added; the match is therefore made on type and Name.
        For i As Integer = 0 To cboField1.Items.Count - 1
            ' The blank entry is a string and never matches, so with no saved field, or a saved
            ' name not in this table, the combo stays unselected.
            If TypeOf cbo.Items(i) Is CustomEntityFieldDescriptor AndAlso CType(cbo.Items(i), CustomEntityFieldDescriptor).Name = Plugin.ThisAddon.ApplicationSettings.GetSetting(appSetting, ApplicationSettings.Location.User) Then
                'Select the field based on the configuration
                cbo.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        'Save selections made by the user
        SaveCombo(cboField1, AppSettings.CUSTOMRECORD_COLUMN1)
        SaveCombo(cboField2, AppSettings.CUSTOMRECORD_COLUMN2)
        SaveCombo(cboField3, AppSettings.CUSTOMRECORD_COLUMN3)
        SaveCombo(cboField4, AppSettings.CUSTOMRECORD_COLUMN4)

        ' Setting DialogResult closes the modal dialog.
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Saves the field selected by the user</summary>
    ''' <param name="cbo">The combo containing the fields</param>
    Private Sub SaveCombo(ByVal cbo As ComboBox, ByVal appSetting As ApplicationSettings.StringSetting)
        ' An unselected combo leaves its stored setting unchanged.
        If cbo.SelectedItem IsNot Nothing Then
            If TypeOf cbo.SelectedItem Is CustomEntityFieldDescriptor Then
                Plugin.ThisAddon.ApplicationSettings.SetSetting(appSetting, CType(cbo.SelectedItem, CustomEntityFieldDescriptor).Name, ApplicationSettings.Location.User)
            Else
                ' Only the blank entry reaches here, and it clears that column's setting.
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(appSetting, ApplicationSettings.Location.User)
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
