Namespace ACTExpo
    ''' <summary>
    ''' A field control found on a host layout (SearchLayout.FieldControlsByType): the control itself.
    ''' </summary>
    Public Class FieldControl
        Private ReadOnly _Control As Control

        ''' <summary>The kinds of field control a layout holds (066's DetailsView.FieldList).</summary>
        Public Enum Type
            SingleControl
            CheckboxControl
            MemoControl
            PictureControl
            RoleSelectionControl
        End Enum

        Public Sub New(ByVal Control As Control)
            _Control = Control
        End Sub

        Public ReadOnly Property Control() As Control
            Get
                Return _Control
            End Get
        End Property

        ''' <summary>The descriptor of the field the control is bound to (its FieldDescriptor), else Nothing.</summary>
        Public ReadOnly Property DBFieldDescriptor() As Act.Framework.ComponentModel.DBFieldDescriptor
            Get
                Try
                    Return CObj(_Control).FieldDescriptor
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property
    End Class
End Namespace
