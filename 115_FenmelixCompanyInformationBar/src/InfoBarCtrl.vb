' Provides a docked information bar: a user control with a label that exposes designer-visible
' appearance properties. The BackgroundColor, TextColor and InformationFont setters each keep the
' value in a backing field and also push it to the control or to the lblLayout label, so the
' getters report the stored value. Icon and CustomIcon only store their values here. The Resize
' handler keeps the bar at least 22 pixels tall and stretches the label to the full width, and
' Load docks the bar to the top of its parent.
Imports System.ComponentModel

Partial Public Class InfoBarCtrl

    ''' <summary>
    ''' Members are numbered from 0, so RedExclamation is 0 and None is 14.
    ''' </summary>
    Public Enum IconIndex
        RedExclamation
        GreenCheckMark
        WarningSign
        Question
        StopSign
        Information
        RedX
        Globe
        Letter
        UnhappyFace
        HappyFace
        NoEntry
        Note
        Search
        None
    End Enum

    Dim m_Backcolor As System.Drawing.Color = System.Drawing.SystemColors.Info
    ''' <summary>
    ''' Left uninitialized, this field holds 0, so a new bar reports RedExclamation until Icon is
    ''' set.
    ''' </summary>
    Dim m_Icon As IconIndex
    Dim m_CustomIcon As String
    ''' <summary>
    ''' The default is 8.5 point regular; InformationFont replaces both this field and the label's
    ''' font.
    ''' </summary>
    Dim m_Font As System.Drawing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Dim m_TextColor As System.Drawing.Color = System.Drawing.Color.Black

    ''' <summary>
    ''' The TextColor and InformationFont setters use lblLayout, so the designer-built components
    ''' have to exist before any property is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.EditorAttribute("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.DescriptionAttribute("The background color used to display text and graphics in the control.")> _
    Public Property BackgroundColor() As System.Drawing.Color
        Get
            Return m_Backcolor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' The getter returns this field, so it matches BackColor only when the colour is
            ' changed through this property.
            m_Backcolor = Value
            Me.BackColor = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.DescriptionAttribute("The background color used to display text and graphics in the control.")> _
    Public Property TextColor() As System.Drawing.Color
        Get
            Return m_TextColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_TextColor = Value
            ' Only the label's text colour changes; the control's own ForeColor is left as it was.
            Me.lblLayout.ForeColor = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.DescriptionAttribute("The custom icon to display at the left of the information bar (overrides the Icon property).")> _
    Public Property CustomIcon() As String
        Get
            Return m_CustomIcon
        End Get
        Set(ByVal Value As String)
            m_CustomIcon = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.DescriptionAttribute("The icon to display at the left of the information bar.")> _
    Public Property Icon() As IconIndex
        Get
            Return m_Icon
        End Get
        Set(ByVal Value As IconIndex)
            m_Icon = Value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.EditorAttribute("System.Drawing.Design.FontEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.DescriptionAttribute("The font used to display the information in the bar.")> _
    Public Property InformationFont() As System.Drawing.Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            m_Font = Value
            Me.lblLayout.Font = Value
        End Set
    End Property

    Private Sub InfoBarCtrl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A height below 22 is raised to 22. For example, a resize to 15 sets Height to 22, which
        ' raises Resize again, and that second pass leaves the height alone.
        If Me.Height < 22 Then
            Me.Height = 22
        End If
        ' The label follows the control's width so that the text spans the whole bar after each
        ' resize.
        Me.lblLayout.Width = Me.Width
    End Sub

    Private Sub InfoBarCtrl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Docking is applied at load time, so the bar sits at the top of its parent whatever dock
        ' setting the designer gave it.
        Me.Dock = System.Windows.Forms.DockStyle.Top
    End Sub
End Class
