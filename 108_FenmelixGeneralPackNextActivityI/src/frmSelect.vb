' Modal checklist of the framework's activity types, used by ActivityTypesEditor to edit a
' NextActivityIndicator's ActivityFilter. Loading fills the list from the framework and pre-checks
' the names already in the filter. OK joins the checked names into ReturnedValue, which the editor
' reads after ShowDialog returns OK.
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports Act.Framework.Activities

Public Class frmSelect
    Inherits System.Windows.Forms.Form

    Private _pn As Component.NextActivityIndicator
    Public Sub New(ByVal pn As Component.NextActivityIndicator)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _pn = pn
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Refuses to close with nothing checked, so ReturnedValue is never set to an empty string. Two
    ''' checked items "Call" and "Meeting" give "Call,Meeting", while a single item is returned as
    ''' is. Setting DialogResult closes the modal dialog.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If lstTypes.CheckedItems.Count = 0 Then
            MessageBox.Show("You need to select at least a type!", ThisAddon.Name)
            Exit Sub
        End If
        Dim ItemList As New List(Of String)
        For Each itm As String In lstTypes.CheckedItems
            ItemList.Add(itm)
        Next
        If ItemList.Count > 1 Then
            ReturnedValue = Join(ItemList.ToArray, ",")
        ElseIf ItemList.Count = 1 Then
            ReturnedValue = ItemList(0)
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub
    ''' <summary>
    ''' Stays Nothing unless OK succeeded with at least one checked item.
    ''' </summary>
    Friend ReturnedValue As String = Nothing
    Private Sub frmSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Every type the framework returns is listed, whether or not the current filter names it.
        Dim actLst As ActivityType() = Act.UI.ActApplication.Instance.ActFramework.Activities.GetActivityTypes(True)
        ' Stored names are trimmed before comparing, and Contains matches exactly and
        ' case-sensitively, so a stored name that differs only in case stays unchecked.
        If _pn.ActivityFilter <> String.Empty Then
            'There are already selection items in the ActivityFilter propperty
            Dim strs As String() = _pn.ActivityFilter.Split(",")
            If Not strs Is Nothing Then
                For i As Integer = 0 To strs.Length - 1
                    strs(i) = Trim(strs(i))
                Next
            End If
            Dim CheckedActTypes As New List(Of String)
            CheckedActTypes.AddRange(strs)
            For Each acttyp As ActivityType In actLst
                lstTypes.Items.Add(acttyp.Name, CheckedActTypes.Contains(acttyp.Name))
            Next
        Else
            For Each acttyp As ActivityType In actLst
                lstTypes.Items.Add(acttyp.Name, False)
            Next
        End If

    End Sub

End Class
