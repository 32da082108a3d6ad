Namespace ACTExpo
    ''' <summary>
    ''' A field control found on a host layout (SearchLayout.FieldControlsByType): the control itself.
    ''' </summary>
    Public Class FieldControl
        Private ReadOnly _Control As Control

        Public Sub New(ByVal Control As Control)
            _Control = Control
        End Sub

        Public ReadOnly Property Control() As Control
            Get
                Return _Control
            End Get
        End Property
    End Class
End Namespace
