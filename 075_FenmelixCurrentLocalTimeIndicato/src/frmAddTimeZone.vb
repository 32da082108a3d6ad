' A dialog that pairs a value of the component's first reference field and a second criterion with
' a system time zone. The criterion can be a pick-list value of the second or third reference
' field, free text, or the literal "Default". The load handler fills the combo boxes from the
' fields' pick lists and preselects whatever matches the constructor's values. It also hides rows
' that have no field or pick list and shrinks the layout to close the gap. The OK handler
' validates the entries, stores the chosen criterion in SecondValue and closes with
' DialogResult.OK.
Imports System.Collections.ObjectModel
Imports Act.Framework.ComponentModel.Core
Imports Act.Framework.PickLists
Imports Act.UI
Imports Fenmelix.AlleVo

Public Class frmAddTimeZone

#Region "Private members declarations"

    Private _clt As Component.CurrentLocalTimeIndicator
    ''' <summary>
    ''' Values to preselect when the form loads; they must be set through the constructor before the
    ''' form is shown.
    ''' </summary>
    Private _FirstFieldValue, _SecondCriteriaValue As String
    ''' <summary>
    ''' A non-Nothing zone puts the dialog in edit mode: that zone is preselected and the criterion
    ''' group is disabled.
    ''' </summary>
    Private _tzi As TimeZoneInfo
#End Region

    Public Sub New(ByVal clt As Component.CurrentLocalTimeIndicator, ByVal FirstFieldValue As String, ByVal SecondCriteriaValue As String, ByVal tzi As TimeZoneInfo)
        InitializeComponent()
        _clt = clt
        _FirstFieldValue = FirstFieldValue
        _SecondCriteriaValue = SecondCriteriaValue
        _tzi = tzi
    End Sub

    ''' <summary>
    ''' Set only by a successful OK click: the free text, "Default", or the selected item of the
    ''' second or third field's combo.
    ''' </summary>
    Friend SecondValue As String

#Region "Private Methods"
    ''' <summary>
    ''' IndexSize counts the pixels freed by hidden rows: 50 for the second row and 30 for the
    ''' third. For example, with both rows hidden, 80 is later taken off the group box and form
    ''' heights, and the controls below move up by 80.
    ''' </summary>
    Private Sub frmSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim IndexSize As Integer = 0
        Dim ch As Boolean

        'First field (Country)
        If Not _clt.FirstReferenceField() Is Nothing Then
            Me.lbFirstField.Text = _clt.FirstReferenceField().DisplayName
            Dim pk1 As PickList = Nothing
            ' A pick-list lookup that throws is ignored and pk1 stays Nothing, so the combo stays
            ' empty but still accepts typed text.
            Try
                pk1 = ActApplication.Instance.ActFramework.PickLists.GetPickList(_clt.FirstReferenceField())
            Catch ex As Exception
                ' Here we suppose that the 1st field is always a Pick List 
                ' if it not then we have to do as on second / third fields below
            End Try
            If Not pk1 Is Nothing Then
                For Each item As PickListItem In pk1.Items
                    cboFirstField.Items.Add(item.Value)
                Next
            End If
            For Each s As String In Me.cboFirstField.Items
                If s = _FirstFieldValue Then
                    Me.cboFirstField.SelectedItem = s
                    Exit For
                End If
            Next
            ' Set even when no list item matched, so a value outside the pick list still shows and
            ' can be edited.
            Me.cboFirstField.Text = _FirstFieldValue
        End If

        'Second field
        If Not _clt.SecondReferenceField() Is Nothing Then
            Me.rbSecondField.Text = _clt.SecondReferenceField().DisplayName
            ' The caption gets the second field's name appended in brackets.
            Me.GroupBox1.Text &= "(" & _clt.SecondReferenceField().DisplayName & ")"
            Dim pk2 As PickList = Nothing
            Try
                pk2 = ActApplication.Instance.ActFramework.PickLists.GetPickList(_clt.SecondReferenceField())
            Catch ex As Exception
            End Try

            If Not pk2 Is Nothing Then
                For Each item As PickListItem In pk2.Items
                    Me.cboSecondField.Items.Add(item.Value)
                Next
            Else
                Me.rbSecondField.Visible = False
                Me.cboSecondField.Visible = False
                IndexSize += 50
            End If
            For Each s As String In Me.cboSecondField.Items
                'Test si similaire ToLower
                If s.ToLower = _SecondCriteriaValue.ToLower() Then
                    Me.cboSecondField.SelectedItem = s
                    Me.cboSecondField.Text = _SecondCriteriaValue
                    Me.rbSecondField.Checked = True
                    ch = True
                    Exit For
                End If
            Next
        Else
            Me.rbSecondField.Visible = False
            Me.cboSecondField.Visible = False
            IndexSize += 50
        End If

        'Third field
        If Not _clt.ThirdReferenceField() Is Nothing Then
            Me.rbThirdField.Text = _clt.ThirdReferenceField().DisplayName
            Dim pk3 As PickList = Nothing
            Try
                pk3 = ActApplication.Instance.ActFramework.PickLists.GetPickList(_clt.ThirdReferenceField())
            Catch ex As Exception
            End Try
            If Not pk3 Is Nothing Then
                For Each item As PickListItem In pk3.Items
                    Me.cboThirdField.Items.Add(item.Value)
                Next
            Else
                Me.rbThirdField.Visible = False
                Me.cboThirdField.Visible = False
                IndexSize += 30
            End If
            ' The same criterion value is tested against the third list only if the second list
            ' had no match, so the second field wins when both lists contain it.
            If Not ch Then
                For Each s As String In Me.cboThirdField.Items
                    'Test si similaire ToLower
                    If s.ToLower = _SecondCriteriaValue.ToLower() Then
                        Me.cboThirdField.SelectedItem = s
                        Me.cboThirdField.Text = _SecondCriteriaValue
                        Me.rbThirdField.Checked = True
                        ch = True
                        Exit For
                    End If
                Next
            End If
        Else
            Me.rbThirdField.Visible = False
            Me.cboThirdField.Visible = False
            IndexSize += 30
        End If

        ' Fallback when no list matched: a non-empty value becomes free text, and an empty one
        ' selects the default option. For example, a value of "Default" that is in neither list
        ' lands in the free-text box, not on the default radio button.
        If Not ch Then
            If Not ch AndAlso Not _SecondCriteriaValue = String.Empty Then
                Me.txtFreeText.Text = _SecondCriteriaValue
                Me.rbFreeText.Checked = True
            Else
                Me.rbDefault.Checked = True
            End If
        End If

        'Time Zone List
        Dim systemTimeZones As ReadOnlyCollection(Of TimeZoneInfo) = TimeZoneInfo.GetSystemTimeZones()
        For Each tzi As TimeZoneInfo In systemTimeZones
            Me.cboTimeZone.Items.Add(tzi)
            ' Items are matched by Id because the zone passed in need not be the same instance as
            ' the one GetSystemTimeZones returns.
            If Not _tzi Is Nothing AndAlso tzi.Id = _tzi.Id Then
                Me.cboTimeZone.SelectedItem = tzi
            End If
        Next

        'edition as a timezone, we disable second criteria choice, only first can be update

        If Not _tzi Is Nothing Then
            Me.GroupBox1.Enabled = False
        End If

        ' Makes the combo show each zone's DisplayName instead of the object's ToString text.
        Me.cboTimeZone.DisplayMember = "DisplayName"
        ' Only the third row and the time-zone controls sit below the hideable rows, so only they
        ' are moved up.
        Me.GroupBox1.Height -= IndexSize
        Me.cboTimeZone.Top -= IndexSize
        Me.lbTimeZone.Top -= IndexSize
        Me.cboThirdField.Top -= IndexSize
        Me.rbThirdField.Top -= IndexSize
        Me.Height -= IndexSize

    End Sub

#Region "Control's events"

    ''' <summary>
    ''' Checks run in order: time zone, first field, then the criterion. Each failure returns
    ''' without setting DialogResult, so the dialog stays open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If Me.cboTimeZone.SelectedIndex = -1 Then
                MessageBox.Show("You need to select a time zone!", ThisAddon.SubProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            If Me.cboFirstField.Text = String.Empty Then
                MessageBox.Show(String.Format("You need to select or enter a value for {0}", _clt.FirstReferenceField().DisplayName), ThisAddon.SubProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            ' A criterion is missing when free text is chosen but left blank, or when a visible
            ' field's radio button is checked with nothing selected. A typed value that is not in
            ' the list leaves SelectedIndex at -1 and also fails.
            If (Me.rbFreeText.Checked AndAlso Me.txtFreeText.Text = String.Empty) OrElse (Not _clt.SecondReferenceField() Is Nothing AndAlso Me.rbSecondField.Checked AndAlso Me.cboSecondField.SelectedIndex = -1) OrElse (Not _clt.ThirdReferenceField() Is Nothing AndAlso Me.rbThirdField.Checked AndAlso Me.cboThirdField.SelectedIndex = -1) Then
                MessageBox.Show("You need to type or select a value for the second criteria", ThisAddon.SubProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            SecondValue = ""
            If Me.rbFreeText.Checked Then

                SecondValue = Me.txtFreeText.Text
            ElseIf Me.rbDefault.Checked Then
                SecondValue = "Default"
            ElseIf rbSecondField.Checked Then
                ' SelectedItem is used rather than Text, so the stored value is always the
                ' pick-list entry.
                SecondValue = CType(cboSecondField.SelectedItem, String)
            ElseIf rbThirdField.Checked Then
                SecondValue = CType(cboThirdField.SelectedItem, String)
            End If

            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message, ThisAddon.SubProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Typing a letter jumps to the next zone after the current one whose name, after the ")" and
    ''' the following space, starts with that letter. The search runs only to the end of the list
    ''' and does not wrap, so with nothing selected it starts at index 0.
    ''' </summary>
    Private Sub cboTimeZone_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboTimeZone.KeyPress
        Dim chaine As String = e.KeyChar.ToString().ToLower()
        Dim n As Integer = cboTimeZone.SelectedIndex
        Dim itemJump As Integer = n + 1
        For i As Integer = itemJump To cboTimeZone.Items.Count - 1
            Dim j As TimeZoneInfo = TryCast(cboTimeZone.Items(i), TimeZoneInfo)
            If Not j Is Nothing Then
                ' IndexOf runs on the original DisplayName, which is safe because ToLower keeps
                ' the length unchanged here. With no ")" present, IndexOf returns -1 and the
                ' search starts at character 1.
                If j.DisplayName.ToLower.Substring(j.DisplayName.IndexOf(")") + 2).StartsWith(chaine) Then
                    cboTimeZone.SelectedItem = j
                    cboTimeZone.Text = j.DisplayName
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Picking a value selects that field's radio button, so the choice counts as the criterion.
    ''' </summary>
    Private Sub cboSecondField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSecondField.SelectedIndexChanged
        Me.rbSecondField.Checked = True
    End Sub

    Private Sub cboThirdField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboThirdField.SelectedIndexChanged
        Me.rbThirdField.Checked = True
    End Sub

    ''' <summary>
    ''' Each combo is enabled only while its radio button is checked.
    ''' </summary>
    Private Sub rbSecondField_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSecondField.CheckedChanged
        cboSecondField.Enabled = rbSecondField.Checked
    End Sub

    Private Sub rbThirdField_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbThirdField.CheckedChanged
        cboThirdField.Enabled = rbThirdField.Checked
    End Sub

    ''' <summary>
    ''' Clicking into the text box selects free text as the criterion.
    ''' </summary>
    Private Sub txtFreeText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFreeText.MouseDown
        rbFreeText.Checked = True
    End Sub

#End Region

#End Region

End Class
