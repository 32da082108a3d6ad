Imports Act.UI
Imports Act.Framework.Activities

''' <summary>
''' A dialog window for the selection of the priority.
''' </summary>
''' <remarks></remarks>
Public Class frmSelectActivityPriority

    Private _btn As Component.ActivityButton
    ''' <summary>
    ''' This stays Nothing unless OK is clicked with an item selected.
    ''' </summary>
    Friend returnedValue As String = Nothing

    ''' <summary>
    ''' Initializes a new instance of the <see cref="frmSelectActivityPriority"/> form.
    ''' </summary>
    ''' <param name="btn">The button from which the call was made.</param>
    ''' <remarks></remarks>
    Sub New(ByVal btn As Component.ActivityButton)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _btn = btn
    End Sub

    Private Sub frmSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Priorities() As Act.Framework.Activities.ActivityPriority = _
            ActApplication.Instance.ActFramework.Activities.GetActivityPriorities(True)

        ' The items stay ActivityPriority objects and only Name is shown, so btnOK can cast
        ' SelectedItem back.
        lstPriorities.DisplayMember = "Name"

        For Each Prio As ActivityPriority In Priorities
            lstPriorities.Items.Add(Prio)
            ' With no stored priority nothing is preselected, and OK then requires a choice.
            If Not _btn.Priority Is Nothing Then
                ' The match is by Name, the same string btnOK stores. If names repeat, the last
                ' match stays selected.
                Select Case Prio.Name 'get the Priority ID of the Button
                    Case _btn.Priority
                        lstPriorities.SelectedItem = Prio
                End Select

            End If
        Next

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Exiting without setting DialogResult keeps the modal dialog open.
        If Me.lstPriorities.SelectedIndex = -1 Then
            MessageBox.Show("You need to select a priority!", ThisAddon.Name)
            Exit Sub
        End If

        Me.returnedValue = DirectCast(Me.lstPriorities.SelectedItem, Act.Framework.Activities.ActivityPriority).Name
        Me.DialogResult = DialogResult.OK

    End Sub
End Class
