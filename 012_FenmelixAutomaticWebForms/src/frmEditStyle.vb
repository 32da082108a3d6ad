' Declares the state of a Windows Forms dialog: one field for each child control, and private
' fields for an AutoFormData value, a style ID string, two stylesheet-content strings, an Offset
' and an AutoForm. Each control field is WithEvents, so a handler bound with a Handles clause
' follows the field: assigning a new control detaches handlers from the old one and attaches them
' to the new one. No field has an initialiser, so each holds Nothing or its type's default until
' assigned. Code that reads these fields must run after they are assigned.
Imports Act.Shared
Imports Act.Shared.XMLUtilities
Imports Act.Shared.Collections
Imports System.Drawing.Design
Imports System.Math
Imports Act.Framework
Partial Public Class frmEditStyle
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typed as the IContainer interface, so any container implementation fits. Unlike the Friend
    ''' control fields, it is Private, so only this class can reach it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend makes this control reachable from any code in the same assembly, not only from this
    ''' form. WithEvents means that replacing the control moves its Handles-bound handlers to the
    ''' new instance.
    ''' </summary>
    Friend WithEvents udLabelFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents udTitleFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtFontFamily As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    ''' <summary>
    ''' The open and save dialogs are separate fields, so one dialog object of each kind can be
    ''' reused across calls instead of being rebuilt each time.
    ''' </summary>
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnGallery As System.Windows.Forms.Button
    Friend WithEvents lnkForm As System.Windows.Forms.LinkLabel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents udDropShadowLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkDropShadow As System.Windows.Forms.CheckBox
    Friend WithEvents cpPageBackgroundColor2 As ColorPicker
    Friend WithEvents txtPageBackgroundColor2 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtFormBackgroundColor2 As System.Windows.Forms.TextBox
    Friend WithEvents cpFormBackgroundColor2 As ColorPicker
    Friend WithEvents txtGoogleFontParameters As System.Windows.Forms.TextBox
    Friend WithEvents btnRevert As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnQuickAddGoogleFont As System.Windows.Forms.Button
    Friend WithEvents btnSwitchColors2 As System.Windows.Forms.Button
    Friend WithEvents btnSwitchColors1 As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents chkTextInGroupColor As System.Windows.Forms.CheckBox
    Friend WithEvents txtTextInGroupColor As System.Windows.Forms.TextBox
    Friend WithEvents cpTextInGroupColor As ColorPicker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents udRoundCornerRadius As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkRoundCorners As System.Windows.Forms.CheckBox
    Friend WithEvents chkFormBorder As System.Windows.Forms.CheckBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents udFormBorderThickness As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboFormBorderType As System.Windows.Forms.ComboBox
    Friend WithEvents txtFormBorderColor As System.Windows.Forms.TextBox
    Friend WithEvents cpFormBorderColor As ColorPicker
    Friend WithEvents chkFormBorderColor As System.Windows.Forms.CheckBox
    Friend WithEvents udFieldPadding As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents chkFieldPadding As System.Windows.Forms.CheckBox
    Friend WithEvents udFieldRoundCornerRadius As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents chkFieldRoundCornerRadius As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents knkDesignServices As System.Windows.Forms.LinkLabel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label

    ''' <summary>
    ''' These four fields share the Original_ prefix, but nothing in their declarations ties them
    ''' together or fills them. The two String fields start as Nothing, not as empty text.
    ''' </summary>
    Private Original_Data As AutoForms.AutoFormData
    Private Original_StyleID As String
    Private Original_CustomStyleSheetContent As String
    Private Original_ValidatorsOffset As AutoForms.Offset

    ''' <summary>
    ''' The Global prefix resolves this type from the root namespace, so a nested Fenmelix name
    ''' inside this namespace cannot shadow it. Dim at class level declares a Private field.
    ''' </summary>
    Dim _curForm As Global.Fenmelix.AutomaticWebForms.AutoForms.AutoForm
    ''' <summary>
    ''' Starts as Nothing. In VB, comparing it with "" using = gives True, while calling .Length on
    ''' it throws, so the way emptiness is tested changes the outcome.
    ''' </summary>
    Dim TempCustomStyleSheetContent As String
End Class
