Imports System
Imports System.Windows.Forms
Imports Act.UI
Imports Act.Framework.ComponentModel

Namespace ACTExpo
''' <summary>
''' Field picker. The caller reads ReturnedField only after an OK DialogResult.
''' </summary>
Public Class FormFields
    Inherits System.Windows.Forms.Form
    Public ReturnedField As DBFieldDescriptor
    Dim bClose As Boolean = False
    Dim _ACTAPP As ActApplication
    Dim _Table As ACTFunctions.TableType
    Dim _FieldType As FieldTypes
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

        AddHandler Load, AddressOf Form1_Load
    End Sub

    ''' <summary>
    ''' Only this overload sets _MinLength. The other leaves it at 0.
    ''' </summary>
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

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' SelectedItem is Nothing when no row is selected, so ReturnedField can be Nothing even
        ' with an OK result.
        ReturnedField = CType(ListBox1.SelectedItem, DBFieldDescriptor)
        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub FrmFields_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bClose Then Me.Close()
    End Sub

End Class
End Namespace
