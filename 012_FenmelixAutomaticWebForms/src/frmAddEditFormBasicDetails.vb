' Windows Forms dialog class that holds the controls, wizard step captions and per-field editing
' state used to add or edit an AutoForm definition. The constructor first builds the controls
' through InitializeComponent, then keeps the caller's list of existing form names and list of
' forms for later use. Dispose releases the designer's component container before handing off to
' the base form. The result is exposed through returnedForm and
' returnedDoYouWantToOpenImportSettings, which stay at their defaults until set.
Imports Act.Framework.ComponentModel
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports System.Collections.Generic
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Act.UI.General

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets handlers attach to them through Handles clauses.
    ''' </summary>
    Friend WithEvents btnURLOptions As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCredentials As System.Windows.Forms.Button
    Friend WithEvents rbPrivateAccess As System.Windows.Forms.RadioButton
    Friend WithEvents rbPublicAccess As System.Windows.Forms.RadioButton
    Friend WithEvents chkDoNotClose As System.Windows.Forms.CheckBox
    Friend WithEvents txtIntroduction As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnHTMLThankYou As System.Windows.Forms.Button
    Friend WithEvents btnHTMLIntro As System.Windows.Forms.Button
    Friend WithEvents lbAddingIsDisabled As System.Windows.Forms.Label
    Friend WithEvents mnuResetLabels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Each title string is paired with the description string of the same number, one pair per
    ''' wizard step.
    ''' </summary>
    Private cTitle1 As String = "Basic Form Information"
    Private cDescription1 As String = "The name, the type of records and the access type of the form."
    Private cTitle2 As String = "Field Map"
    Private cDescription2 As String = "Select the fields you want included in the form. Make sure you check the selection order as they will appear in the form in the same order."
    Private cTitle3 As String = "Field labels and options"
    Private cDescription3 As String = "A label will be used in the form to introduce each field. By default, the field name is used. Click to edit. Right-click a field to access additional settings."
    Private cTitle4 As String = "Form Text"
    Private cDescription4 As String = "The title, button text, thank you message and Next Page link are fully customizable (you may use HTML tags)."

    Private cTitle6 As String = "Parent Table"
    Private cDescription6 As String = "Indicate the type of parent record for the record type you chose at the previous step."

    Private _curForm As AutoForm = Nothing
    Private _lstExistingFormNames As List(Of String)
    ''' <summary>
    ''' Friend, so the code that opens the dialog can read it after the dialog closes; it stays
    ''' Nothing until assigned.
    ''' </summary>
    Friend returnedForm As AutoForm = Nothing
    Friend returnedDoYouWantToOpenImportSettings As Boolean
    Private tempFormItems As New List(Of FieldDetailsAndSchema)
    Private lstCurFieldNames As New List(Of String)
    ''' <summary>
    ''' Keyed by DBFieldDescriptor, so each field has at most one dropdown, year span, time or
    ''' second-label entry; Dictionary.Add with a key already present throws ArgumentException.
    ''' </summary>
    Private dicDD As New Dictionary(Of DBFieldDescriptor, DropdownDetails)
    Private dicYearSpans As New Dictionary(Of DBFieldDescriptor, YearSpan)
    Private dicTimeDetails As New Dictionary(Of DBFieldDescriptor, TimeDetails)
    Private dicEmailSecondLabel As New Dictionary(Of DBFieldDescriptor, String)
    ''' <summary>
    ''' A List rather than a set, so the same descriptor can appear more than once.
    ''' </summary>
    Private phoneFieldHideCountry As New List(Of DBFieldDescriptor)

    Private disabledFields As New List(Of String)


    Private customTableParentEntityID As TableType
    Private returnURLSettings As ReturnURLSettings

    Private attachmentDetails As FormAttachmentDetails
    Private parentReferenceFieldIndex As Integer

    Private _lstForms As List(Of AutoForm)


    ''' <summary>
    ''' Dim at class level is Private by default.
    ''' </summary>
    Dim bNeedToSaveAgain As Boolean = False
    Private temporaryCredentials As TemporaryCredentials
    Private temporaryReturnUrlTarget As String
    Private ticketNumberFieldAndSchema As FieldDetailsAndSchema

    ''' <summary>
    ''' Fixed names compared or shown as text rather than repeated as literals.
    ''' </summary>
    Private Const NOTE As String = "Note"
    Private Const HISTORY As String = "History"
    Private Const ACTIVITY As String = "Activity"
    Private Const OPPORTUNITY As String = "Opportunity"

#Region "Private "
    ''' <summary>
    ''' State for the single field currently being edited, held apart from the per-field
    ''' dictionaries above.
    ''' </summary>
    Private currentIndex As Integer
    Private currentField As DBFieldDescriptor
    Private currentEditType As EditType
    Private ddd As DropdownDetails
    Private currentYearSpan As YearSpan
    Private currentTimeDetails As TimeDetails
    Private currentEmailSecondLabel As String
    Private currentHideCountryCode As Boolean
#End Region

    Private _AllowChangesInField As Boolean
    ''' <summary>
    ''' Starts True, unlike the other Boolean fields, which default to False.
    ''' </summary>
    Private bSkip As Boolean = True

    Private p2SubEntityInitialized As Boolean

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally ensures MyBase.Dispose runs even if disposing the components throws.
        Try
            ' When disposing is False, the call comes from finalization, so the managed components
            ' are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' InitializeComponent must run before any control is touched. The two lists are stored as
    ''' references, so later changes made by the caller are seen here; Nothing is stored without a
    ''' check.
    ''' </summary>
    Public Sub New(ByVal ExistingFormNames As List(Of String), ByVal lstForms As List(Of AutoForm))

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _lstExistingFormNames = ExistingFormNames

        _lstForms = lstForms
    End Sub
End Class
