''' <summary>
''' Lets the user pick the date field an age is counted from, among the fields of the layout type
''' given to the constructor (contact when none is given). It logs ACTFM on to the current database
''' first. The choice is read from ReturnedField after an OK result.
''' </summary>
Public Class FrmFields
    Inherits Form

    Public ReturnedField As Act.Framework.ComponentModel.DBFieldDescriptor
    Private ReadOnly _LayoutType As Integer
    Private bClose As Boolean = False

    Friend WithEvents ListBox1 As New ListBox With {.Name = "ListBox1", .Dock = DockStyle.Fill}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Dock = DockStyle.Bottom}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .Dock = DockStyle.Bottom}

    ''' <summary>LayoutType: 1 contact, 2 company, 3 group.</summary>
    Public Sub New(Optional ByVal LayoutType As Integer = 1)
        _LayoutType = LayoutType
        Text = "Select the date field"
        Controls.Add(ListBox1)
        Controls.Add(btnOK)
        Controls.Add(btnClose)
    End Sub

    Private Sub FrmFields_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' A designer that opened its own session may have closed it since.
        If ACTFM Is Nothing Then ACTFM = New Act.Framework.ActFramework
        If sDatabasePath = "" Then
            Using f As New FormLogon("", "", "")
                If f.ShowDialog() = DialogResult.Cancel Then
                    bClose = True
                    Exit Sub
                End If
            End Using
        ElseIf Not LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) Then
            MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim DateTypes = {Act.Framework.Database.FieldDataType.DateOnly, Act.Framework.Database.FieldDataType.DateTime, Act.Framework.Database.FieldDataType.AnnualDate}
        Select Case _LayoutType
            Case 2
                ListBox1.Items.AddRange(ACTFM.Companies.GetCompanyFieldDescriptors(DateTypes))
            Case 3
                ListBox1.Items.AddRange(ACTFM.Groups.GetGroupFieldDescriptors(DateTypes))
            Case Else
                ListBox1.Items.AddRange(ACTFM.Contacts.GetContactFieldDescriptors(DateTypes))
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ReturnedField = CType(ListBox1.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub FrmFields_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
        If bClose Then Close()
    End Sub
End Class
