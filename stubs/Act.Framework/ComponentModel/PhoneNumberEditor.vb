' Stand-in for the host's Act.Framework.ComponentModel.PhoneNumberEditor: the editor of a phone field,
' a text box placed straight in the field's box on a layout.
Namespace Act.Framework.ComponentModel
    Public Class PhoneNumberEditor
        Inherits System.Windows.Forms.TextBox
    End Class
End Namespace
