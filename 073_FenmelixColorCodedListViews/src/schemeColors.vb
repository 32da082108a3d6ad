''' <summary>
''' Extends the coloring rule with a second set of back, fore and link colors, stored as HTML
''' strings and converted with ColorTranslator just like the base set, plus a Direction of Rows or
''' Columns.
''' </summary>
<Serializable()> _
Public Class SchemeColors
    Inherits ColoringRule
    Public Enum DirectionEnum
        Rows
        Columns
    End Enum
    ''' <summary>
    ''' These defaults equal the base class defaults, so until an alternate color is set it matches
    ''' the primary one.
    ''' </summary>
    Public Property AlternateBackColorHtml As String = "White"
    Public Property AlternateForeColorHtml As String = "Black"
    Public Property AlternateLinkForeColorHtml As String = "Black"

    Public Property Direction As DirectionEnum

    ''' <summary>
    ''' This constructor is public and not marked obsolete, and it leaves Name and TableType unset.
    ''' </summary>
    Public Sub New()
    End Sub
    Public ReadOnly Property AlternateBackColor As Drawing.Color
        Get
            Return System.Drawing.ColorTranslator.FromHtml(Me.AlternateBackColorHtml)
        End Get
    End Property
    ''' <summary>
    ''' Call this rather than assigning the HTML property when starting from a Color, so the stored
    ''' text stays a valid HTML color.
    ''' </summary>
    Public Sub SetAlternateBackColor(value As Drawing.Color)
        Me.AlternateBackColorHtml = Drawing.ColorTranslator.ToHtml(value)
    End Sub
    Public ReadOnly Property AlternateForeColor As Drawing.Color
        Get
            Return System.Drawing.ColorTranslator.FromHtml(Me.AlternateForeColorHtml)
        End Get
    End Property
    Public Sub SetAlternateForeColor(value As Drawing.Color)
        Me.AlternateForeColorHtml = Drawing.ColorTranslator.ToHtml(value)
    End Sub
    Public ReadOnly Property AlternateLinkForeColor As Drawing.Color
        Get
            Return System.Drawing.ColorTranslator.FromHtml(Me.AlternateLinkForeColorHtml)
        End Get
    End Property
    Public Sub SetAlternateLinkForeColor(value As Drawing.Color)
        Me.AlternateLinkForeColorHtml = Drawing.ColorTranslator.ToHtml(value)
    End Sub
End Class
