' Wraps one Windows Forms button in a user control so a designer can place it and set it up
' through the property grid. Nearly every appearance property reads and writes straight through to
' Button1, so the control keeps no copy of those values. Only the calculation text and the tooltip
' text are held in fields here. The calculation string is picked in the designer through
' CalculationEditor and stored as given. Resizing the control resizes the button to match, so the
' button covers the control.
Imports System.ComponentModel
Imports System.Drawing.Design

Public Class CalculationButtonCtl

    Private _Calculation As String

    ''' <summary>
    ''' Copies the control's size onto the button on every resize. Only the size is set, so the
    ''' button's position stays wherever it was placed.
    ''' </summary>
    Private Sub CalculationButtonCtl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Button1.Size = Me.Size
    End Sub

    <Category("Appearance"), Description("Determines the display of the control when users move the mouse over the control and click.")> _
    Public ReadOnly Property FlatAppearance() As Windows.Forms.FlatButtonAppearance
        Get
            ' Returns the button's own FlatButtonAppearance object, so changes made to it in the
            ' property grid or in code land directly on the button.
            Return Button1.FlatAppearance
        End Get
    End Property

    ''' <summary>
    ''' These five pass-throughs are hidden from the property grid by Browsable(False). The same
    ''' values can still be edited there through FlatAppearance, and code can still set them
    ''' directly.
    ''' </summary>
    <Browsable(False)> Public Property MouseDownBackColor() As System.Drawing.Color
        Get
            Return Button1.FlatAppearance.MouseDownBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Button1.FlatAppearance.MouseDownBackColor = value
        End Set
    End Property

    <Browsable(False)> Public Property CheckedBackColor() As System.Drawing.Color
        Get
            Return Button1.FlatAppearance.CheckedBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Button1.FlatAppearance.CheckedBackColor = value
        End Set
    End Property

    <Browsable(False)> Public Property MouseOverBackColor() As System.Drawing.Color
        Get
            Return Button1.FlatAppearance.MouseOverBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Button1.FlatAppearance.MouseOverBackColor = value
        End Set
    End Property

    <Browsable(False)> Public Property BorderSize() As Integer
        Get
            Return Button1.FlatAppearance.BorderSize
        End Get
        Set(ByVal value As Integer)
            Button1.FlatAppearance.BorderSize = value
        End Set
    End Property

    <Browsable(False)> Public Property BorderColor() As System.Drawing.Color
        Get
            Return Button1.FlatAppearance.BorderColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Button1.FlatAppearance.BorderColor = value
        End Set
    End Property


    <Category("Appearance"), Description("Determines the display of the control when users move the mouse over the control and click.")> _
    Public Property FlatStyle() As Windows.Forms.FlatStyle
        Get
            Return Button1.FlatStyle
        End Get
        Set(ByVal value As Windows.Forms.FlatStyle)
            Button1.FlatStyle = value
        End Set
    End Property

    <Category("Appearance"), Description("The text that will be displayed on the face of the botton.")> _
    Public Property ButtonText() As String
        Get
            Return Button1.Text
        End Get
        Set(ByVal value As String)
            Button1.Text = value
        End Set
    End Property

    <Category("Appearance"), Description("The image that will be displayed on the face of the botton.")> _
    Public Property Image() As System.Drawing.Image
        Get
            Return Button1.Image
        End Get
        Set(ByVal value As System.Drawing.Image)
            Button1.Image = value
        End Set
    End Property

    <Category("Appearance"), Description("The alignement of the image that will be displayed in the face of the botton.")> _
    Public Property ImageAlign() As System.Drawing.ContentAlignment
        Get
            Return Button1.ImageAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            Button1.ImageAlign = value
        End Set
    End Property

    <Category("Appearance"), Description("The alignement of the text that will be displayed in the face of the botton.")> _
    Public Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return Button1.TextAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            Button1.TextAlign = value
        End Set
    End Property


    ''' <summary>
    ''' Holds the calculation or series that a click should run, and the designer opens
    ''' CalculationEditor to pick it.
    ''' </summary>
    <Category("Behavior"), Description("Calculation or Calculation Series to run when clicking the button.")> _
    <System.ComponentModel.Editor(GetType(CalculationEditor), GetType(UITypeEditor))> _
    Public Property Calculation() As String
        Get
            Return _Calculation
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing is ignored, so the field keeps its previous value. It starts as
            ' Nothing until a non-null string is assigned, and after that it can't be cleared back
            ' to Nothing.
            If Not value Is Nothing Then
                _Calculation = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Backing field returned by TooltipText. ToolTip1 keeps its own registration of the same text
    ''' against Button1.
    ''' </summary>
    Dim _Tooltip As String

    <Category("Appearance"), Description("Tooltip text to appear when hovering the button.")> _
    Public Property TooltipText() As String
        Get
            Return _Tooltip
        End Get
        Set(ByVal value As String)
            _Tooltip = value
            ' The tooltip is registered on Button1 rather than on the control itself, because the
            ' button fills the control's area and that is where the mouse hovers.
            ToolTip1.SetToolTip(Button1, value)
        End Set
    End Property
End Class
