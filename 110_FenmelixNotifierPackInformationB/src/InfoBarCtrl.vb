' Holds the appearance settings of an information bar: colors, font, icon choice and an optional
' icon file path. Each property keeps its value in a private field; the color and font setters
' also push the value onto the control or its lblLayout label, while Icon and CustomIcon are only
' stored here. The control docks to the top when loaded and, on resize, keeps a minimum height and
' stretches the label across its width.
Option Strict On
Option Explicit On 

Public Class InfoBarCtrl
  Inherits System.Windows.Forms.UserControl

#Region "Private Variables"
  ''' <summary>
  ''' These starting values are not applied to the control by the fields themselves; they reach
  ''' BackColor or lblLayout only when the matching setter runs.
  ''' </summary>
  Private _Backcolor As Color = SystemColors.Info
  Private _Icon As InfoBarCtrl.IconIndex
  Private _CustomIcon As String
  Private _Font As Font = New Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
  Private _TextColor As Color = Color.Black
#End Region

  ''' <summary>
  ''' Members take implicit values 0 to 14 in order, so inserting a member shifts the number of
  ''' every member after it; None is last.
  ''' </summary>
  Public Enum IconIndex
    RedExclamation ' = 0
    GreenCheckMark ' = 1
    WarningSign ' = 2
    Question ' = 3
    StopSign ' = 4
    Information ' = 5
    RedX ' = 6
    Globe ' = 7
    Letter ' = 8
    UnhappyFace ' = 9
    HappyFace ' = 10
    NoEntry ' = 11
    Note ' = 12
    Search ' = 13
    None ' = 14
  End Enum

  <System.ComponentModel.Description("The background color used to display text and graphics in the control."), _
  System.ComponentModel.Category("Appearance")> _
   Public Property BackgroundColor() As Color
    Get
      Return Me._Backcolor
    End Get
    Set(ByVal Value As Color)
      Me._Backcolor = Value
      Me.BackColor = Value
    End Set
  End Property
  <System.ComponentModel.Description("The background color used to display text and graphics in the control."), _
  System.ComponentModel.Category("Appearance")> _
   Public Property TextColor() As Color
    Get
      Return Me._TextColor
    End Get
    Set(ByVal Value As Color)
      Me._TextColor = Value
      Me.lblLayout.ForeColor = Value
    End Set
  End Property
  <System.ComponentModel.Editor(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  System.ComponentModel.Description("The custom icon to display at the left of the information bar (overrides the Icon property)."), _
  System.ComponentModel.Category("Appearance")> _
  Public Property CustomIcon() As String
    Get
      Return Me._CustomIcon
    End Get
    Set(ByVal Value As String)
      Me._CustomIcon = Value
    End Set
  End Property
  <System.ComponentModel.Description("The icon to display at the left of the information bar."), _
    System.ComponentModel.Category("Appearance")> _
  Public Property Icon() As InfoBarCtrl.IconIndex
    Get
      Return Me._Icon
    End Get
    Set(ByVal Value As InfoBarCtrl.IconIndex)
      Me._Icon = Value
    End Set
  End Property
  <System.ComponentModel.Description("The font used to display the information in the bar."), System.ComponentModel.Category("Appearance")> _
  Public Property InformationFont() As Font
    Get
      Return Me._Font
    End Get
    Set(ByVal Value As Font)
      Me._Font = Value
      Me.lblLayout.Font = Value
    End Set
  End Property

  Private Sub InfoBarCtrl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    ' A height below 22 is raised to 22, so a height of 15 becomes 22. Setting Height here raises
    ' Resize again, where the check then passes, so the correction ends after one extra call.
    If (Me.Height < 22) Then
      Me.Height = 22
    End If
    Me.lblLayout.Width = Me.Width
  End Sub

  Private Sub InfoBarCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.Dock = DockStyle.Top
  End Sub


End Class
