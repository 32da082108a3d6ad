' Stand-in for Teroid.MultiSegmentDisplay.MultiSegmentDisplay: a display of NumberOfCharacters
' character cells showing DisplayText, one character a cell, in lit "segments" on a dark face
' (drawn with a bold monospace font whose size follows SegmentSize); text beyond the cells is not
' shown. LicenceKey is kept as given: the stand-in asks no licence of its own.
Namespace Teroid.MultiSegmentDisplay
    Public Class MultiSegmentDisplay
        Inherits Control

        Private _DisplayText As String = ""
        Private _NumberOfCharacters As Integer = 10
        Private _SegmentSize As Integer = 1

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            BackColor = Color.Black
            ForeColor = Color.Red
            Size = New Size(200, 32)
        End Sub

        ''' <summary>The text shown, from the first cell on.</summary>
        Public Property DisplayText As String
            Get
                Return _DisplayText
            End Get
            Set(ByVal value As String)
                _DisplayText = If(value, "")
                Invalidate()
            End Set
        End Property

        ''' <summary>The number of character cells.</summary>
        Public Property NumberOfCharacters As Integer
            Get
                Return _NumberOfCharacters
            End Get
            Set(ByVal value As Integer)
                _NumberOfCharacters = Math.Max(1, value)
                Invalidate()
            End Set
        End Property

        ''' <summary>The thickness of a segment, in pixels.</summary>
        Public Property SegmentSize As Integer
            Get
                Return _SegmentSize
            End Get
            Set(ByVal value As Integer)
                _SegmentSize = Math.Max(1, value)
                Invalidate()
            End Set
        End Property

        Public Property LicenceKey As String


        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim cell = CSng(ClientSize.Width) / _NumberOfCharacters
            Using font As New Font(FontFamily.GenericMonospace, Math.Max(6.0F, Math.Min(cell, ClientSize.Height) * 0.6F + _SegmentSize), FontStyle.Bold, GraphicsUnit.Pixel),
                  lit As New SolidBrush(ForeColor), unlit As New SolidBrush(Color.FromArgb(40, ForeColor))
                ' DisplayText cut or padded to the cells.
                Dim shown = Strings.Left(_DisplayText, _NumberOfCharacters).PadRight(_NumberOfCharacters)
                For i = 0 To _NumberOfCharacters - 1
                    Dim box As New RectangleF(i * cell, 0, cell, ClientSize.Height)
                    Using format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                        e.Graphics.DrawString("8", font, unlit, box, format)
                        e.Graphics.DrawString(shown(i), font, lit, box, format)
                    End Using
                Next
            End Using
        End Sub
    End Class
End Namespace
