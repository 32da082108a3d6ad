' Custom-paints a toolstrip progress bar: it draws the themed empty track when visual styles are
' available, then fills the share of the width matching Value within Minimum..Maximum with a
' vertical ForeColor-to-BackColor gradient.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing.Drawing2D

Public Class ProgressBarExt
	Inherits ToolStripProgressBar

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		Dim innerLinearGradientBrush As LinearGradientBrush = Nothing
		Dim barRectangle As New Rectangle(0, 0, Me.Width, Me.Height)
		Dim percentage As Double = ((CDbl(Me.Value) - CDbl(Me.Minimum)) / (CDbl(Me.Maximum) - CDbl(Me.Minimum)))

		If ProgressBarRenderer.IsSupported Then
			ProgressBarRenderer.DrawHorizontalBar(e.Graphics, barRectangle)
		End If

		' Calculate area for drawing the progress.
		barRectangle.Width = CInt((barRectangle.Width * percentage) - 4.0R)
		barRectangle.Height = barRectangle.Height - 4

		' Draw the progress meter.
		If barRectangle.Width > 0 Then
			innerLinearGradientBrush = New LinearGradientBrush(barRectangle, Me.ForeColor, Me.BackColor, LinearGradientMode.Vertical)
			e.Graphics.FillRectangle(innerLinearGradientBrush, 2, 2, barRectangle.Width, barRectangle.Height)
			innerLinearGradientBrush.Dispose()
		End If

	End Sub

End Class
