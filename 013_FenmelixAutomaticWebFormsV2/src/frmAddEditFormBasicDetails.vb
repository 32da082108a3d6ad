' Holds part of a Windows Forms dialog class for adding or editing a web form's basic details: its
' Dispose override, the controls it declares, and the fields that hold its working state. The
' Friend fields returnedForm, returnedDoYouWantToOpenImportSettings and isDirty can be reached by
' other code in the same assembly. The remaining state is private to the class.
Imports Act.Framework.ComponentModel
Imports Act.Shared
Imports Fenmelix.ACTExpo.Controls
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports System.Net.Http
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' The container is only disposed when disposing is True, meaning an explicit Dispose
            ' call rather than finalization. The Nothing check covers a form that never created a
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form releases its window handle and child controls whether or not the block
            ' above threw.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of this partial class attach to these
    ''' controls' events.
    ''' </summary>
    Friend WithEvents txtIntroduction As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnHTMLThankYou As Button
    Friend WithEvents btnHTMLIntro As Button
    Friend WithEvents lbAddingIsDisabled As Label
    Friend WithEvents mnuResetLabels As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents gbSecondaryRecords As GroupBox
    Friend WithEvents cboOtherTables As ComboBox
    Friend WithEvents rbOther As RadioButton
    Friend WithEvents lstSecondaryRecords As CheckedListBox
    Friend WithEvents cboHiddenFields As ACTExpo.Controls.CboACTFieldsMultiTable
    Friend WithEvents btnCancel As Button
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents P6_NextPage As TabPage
    Friend WithEvents Label13 As Label
    Friend WithEvents txtConsent As TextBox
    Friend WithEvents btnHTMLConsent As Button
    Friend WithEvents btnHTMLConsent3 As Button
    Friend WithEvents Label15 As Label
    Friend WithEvents txtConsent3 As TextBox
    Friend WithEvents btnHTMLConsent2 As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents txtConsent2 As TextBox

	''' <summary>
	''' Declared Friend, so code elsewhere in the assembly can read what the dialog produced.
	''' </summary>
	Friend returnedForm As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2
	Friend returnedDoYouWantToOpenImportSettings As Boolean
	Private _currentForm As AutoFormV2
	Private _lstExistingFormNames As List(Of String)
	Private customTableParentEntityID As TableType
	Private returnURLSettings As AutoForms.ReturnURLSettings
	Private attachmentDetails As AutoForms.FormAttachmentDetails
	Private parentReferenceFieldIndex As Integer
	Private _lstForms As List(Of AutoForms.AutoFormV2)
	Private temporaryCredentials As TemporaryCredentials
	Private temporaryReturnUrlTarget As String
	Private ticketNumberFieldAndSchema As FieldDetailsAndSchema
	Private attachmentField As MultiTableField
	Private signatureField As MultiTableField
	Private currentMainTable As TableType
	Private fieldListDirty As Boolean

	''' <summary>
	''' These fixed strings keep the four names in one place, so a spelling change is made only
	''' here.
	''' </summary>
	Private Const NOTE As String = "Note"
	Private Const HISTORY As String = "History"
	Private Const ACTIVITY As String = "Activity"
	Private Const OPPORTUNITY As String = "Opportunity"

	''' <summary>
	''' Numeric and Boolean fields start at 0 and False, and object fields start at Nothing, until
	''' code in the class assigns them.
	''' </summary>
	Private currentIndex As Integer
	Private currentField As ACTExpo.MultiTableField
	Private currentEditType As frmAddEditFormBasicDetails.EditType
	Private ddd As DropdownDetails
	Private currentYearSpan As AutoForms.YearSpan
	Private currentTimeDetails As AutoForms.TimeDetails
	Private currentEmailSecondLabel As String
	Private _AllowChangesInField As Boolean
	Private p2SubEntityInitialized As Boolean
	Friend isDirty As Boolean
	Private skipCellMouseUp As Boolean
End Class
