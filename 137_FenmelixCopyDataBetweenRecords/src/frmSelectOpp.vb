' Lets the user pick which records tied to an opportunity (contacts, companies or groups) become
' the copy source. Load preselects the button matching the component's current detailed source
' type. OK returns the chosen pair of types through two Friend fields and clears the field pairs
' if the user changed the choice.
Imports System.Windows.Forms
Imports Act.Shared

Public Class frmSelectOpp
    Private _cbo As Component.CopyDataBetweenRecords
    Private _cd As Component.ControlDesigner
    Friend ReturnedSourceType As Component.CopyDataBetweenRecords.TypeOfRecord
    Friend ReturnedDetailedSourceType As Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord
    Private bLoading As Boolean
    ''' <summary>
    ''' Friend, so the caller can read it after the dialog closes to learn whether the user changed
    ''' the choice.
    ''' </summary>
    Friend bContinueToMapping As Boolean
    Public Sub New(ByVal cbo As Component.CopyDataBetweenRecords, ByVal cd As Component.ControlDesigner)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._cbo = cbo
        Me._cd = cd
    End Sub

    Private Sub frmSelectOpp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting a button's Checked here raises CheckedChanged, and this flag makes that handler
        ' ignore it.
        bLoading = True
        ' A type that matches none of these cases leaves the buttons as the designer set them.
        Select Case _cbo.SourceDetailedRecordType
            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_OfOpp
                rbContacts.Checked = True
            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Companies_OfOpp
                rbCompanies.Checked = True
            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Groups_OfOpp
                rbGroups.Checked = True
        End Select
        bLoading = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' If no button is checked, neither Returned field is set, yet OK is still returned.
        If rbContacts.Checked Then
            ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Contact
            ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_OfOpp
        ElseIf rbCompanies.Checked Then
            ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Company
            ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Companies_OfOpp
        ElseIf rbGroups.Checked Then
            ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Group
            ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Groups_OfOpp
        End If
        ' Unlike frmSelectGroup, this dialog does not reopen field mapping here.
        If bContinueToMapping Then _cbo.Pairs = ""

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Runs for all three buttons, so one switch fires twice. Pairs is kept until OK, which clears
    ''' it, so Cancel leaves it as it was.
    ''' </summary>
    Private Sub rbContacts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbContacts.CheckedChanged, rbCompanies.CheckedChanged, rbGroups.CheckedChanged
        ' Any user click sets the flag, even one that ends back on the first choice.
        If Not bLoading Then
            bContinueToMapping = True
        End If

    End Sub
End Class
