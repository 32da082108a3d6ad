' Pairs a display value with an image for a combo box entry; the dropdown shows the text of the
' value, and the image defaults to a blank bitmap.
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Namespace ACTExpo.Controls

	<Serializable()> _
    Public Class ComboBoxItem

#Region "Variable declarations"

        Public Property Value() As Object

        Public Property Image() As Image

#End Region

#Region "Constructor"

        Public Sub New()
            Me.Value = String.Empty
            ' A 1x1 bitmap is used when no image is passed, so the first two constructors never
            ' leave Image as Nothing.
            Me.Image = New Bitmap(1, 1)
        End Sub

        Public Sub New(ByVal value As Object)
            Me.Value = value
            Me.Image = New Bitmap(1, 1)
        End Sub

        Public Sub New(ByVal value As Object, ByVal image As Image)
            Me.Value = value
            Me.Image = image
        End Sub

#End Region

#Region "Methods"

        ' Overrides the original ToString method of objects 
        ' so we get what we want into the dropdown
        Public Overrides Function ToString() As String
            ' A Nothing Value raises NullReferenceException here, since the text comes straight
            ' from the value.
            Return Value.ToString
        End Function

#End Region

    End Class
End Namespace
