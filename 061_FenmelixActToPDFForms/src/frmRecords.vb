' A picker dialog that shows a list and a label naming the table types passed to the constructor,
' then hands the chosen item back. Load fills the label and selects the first entry, and OK or a
' double-click stores the selection in ReturnedRecord and closes with OK.
Imports Act.UI

Imports Fenmelix.ACTExpo.ACTFunctions

Public Class frmRecords

    Private _cList As Object

    Public ReturnedRecord As Object


    Private _placeholderType As TableType
    Private _sourceRecordType As TableType



    Public Sub New( _
        cList As Object, _
        placeholderType As TableType, _
        sourceRecord As TableType _
        )
        InitializeComponent()
        'Store the list for later binding.
        Me._cList = cList
        Me._placeholderType = placeholderType
        Me._sourceRecordType = sourceRecord


    End Sub

    Private Sub frmContacts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim placeholder As String = Nothing

        ' Picks the plural word for the label. Any table type other than these three leaves it
        ' Nothing.
        Select Case _placeholderType
            Case TableType.Contact
                placeholder = "Contacts"
            Case TableType.Company
                placeholder = "Companies"
            Case TableType.Group
                placeholder = "Groups"
        End Select

        'Format the text.
        lbText.Text = String.Format(lbText.Text, _placeholderType.ToString(), placeholder, _sourceRecordType.ToString)

        'Bind the list.
        lstRecords.DataSource = _cList
        'Select the first item.
        lstRecords.SelectedIndex = 0
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        'Cancel
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        'Done!
        ReturnedRecord = lstRecords.SelectedItem
        ' ReturnedRecord is set before DialogResult so the caller can read it once the dialog
        ' closes.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub lstRecords_DoubleClick(sender As Object, e As EventArgs) Handles lstRecords.DoubleClick
        ' A double-click goes through the OK path.
        btnOK_Click(Nothing, Nothing)
    End Sub


    Private Sub frmRecords_Load(sender As Object, e As EventArgs) Handles Me.Load



    End Sub
End Class
