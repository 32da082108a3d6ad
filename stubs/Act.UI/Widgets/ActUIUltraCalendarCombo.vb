' Stand-in for the host's Act.UI.Widgets.ActUIUltraCalendarCombo: the date box of the host's dialogs,
' a date picker whose Value is the day chosen.
Namespace Act.UI.Widgets
    Public Class ActUIUltraCalendarCombo
        Inherits DateTimePicker

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub
    End Class
End Namespace
