' Declares the controls and private state of a Windows Forms dialog; it holds no logic of its own.
' Controls are Friend WithEvents fields, so code elsewhere in the same assembly can reach them and
' bind their events with Handles clauses. The private fields start as Nothing or False and must be
' set before other code reads them.
Imports System.Net.Http
Imports System.Drawing.Design
Imports System.Globalization
Imports Fenmelix.ACTExpo.Framework
Imports System.Windows.Forms
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Fenmelix.Framework

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmImportSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents ties handler wiring to the field itself, so assigning a new control here moves
    ''' any Handles-bound handlers to the new instance. The old control is left unhooked.
    ''' </summary>
    Friend WithEvents rbActivitySpecificUser As System.Windows.Forms.RadioButton
    Friend WithEvents rbActivityRecordManager As System.Windows.Forms.RadioButton
    Friend WithEvents tpRecordManager As System.Windows.Forms.TabPage
    Friend WithEvents chkRecordManager As System.Windows.Forms.CheckBox
    Friend WithEvents gbRecordManager As System.Windows.Forms.GroupBox
    Friend WithEvents btnRMTurns As System.Windows.Forms.Button
    Friend WithEvents btnRMValues As System.Windows.Forms.Button
    Friend WithEvents cboRMFormFields As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Radio buttons that share a parent container uncheck each other automatically. Exclusivity
    ''' across different containers needs code.
    ''' </summary>
    Friend WithEvents rbRMTurnBased As System.Windows.Forms.RadioButton
    Friend WithEvents rbRMSpecificUser As System.Windows.Forms.RadioButton
    Friend WithEvents cboRMUsers As Fenmelix.ACTExpo.Controls.cboACTUsers
    Friend WithEvents rbRMFieldBased As System.Windows.Forms.RadioButton
    Friend WithEvents rbRMCurrentUser As System.Windows.Forms.RadioButton
    Friend WithEvents chkNonAdmin As System.Windows.Forms.CheckBox
    Friend WithEvents rbRMParentRecMgr As System.Windows.Forms.RadioButton
    Friend WithEvents cboCreationType As System.Windows.Forms.ComboBox
    Friend WithEvents gbActivitySeries As System.Windows.Forms.GroupBox
    Friend WithEvents rbActivitySeriesSpecificUser As System.Windows.Forms.RadioButton
    Friend WithEvents rbActivitySeriesRecordManager As System.Windows.Forms.RadioButton
    Friend WithEvents cboActivitySeriesScheduledFor As Fenmelix.ACTExpo.Controls.cboACTUsers
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboActivitySeries As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    ''' <summary>
    ''' A NumericUpDown returns a Decimal Value clamped to its Minimum and Maximum, so callers need
    ''' a conversion before treating it as a day count.
    ''' </summary>
    Friend WithEvents updActivitySeriesDaysAfterImport As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCreateHistoryOptin As System.Windows.Forms.CheckBox
    Friend WithEvents cboHistoryResultsOptin As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents chkIsAutomatic As System.Windows.Forms.CheckBox
    Friend WithEvents lbLookupDisabled As System.Windows.Forms.Label
    Friend WithEvents tpConsents As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCreateHistoryConsent As System.Windows.Forms.CheckBox
    Friend WithEvents cboHistoryResultsConsents As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents lbNoConsentCheckbox As System.Windows.Forms.Label
    Friend WithEvents btnEditSubject As System.Windows.Forms.Button

    ''' <summary>
    ''' Reference fields such as this one stay Nothing until assigned, so members that read them
    ''' need the assignment to come first.
    ''' </summary>
    Private currentForm As AutoFormV2

    Private vfis As ValidatedImportSettings
    Private emNotification As EmailNotification
    Private atDefault As ActivityTemplate

    Private atsOriginal As ActivityTemplateScheme
    Private _frmMain As frmMain

    ''' <summary>
    ''' A Boolean field starts False until something explicitly sets it.
    ''' </summary>
    Private bDirty As Boolean
    ''' <summary>
    ''' Dim at class level declares a Private field. It starts as Nothing, not an empty string.
    ''' </summary>
    Dim _FormNameToSelect As String
    ''' <summary>
    ''' Holds Nothing until assigned, so any formatting that uses it must run after it is set.
    ''' </summary>
    Dim info As System.Globalization.DateTimeFormatInfo

End Class
