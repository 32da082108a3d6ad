' Lets the user pick fields of one table, loading the field descriptors of contacts, companies or
' groups according to the table passed to the constructor. On load, each descriptor whose text
' appears pipe-delimited in the given string goes to the target side of sltFields, and the rest go
' to the source side. OK returns the selection through ReturnedValues with DialogResult OK.
Imports System.Windows.Forms
Imports Act.Shared
Imports Fenmelix.ACTExpo
Imports Act.Framework

Public Class frmFieldList

    Private _FieldsAlreadyInList As String
    Private _curTable As ACTExpo.ACTFunctions.TableType
    Public ReturnedValues As ListBox.ObjectCollection
    Public Sub New(ByVal FieldAlreadyInList As String, ByVal Table As ACTExpo.ACTFunctions.TableType)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _FieldsAlreadyInList = FieldAlreadyInList
        _curTable = Table

    End Sub

    Private Sub frmFieldList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tblDescriptor() As ComponentModel.DBFieldDescriptor = Nothing
        Select Case _curTable
            Case ACTFunctions.TableType.People
                tblDescriptor = ACTAPPL.ActFramework.Contacts.GetFieldDescriptors
            Case ACTFunctions.TableType.Foncs
                tblDescriptor = ACTAPPL.ActFramework.Companies.GetFieldDescriptors
            Case ACTFunctions.TableType.Groups
                tblDescriptor = ACTAPPL.ActFramework.Groups.GetFieldDescriptors
        End Select
        Dim intCount, intUpperBound As Integer
        intUpperBound = tblDescriptor.GetUpperBound(0)
        For intCount = 0 To intUpperBound
            ' CompareMethod.Text makes the match case-insensitive, and the pipes on both sides
            ' keep a name from matching part of a longer one: with "|Phone|Fax|", Phone matches
            ' but Phon does not, and the string needs a pipe before its first name.
            If InStr(_FieldsAlreadyInList, "|" & tblDescriptor(intCount).ToString & "|", CompareMethod.Text) > 0 Then
                sltFields.AddToTarget(tblDescriptor(intCount))
            Else
                sltFields.AddToSource(tblDescriptor(intCount))
            End If
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If sltFields.SelectedCount = 0 Then
            MessageBox.Show("You need to select at least one field.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' Set only when at least one field is selected, so after Cancel ReturnedValues is
            ' never assigned.
            ReturnedValues = sltFields.SelectedItems
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
