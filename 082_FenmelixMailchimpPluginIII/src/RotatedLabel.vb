' Draws NewText rotated by RotateAngle degrees about the label's centre, with the text's top-left
' corner at that centre, then runs the base Label painting.
Imports System.Drawing
Imports System.Windows.Forms

Public Class RotatedLabel
Inherits Label

	Public Property RotateAngle As Integer

	Public Property NewText As String

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

		Dim fgb As Brush = New SolidBrush(Me.ForeColor)

		e.Graphics.TranslateTransform(CSng(Me.Width / 2), CSng(Me.Height / 2))
		e.Graphics.RotateTransform(CSng(Me.RotateAngle))
		e.Graphics.DrawString(Me.NewText, Me.Font, fgb, 0.0F, 0.0F)
		fgb.Dispose()

		MyBase.OnPaint(e)

	End Sub
End Class
