' Lets the user pick one ACT! database field from a list and hands it back through ReturnedField.
' Each constructor stores the application, table and field kind, plus an optional minimum size,
' caption and prompt, or component collection. On load the fields come from Layouts, through the
' component-aware call when a collection was given. A minimum keeps only fields whose string size
' reaches it. If the list is empty, the first activation warns the user and OK then closes as
' Cancel.
Imports Act.Framework.ComponentModel
Imports Act.Framework.MutableEntities

Public Class FormFields
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Leaves _MinLength at 0, so every field Layouts returns is listed under the designer's
    ''' caption and prompt.
    ''' </summary>
    <Obsolete()>
    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication, ByVal Table As ACTFunctions.TableType, ByVal FieldType As FieldTypes)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _ACTAPP = ACTAPP
        _Table = Table
        _FieldType = FieldType
    End Sub

    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication, ByVal Table As ACTFunctions.TableType, ByVal FieldType As FieldTypes, ByVal MinLength As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _ACTAPP = ACTAPP
        _Table = Table
        _FieldType = FieldType
        _MinLength = MinLength
    End Sub

    ''' <summary>
    ''' Supplying components makes Form1_Load use ListOfAvailableACTFields with them; _MinLength
    ''' stays 0, so no size filter applies.
    ''' </summary>
    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication, ByVal Table As ACTFunctions.TableType, ByVal FieldType As FieldTypes, ByVal Components As System.ComponentModel.ComponentCollection)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _ACTAPP = ACTAPP
        _Table = Table
        _FieldType = FieldType
        _Components = Components
    End Sub
    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication, ByVal Table As ACTFunctions.TableType, ByVal FieldType As FieldTypes, ByVal Title As String, ByVal Label As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _ACTAPP = ACTAPP
        _Table = Table
        _FieldType = FieldType
        Me.Text = Title
        lbPleaseChoose.Text = Label
    End Sub

    ''' <summary>
    ''' Title replaces the window caption and Label the prompt above the list; a MinLength above 0
    ''' turns on the size filter.
    ''' </summary>
    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication, ByVal Table As ACTFunctions.TableType, ByVal FieldType As FieldTypes, ByVal Title As String, ByVal Label As String, ByVal MinLength As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _ACTAPP = ACTAPP
        _Table = Table
        _FieldType = FieldType
        Me.Text = Title
        lbPleaseChoose.Text = Label
        _MinLength = MinLength
    End Sub

    ''' <summary>
    ''' Holds the field selected when OK was clicked; it stays Nothing if the dialog is closed with
    ''' btnClose.
    ''' </summary>
    Public ReturnedField As DBFieldDescriptor

    Public Enum FieldTypes
        Text = 0
        TextNoMemo = 1
        TextOrNumeric = 2
        Memo = 3
        Numeric = 4
        [Date] = 5
        Picture = 6
        Phone = 7
        YesNo = 8
        URL = 9
        All = 10
        ''' <summary>Date fields without a time.</summary>
        DateOnlyField = 12
        ''' <summary>No kind asked: every field, as All.</summary>
        None = 11
        ''' <summary>The text field that holds a control's own list (as the picture viewer's pictures).</summary>
        BlobField = 13
    End Enum

    Private _ACTAPP As Act.UI.ActApplication
    Private _Table As ACTFunctions.TableType
    Private _FieldType As FieldTypes
    Private _Components As System.ComponentModel.ComponentCollection
    Private _MinLength As Integer

    ''' <summary>
    ''' Set once the empty-list warning has appeared; it stops the warning from repeating and makes
    ''' OK return Cancel.
    ''' </summary>
    Private bAlreadyShown As Boolean

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If _Components Is Nothing Then
            Dim Fields() As DBFieldDescriptor = Nothing
            Fields = Layouts.GetACTFields(_ACTAPP, _FieldType, _Table)
            ' With a minimum, fields are added one by one instead of bound, and any field without
            ' a StringSizeAttribute is dropped; for MinLength 50, sizes 50 and 80 stay while 49
            ' goes.
            If _MinLength > 0 Then
                lbMinLength.Text = String.Format("Only showing fields which length is longer than {0}.", _MinLength)
                For Each field In Fields
                    Dim attribs = CType(field.Attributes(GetType(StringSizeAttribute)), StringSizeAttribute)
                    If attribs IsNot Nothing Then
                        If Not attribs.Size < _MinLength Then ListBox1.Items.Add(field)
                    End If
                Next
            Else
                ListBox1.DataSource = Fields
            End If
        Else
            ' Applies the same filtering to the list that was built with the supplied components.
            Dim Fields As List(Of DBFieldDescriptor) = Layouts.ListOfAvailableACTFields(_ACTAPP, _FieldType, _Table, _Components)
            If _MinLength > 0 Then
                lbMinLength.Text = String.Format("Only showing fields which length is longer than {0}.", _MinLength)
                For Each field In Fields
                    Dim attribs = CType(field.Attributes(GetType(StringSizeAttribute)), StringSizeAttribute)
                    If attribs IsNot Nothing Then
                        If Not attribs.Size < _MinLength Then ListBox1.Items.Add(field)
                    End If
                Next
            Else
                ListBox1.DataSource = Fields
            End If
        End If
        ' Set after filling so that bound rows and rows added one by one all show the field's
        ' DisplayName.
        ListBox1.DisplayMember = "DisplayName"

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' SelectedItem is Nothing on an empty list, so ReturnedField can be Nothing here.
        ReturnedField = CType(ListBox1.SelectedItem, DBFieldDescriptor)

        ' After the empty-list warning, the dialog reports Cancel, so callers do not act on a
        ' missing field.
        If bAlreadyShown = False Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub FrmFields_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If Me.bAlreadyShown = False Then
            ' Activated fires on every return to the form; the flag is set before the message box,
            ' so the reactivation when the box closes does not show it again.
            If ListBox1.Items.Count = 0 Then
                Me.bAlreadyShown = True
                MessageBox.Show("There is no field meeting the following criterias: " + vbCrLf &
                                _FieldType.ToString() + vbCrLf +
                                vbCrLf + "To continue, create at least one corresponding field under ACT! Tools>Define fields menu and try again.")
            End If

        End If
    End Sub

End Class
