' A dialog that lets the user pick one field from the Contact, Company, Group or Opportunity
' table, filtered by a requested kind of data and, optionally, a minimum length. The constructors
' store the application, table, kind and minimum, then attach the Load handler, which fills the
' list box when the form is shown. OK copies the selected descriptor into ReturnedField and
' returns OK. Close dismisses the form without touching ReturnedField, so callers should read it
' only after an OK result.
Imports System
Imports System.Windows.Forms
Imports Act.UI
Imports Act.Framework.ComponentModel

Namespace ACTExpo
Public Class FormFields
    Inherits System.Windows.Forms.Form
    Public ReturnedField As DBFieldDescriptor
    Dim bClose As Boolean = False
    Dim _ACTAPP As ActApplication
    Dim _Table As ACTFunctions.TableType
    Dim _FieldType As FieldTypes
    ''' <summary>
    ''' Stays 0 when the three-argument constructor is used, and 0 turns the length filter off in
    ''' Form1_Load.
    ''' </summary>
    Dim _MinLength As Integer
    Public Enum FieldTypes
        Text
        TextNoMemo
        TextOrNumeric
        Memo
        Numeric
        [Date]
        Picture
        Phone
        YesNo
        Character
    End Enum

    Public Sub New(ByVal ACTAPP As ActApplication, ByVal Table As ACTFunctions.TableType, ByVal FieldType As FieldTypes)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _ACTAPP = ACTAPP
        _Table = Table
        _FieldType = FieldType

        ' Form1_Load has no Handles clause, so it runs on Load only because of this line; the
        ' other constructor repeats the wiring.
        AddHandler Load, AddressOf Form1_Load
    End Sub

    Public Sub New(ByVal ACTAPP As ActApplication, ByVal Table As ACTFunctions.TableType, ByVal FieldType As FieldTypes, ByVal MinLength As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _ACTAPP = ACTAPP
        _Table = Table
        _FieldType = FieldType
        _MinLength = MinLength

        AddHandler Load, AddressOf Form1_Load
    End Sub

    ''' <summary>
    ''' Lists the fields of the table whose data type fits the field type asked for, and, when a
    ''' minimum length is given, whose length reaches it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs)
        Dim manager As Object = Nothing
        Select Case _Table
            Case ACTFunctions.TableType.Contact : manager = _ACTAPP.ActFramework.Contacts
            Case ACTFunctions.TableType.Company : manager = _ACTAPP.ActFramework.Companies
            Case ACTFunctions.TableType.Group : manager = _ACTAPP.ActFramework.Groups
            Case ACTFunctions.TableType.Opportunity : manager = _ACTAPP.ActFramework.Opportunities
        End Select
        ' A table outside the four cases leaves manager Nothing, so the form opens with an empty
        ' list.
        If manager Is Nothing Then Return
        Dim types As String()
        Select Case _FieldType
            Case FieldTypes.Text : types = {"Character", "Memo", "Email", "URL", "Initials"}
            Case FieldTypes.TextNoMemo, FieldTypes.Character : types = {"Character"}
            Case FieldTypes.TextOrNumeric : types = {"Character", "Memo", "Number", "Decimal", "Currency"}
            Case FieldTypes.Memo : types = {"Memo"}
            Case FieldTypes.Numeric : types = {"Number", "Decimal", "Currency"}
            Case FieldTypes.Date : types = {"Date", "DateTime"}
            Case FieldTypes.Picture : types = {"Picture"}
            Case FieldTypes.Phone : types = {"Phone"}
            ' Only YesNo reaches this branch, because every other member is named in an earlier
            ' case.
            Case Else : types = {"YesNo"}
        End Select
        If _MinLength > 0 Then lbMinLength.Text = String.Format("Only showing fields which length is longer than {0}.", _MinLength)
        ' manager is typed Object, so this call is bound at run time against whichever manager was
        ' chosen.
        For Each field As DBFieldDescriptor In manager.GetFieldDescriptors()
            ' Each field's ACTFieldType name is matched against the list above. The length test is
            ' inclusive: with a minimum of 50, a field of length 50 is listed and one of length 49
            ' is not.
            If Array.IndexOf(types, field.ACTFieldType.ToString()) >= 0 AndAlso (_MinLength = 0 OrElse field.Length >= _MinLength) Then ListBox1.Items.Add(field)
        Next
        ListBox1.DisplayMember = "DisplayName"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With nothing selected the cast yields Nothing, and the dialog still returns OK.
        ReturnedField = CType(ListBox1.SelectedItem, DBFieldDescriptor)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing a modal form this way gives a Cancel result and leaves ReturnedField as it was.
        Me.Close()
    End Sub

    Private Sub FrmFields_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bClose Then Me.Close()
    End Sub

End Class
End Namespace
