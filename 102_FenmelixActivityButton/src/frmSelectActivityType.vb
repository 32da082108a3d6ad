' Dialog for choosing an activity type name for an ActivityButton. On load it lists the
' framework's activity types by Name and preselects the one matching the button's Type. Pressing
' OK with a selection stores that name in returnedValue and sets DialogResult to OK; pressing OK
' without one only shows a warning and leaves the dialog open.
Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.UI

Imports Fenmelix.ActivityButton.Component


Public Class frmSelectActivityType

	Private _Btn As Component.ActivityButton
	''' <summary>
	''' Stays Nothing unless OK is pressed with a type selected.
	''' </summary>
	Friend returnedValue As String = Nothing

	Sub New(ByVal btn As Component.ActivityButton)
		' This call is required by the Windows Form Designer.
		InitializeComponent()
		' Add any initialization after the InitializeComponent() call.

		_Btn = btn

	End Sub

	Private Sub frmSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Dim aTypes As ActivityType() = ActApplication.Instance.ActFramework.Activities.GetActivityTypes(True)
		lstTypes.DisplayMember = "Name"
		Dim aType As ActivityType
		For Each aType In aTypes
			lstTypes.Items.Add(aType)
			If Not _Btn.Type Is Nothing AndAlso aType.Name = _Btn.Type Then
				lstTypes.SelectedItem = aType
			End If
		Next


	End Sub


	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		DialogResult = DialogResult.Cancel
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

		If lstTypes.SelectedIndex <> -1 Then
			returnedValue = CType(lstTypes.SelectedItem, ActivityType).Name
			DialogResult = DialogResult.OK
		Else
			MessageBox.Show("You need to select an activity type!", ThisAddon.Name)
		End If

	End Sub


End Class
