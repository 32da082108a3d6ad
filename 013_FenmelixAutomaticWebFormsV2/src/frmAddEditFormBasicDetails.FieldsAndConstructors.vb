' Holds the state of a dialog that creates or edits an AutoForms.AutoFormV2. The state is six
' pairs of title and description text, a working list of form items, and per-field option tables
' keyed by field descriptor, multi-table field or name. One constructor starts with no current
' form and takes only the existing names and the form list. The other also takes the form to edit
' and whether its fields may change. Both constructors build the designer controls first, then
' store the passed references for the rest of the class.
Imports System.ComponentModel

Imports ACTEXPO = Fenmelix.ACTExpo
Imports FWK = Act.Framework
Imports SHR = Act.Shared
Imports UI = Act.UI
Imports FenmelixShared = Fenmelix
Imports EXPO = Fenmelix.ACTExpo

Imports Act.Framework.ComponentModel

Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

#Region " Fields "

    Private cTitle1 As String = "Basic Form Information"
    Private cDescription1 As String = "The name, the type of records and the access type of the form."
    Private cTitle2 As String = "Field Map"
    Private cDescription2 As String = "Select the fields you want included in the form. Make sure you check the selection order as they will appear in the form in the same order."
    Private cTitle3 As String = "Field labels and options"
    Private cDescription3 As String = "A label will be used in the form to introduce each field. By default, the field name is used. Click to edit. Right-click a field to access additional settings."
    Private cTitle4 As String = "Form Text"
    Private cDescription4 As String = "The title, submit button text and disclaimer are fully customizable (you may use HTML tags)."
    ''' <summary>
    ''' The doubled ampersand shows as one &amp; in a Windows Forms control that treats &amp; as a
    ''' mnemonic prefix.
    ''' </summary>
    Private cTitle5 As String = "Confirmation Page && Next Page Link"
    Private cDescription5 As String = "The thank you message is fully customizable (you may use HTML tags)."
    Private cTitle6 As String = "Parent Table"
    Private cDescription6 As String = "Indicate the type of parent record for the record type you chose at the previous step."

    Private tempFormItems As New List(Of AutoForms.FieldDetailsAndSchema)
    Private displayNamesAlreadyAdded As New List(Of String)
    ''' <summary>
    ''' Each dictionary holds one kind of per-field option. Attachment and signature settings are
    ''' keyed by MultiTableField, layout data by string, and the rest by DBFieldDescriptor.
    ''' </summary>
    Private dicDD As New Dictionary(Of DBFieldDescriptor, DropdownDetails)
    Private dicMemoRowCount As New Dictionary(Of DBFieldDescriptor, Integer)
    Private dicYearSpans As New Dictionary(Of FWK.ComponentModel.DBFieldDescriptor, AutoForms.YearSpan)
    Private dicTimeDetails As New Dictionary(Of FWK.ComponentModel.DBFieldDescriptor, AutoForms.TimeDetails)
    Private dicEmailSecondLabel As New Dictionary(Of DBFieldDescriptor, String)
    Private dicLayoutData As New Dictionary(Of String, AutoForms.FieldLayoutData)
    Private dicPhoneDetails As New Dictionary(Of DBFieldDescriptor, AutoForms.PhoneDetails)
    Private dicAttachmentDetails As New Dictionary(Of ACTEXPO.MultiTableField, AutoForms.FieldAttachmentDetails)
    Private dicSignatureDetails As New Dictionary(Of ACTEXPO.MultiTableField, AutoForms.SignatureDetails)
    Private disabledFields As New List(Of String)
    Private bNeedToSaveAgain As Boolean = False

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Creates the dialog for a new form. The current form and the field-change flag keep their
    ''' default values here.
    ''' </summary>
    Public Sub New(ByVal ExistingFormNames As System.Collections.Generic.List(Of String), lstForms As List(Of AutoForms.AutoFormV2))

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        Me._lstExistingFormNames = ExistingFormNames
        Me._lstForms = lstForms
    End Sub

    ''' <summary>
    ''' Creates the dialog to edit an existing form. Unlike the other constructor, this one sets the
    ''' current form and the field-change flag.
    ''' </summary>
    Public Sub New(Form As AutoForms.AutoFormV2, lstForms As List(Of AutoForms.AutoFormV2), ExistingFormNames As List(Of String), AllowChangeInFields As Boolean)


        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        Me._currentForm = Form
        Me._lstForms = lstForms
        Me._lstExistingFormNames = ExistingFormNames
        Me._AllowChangesInField = AllowChangeInFields
    End Sub
    ''' <summary>
    ''' Although it is declared after the constructors, this field initializer runs before either
    ''' constructor body, so the field is already True when InitializeComponent runs.
    ''' </summary>
    Private bSkip As Boolean = True


#End Region


End Class
