' 012's frmRMTurns, in the second generation's namespace.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Act.Framework
Imports Act.Framework.Users

''' <summary>
''' Edits a Turns value. The result is built in ReturnedTurns and is filled only when OK is clicked.
''' </summary>
Public Class frmRMTurns
     Inherits System.Windows.Forms.Form

     Friend ReturnedTurns As New Turns
    Private _turns As Turns

    Public Sub New(ByVal turns As Turns)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _turns = turns
    End Sub

    Private Sub frmRMTurns_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'send data to User control
        Me.CboACTUsers1.Populate(ACTAPPL)

        Dim currentDisplayNames As New List(Of String)
        ' Stored IDs are comma-separated user GUIDs. Nothing or empty means no user starts
        ' checked.
        If _turns IsNot Nothing AndAlso _turns.ConcatenatedUserIDs <> String.Empty Then
            Dim currentIDs As New List(Of String)
            currentIDs.AddRange(_turns.ConcatenatedUserIDs.Split(New Char() {","}))

            For Each currentID As String In currentIDs
                Dim currentUser As User = Nothing
                ' IDs that are not valid GUIDs throw and are skipped, as are unknown users.
                Try
                    currentUser = ACTAPPL.ActFramework.Users.GetUser(New Guid(currentID))
                Catch ex As Exception
                    'assume that user not found since invalid guid - this is the case in the tool's own tables
                End Try
                If currentUser IsNot Nothing Then
                    currentDisplayNames.Add(currentUser.DisplayName)
                End If
            Next

        End If

        ' lstUsers gets the same order as CboACTUsers1.Items, and btnOK relies on that index
        ' match.
        For Each currentUser As User In CboACTUsers1.Items
            lstUsers.Items.Add(currentUser.DisplayName, currentDisplayNames.Contains(currentUser.DisplayName))
        Next

        If _turns IsNot Nothing Then
            ' Stored value is the last position, shown as the next one. For example, last 3 shows
            ' 4.
            ucNextPosition.Value = _turns.LastPositionUsed + 1
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ReturnedTurns.LastPositionUsed = Convert.ToInt32(ucNextPosition.Value - 1)
        ' Past the checked count, the rotation restarts. With 2 checked and next 4, last 3 becomes
        ' 0.
        If ReturnedTurns.LastPositionUsed > lstUsers.CheckedItems.Count Then
            ReturnedTurns.LastPositionUsed = 0
        End If

        'get each user IDs and create concatenated list!
        For Each currentIndex As Integer In lstUsers.CheckedIndices
            Dim currentUser As User = CType(CboACTUsers1.Items(currentIndex), User)
            If ReturnedTurns.ConcatenatedUserIDs = String.Empty Then
                ReturnedTurns.ConcatenatedUserIDs = currentUser.ID.ToString
            Else
                ReturnedTurns.ConcatenatedUserIDs += String.Format(",{0}", currentUser.ID.ToString)
            End If
        Next

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ucNextPosition_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucNextPosition.ValueChanged
        ' Keeps the next position within the checked users by wrapping to 1.
        If ucNextPosition.Value > lstUsers.CheckedItems.Count Then
            ucNextPosition.Value = 1
        End If
    End Sub
End Class
