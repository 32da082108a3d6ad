Imports System.Windows.Forms
Imports Act.Shared

''' <summary>
''' Dialog for picking the source of data copied into a company. After OK the caller reads
''' ReturnedSourceType and ReturnedDetailedSourceType.
''' </summary>
Public Class frmSelectCompany
    Private _cbo As Component.CopyDataBetweenRecords
    Private _cd As Component.ControlDesigner
    Friend ReturnedSourceType As Component.CopyDataBetweenRecords.TypeOfRecord
    Friend ReturnedDetailedSourceType As Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord
    Private bLoading As Boolean
    Friend bContinueToMapping As Boolean
    Public Sub New(ByVal cbo As Component.CopyDataBetweenRecords, ByVal cd As Component.ControlDesigner)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._cbo = cbo
        Me._cd = cd
    End Sub

    Private Sub frmSelectCompany_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Suppresses CheckedChanged while the saved choice is preselected, so opening the dialog
        ' does not clear Pairs.
        bLoading = True
        ' If the saved type matches neither case, no button is checked, and OK then falls through
        ' to the opportunity branch.
        Select Case _cbo.SourceDetailedRecordType
            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_OfCompany
                rbContacts.Checked = True
            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Opportunities_OfCompany
                rbOpps.Checked = True
        End Select

        bLoading = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rbContacts.Checked Then
            ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Contact
            ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_OfCompany
        Else
            ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Opportunity
            ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Opportunities_OfCompany
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        ' Set only after the user changes the choice. Pairs is then cleared, on OK only, and mapping
        ' is reopened while this dialog is still shown.
        If bContinueToMapping Then
            _cbo.Pairs = ""
            Me._cd.FieldMapping(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Runs for both buttons, so one switch fires twice. Pairs is kept until OK, so Cancel leaves
    ''' it as it was.
    ''' </summary>
    Private Sub rbContacts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbContacts.CheckedChanged, rbOpps.CheckedChanged
        If Not bLoading Then
            bContinueToMapping = True
        End If

    End Sub
End Class
