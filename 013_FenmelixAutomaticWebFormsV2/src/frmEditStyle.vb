' Declares part of a Windows Forms dialog class: designer-managed controls (a tab control, four
' tab pages and seven labels) and private fields typed with the AutoForms data, Offset and form
' types, plus several strings.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEditStyle
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of the class bind to these controls' events through Handles clauses,
    ''' and Friend makes the controls reachable from elsewhere in the assembly.
    ''' </summary>
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label

    ''' <summary>
    ''' The Original_ fields are private, so only members of this class can read or set them.
    ''' </summary>
    Private Original_Data As AutoFormDataV2
    Private Original_StyleID As String
    Private Original_CustomStyleSheetContent As String
    Private Original_ValidatorsOffset As AutoForms.Offset

    Private _currentForm As AutoFormV2
    ''' <summary>
    ''' This field is separate from Original_CustomStyleSheetContent, so the two can hold different
    ''' stylesheet text.
    ''' </summary>
    Private TempCustomStyleSheetContent As String

End Class
