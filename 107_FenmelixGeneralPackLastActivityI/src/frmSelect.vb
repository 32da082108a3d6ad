''' <summary>
''' Shows every activity type name as a checkable list and returns the checked names. On load, names
''' found in the indicator's current ActivityFilter are pre-checked. OK requires at least one
''' checked name, stores them joined with commas in ReturnedValue and closes with DialogResult.OK.
''' Cancel leaves ReturnedValue as Nothing.
''' </summary>
Public Class frmSelect

  Private _pn As Component.LastActivityIndicator
  ''' <summary>
  ''' Set only by a successful OK, and read by the editor after the dialog closes.
  ''' </summary>
  Friend ReturnedValue As String = Nothing

  Public Sub New(ByVal pn As Component.LastActivityIndicator)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    _pn = pn

  End Sub
  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' Returning early leaves the dialog open and DialogResult unset, so the user can correct the
    ' choice.
    If lstTypes.CheckedItems.Count = 0 Then
      MessageBox.Show("You need to select at least a type!", ThisAddon.Name)
      Exit Sub
    End If
    Dim arlTypes As New List(Of String)
    For Each strType In lstTypes.CheckedItems
      arlTypes.Add(strType)
    Next

    If arlTypes.Count > 1 Then
      ' For example, checking "Call" and "Meeting" gives "Call,Meeting", the same format that
      ' frmSelect_Load and GetActivityIDs split on commas.
      ReturnedValue = Join(arlTypes.ToArray, ",")
    ElseIf arlTypes.Count = 1 Then
      ReturnedValue = arlTypes(0)
    End If
    Me.DialogResult = Windows.Forms.DialogResult.OK
  End Sub

  Private Sub frmSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Dim allTypes As Act.Framework.Activities.ActivityType() = Act.UI.ActApplication.Instance.ActFramework.Activities.GetActivityTypes(True)

    '********* Set the list with the types *****************************
    If _pn.ActivityFilter <> String.Empty Then
      ' Trimming lets a stored filter such as "Call, Meeting" still match the name "Meeting".
      Dim arrSource = _pn.ActivityFilter.Split(",")
      If Not arrSource Is Nothing Then
        For i As Integer = 0 To arrSource.Length - 1
          arrSource(i) = Trim(arrSource(i))
        Next
      End If

      'Converts the array into a generic list
      Dim genSource As New List(Of String)
      genSource.AddRange(arrSource)

      For Each myType In allTypes
        ' An item is pre-checked only if its name exactly matches an entry in the filter, and the
        ' match is case-sensitive.
        lstTypes.Items.Add(myType.Name, genSource.Contains(myType.Name))
      Next
    Else
      ' With no filter set, all types start unchecked.
      For Each myType In allTypes
        lstTypes.Items.Add(myType.Name, False)
      Next
    End If
    '********************************************************************
  End Sub


End Class
