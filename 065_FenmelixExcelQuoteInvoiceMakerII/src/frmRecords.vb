''' <summary>
''' Shows the records the caller passes in, asks which one to use for the merge, and hands the
''' choice back through ReturnedRecord. The constructor stores the list and two table types; Load
''' builds the prompt and fills the list box, wrapping contacts so each shows name and company. OK
''' or a double-click stores the selected record and closes the dialog with OK.
''' </summary>
Public Class frmRecords

#Region "Variables"
    Dim _cList As Object
    Public ReturnedRecord As Object
    Dim _placeholderType As ACTExpo.ACTFunctions.TableType
    Dim _sourceRecordType As ACTExpo.ACTFunctions.TableType
#End Region


#Region "Classes"
    ''' <summary>
    ''' Contacts are wrapped so the list box can show both name and company instead of the contact's
    ''' default display.
    ''' </summary>
    Private Class ExpoContact
        Public Property Contact As Act.Framework.Contacts.Contact

        ''' <summary>
        ''' The list box reads this property by name through DisplayMember, so renaming it would
        ''' break the contact display.
        ''' </summary>
        Public ReadOnly Property ToString() As String
            Get
                Return String.Format("{0} [{1}]", Me.Contact.FullName, Me.Contact.Company)
            End Get
        End Property
    End Class
#End Region


#Region "Constructors"
    Public Sub New(ByVal cList As Object, ByVal placeholderType As ACTExpo.ACTFunctions.TableType, ByVal sourceRecord As ACTExpo.ACTFunctions.TableType)

        InitializeComponent()

        _cList = cList
        _placeholderType = placeholderType
        _sourceRecordType = sourceRecord
    End Sub
#End Region


#Region "Methods"


#End Region


    Private Sub frmRecords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim items As String = Nothing
        ' Only 1, 2 and 3 are mapped; any other value leaves items as Nothing in the prompt text.
        Select Case _placeholderType
            Case 1
                items = "Contacts"
            Case 2
                items = "Companies"
            Case 3
                items = "Groups"
        End Select

        ' The label's existing text acts as the format string, with {0}, {1} and {2} filled here.
        Me.lbText.Text = String.Format(Me.lbText.Text, _placeholderType.ToString, items, _sourceRecordType.ToString)

        If TypeOf _cList Is Act.Framework.Contacts.ContactList Then
            'a little hack to do display FullName in the list. If I add contacts directly, it assumes this is the member to display
            Dim contact As Act.Framework.Contacts.Contact

            For Each contact In _cList
                Dim objContact As New ExpoContact With {.Contact = contact}
                Me.lstRecords.Items.Add(objContact)
            Next
            Me.lstRecords.DisplayMember = "ToString"
        Else
            Me.lstRecords.DataSource = _cList
        End If

        ' Assumes the list has at least one entry to preselect.
        Me.lstRecords.SelectedIndex = 0

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        'Display warning if someone clicks Cancel button
        If MessageBox.Show(String.Format("Are you sure you don't want to select a {0}? If so, the merge will continue without {1} data.", _sourceRecordType.ToString, _sourceRecordType.ToString), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            ' Answering Yes closes with OK but leaves ReturnedRecord unset, so the caller gets no
            ' record; No keeps the dialog open.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Unwraps the display wrapper so the caller gets the Contact itself.
        If TypeOf Me.lstRecords.SelectedItem Is ExpoContact Then
            Me.ReturnedRecord = CType(Me.lstRecords.SelectedItem, ExpoContact).Contact
        Else
            Me.ReturnedRecord = Me.lstRecords.SelectedItem
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub lstRecords_DoubleClick(ByVal sender As System.Object, _
         ByVal e As System.EventArgs) Handles lstRecords.DoubleClick

        ' Reuses the OK logic; the handler ignores its arguments.
        btnOK_Click(Nothing, Nothing)

    End Sub
End Class
