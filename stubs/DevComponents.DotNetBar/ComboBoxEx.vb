' Stand-in for DevComponents.Editors.ComboBoxEx: the library's drop-down list, a plain WinForms ComboBox.
Namespace DevComponents.Editors
    Public Class ComboBoxEx
        Inherits ComboBox
    End Class
End Namespace
