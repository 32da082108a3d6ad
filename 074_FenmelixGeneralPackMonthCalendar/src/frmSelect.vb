' Dialog listing the host's activity type names, with the calendar's current type preselected. On
' OK it exposes the chosen name in ReturnedValue for the editor or designer verb that opened it.
Imports Act.Framework
Imports Act.UI
Imports Act.Framework.Activities

Public Class frmSelect
    Private _cal As Component.MonthCalendar
    ''' <summary>
    ''' Stays Nothing unless OK is pressed with an item selected.
    ''' </summary>
    Friend ReturnedValue As String = Nothing

    Sub New(ByVal cal As Component.MonthCalendar)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _cal = cal
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' OK with nothing selected keeps the dialog open and shows a message instead.
        If me.lstTypes.SelectedItems.count = 0 Then
            MessageBox.Show("You need to select a type!", modAddon.ThisAddon.Name)
        Else
            ReturnedValue = me.lstTypes.SelectedItem
            ' Setting DialogResult on a modal form closes it and returns this value from
            ' ShowDialog.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub frmSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim at() As ActivityType = ActApplication.Instance.ActFramework.Activities.GetActivityTypes(True)

        For Each act As ActivityType In at
            lstTypes.Items.Add(act.Name)
        Next

        ' The match ignores case, so a stored "call" selects a listed "Call". When no name
        ' matches, nothing is preselected.
        If _cal.DefaultActivityType <> String.Empty Then
            For i As Integer = 0 To lstTypes.Items.Count - 1
                If lstTypes.Items(i).ToLower = _cal.DefaultActivityType.ToLower Then
                    lstTypes.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub
End Class
