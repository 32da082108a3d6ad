Imports ACTFWTypes = Act.Framework.Types
Imports Act.Framework.Opportunities
Imports System.Collections.Generic
Imports OLENet = Act.Framework.OLEServer
Imports ActControls = Fenmelix.ActControls
Imports System.xml
Imports Act.shared.utilities
Imports Act.Framework.Collections
Imports Act.Framework.Events
Imports Act.Environment
Imports System.Data.OleDb
Imports Act.Framework

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run before the constructor body, so this control exists before
    ''' InitializeComponent. It is not added to any container in this file.
    ''' </summary>
    Private VirtualRTF As New RichTextBox

#Region " Database Structure, Query and Fetch Methods"

    Friend WithEvents ColumnHeader As System.Windows.Forms.ColumnHeader

#Region " Declarations and constructor"

    ''' <summary>
    ''' The "A" alias binds to the ANSI entry point, and a Declare with no charset modifier passes
    ''' strings as ANSI. Any character in a path or argument that the system code page cannot
    ''' represent is lost before it reaches the shell. Win32 reports success with a return value
    ''' greater than 32; 32 or less is an error code.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As IntPtr, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer


    Private sOpenReport As String = ""

    ''' <summary>
    ''' InitializeComponent creates every WithEvents control declared below. Code that reads or sets
    ''' a control must run after this call, or it meets Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region 'Declarations

#End Region

    Private Key As Microsoft.Win32.RegistryKey
    Private bLoading As Boolean = False ' Indicates is program is loading initial form
    Private bNoContacts As Boolean = False
    ''' <summary>
    ''' This is a bar-delimited list with a bar at both ends, so a whole name can be matched by
    ''' searching for "|" &amp; name &amp; "|" without also hitting a name that contains it. New
    ''' entries must keep that shape, with no spaces around the bars. Spaces inside a name, as in
    ''' "Associated With", are part of the name. One entry is a full type name rather than a field
    ''' name.
    ''' </summary>
    Private sExclude As String = "|Contact|Company|Act.Framework.Opportunities.OpportunityProductFieldDescriptor|Associated With|Details|Record Manager|Name|Item Number|Create Date|Adjusted Price|Discount|Price|Quantity|Subtotal|Record Creator|Cost|Gross Margin|"
    Private FilterOnProductName As ConditionRank = ConditionRank.NotSet

#Region " Initialization & closing"

    Private bSkip As Boolean = False


#End Region

#Region " Forms Overrides "

#End Region 'OverRides

    Private bDeselecting As Boolean = False

#Region " Log View"

    Private bCopy As Boolean

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' This is True only when called through Dispose(). On the finalizer path it is False, and
        ' the managed designer components must not be touched there.
        If disposing Then
            ' Stays Nothing when the designer has added no components, so it is checked before
            ' use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form runs on both paths, after the components are released, so its own handles
        ' are freed even when disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Filter As System.Windows.Forms.TabPage
    Friend WithEvents Condition1 As System.Windows.Forms.TabPage
    Friend WithEvents Condition2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkOpen As System.Windows.Forms.CheckBox
    Friend WithEvents chkWon As System.Windows.Forms.CheckBox
    Friend WithEvents chkInactive As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbAllDates As System.Windows.Forms.RadioButton
    Friend WithEvents rbAllContacts As System.Windows.Forms.RadioButton
    Friend WithEvents rbSelectedContacts As System.Windows.Forms.RadioButton
    Friend WithEvents lstUsersContacts As ActControls.lbACTUsers
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSelectedSales As System.Windows.Forms.RadioButton
    Friend WithEvents rbAllSales As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIntegrate As System.Windows.Forms.MenuItem
    Friend WithEvents gbContactsManaged As System.Windows.Forms.GroupBox
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDuplicate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRename As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditExcelTemplate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTemplateFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCSVReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRename1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDuplicate1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCSVReport1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditExcelTemplate1 As System.Windows.Forms.MenuItem
    Friend WithEvents VirtualLVW As System.Windows.Forms.ListView
    Friend WithEvents dlgCSV As System.Windows.Forms.SaveFileDialog

End Class
