' Stand-in for the host's Act.UI.ActivityViews.Widgets.TimeSelector.TimeSlotCombo: the time box of the
' host's dialogs, whose first control holds the time as text ("9:15 AM").
Namespace Act.UI.ActivityViews.Widgets.TimeSelector
    Public Class TimeSlotCombo
        Inherits UserControl

        Private ReadOnly Box As New ComboBox With {.Name = "comboBox", .Dock = DockStyle.Fill}

        Public Sub New()
            Height = 22
            Controls.Add(Box)
            For m = 0 To 23 * 60 + 45 Step 15
                Box.Items.Add(Date.Today.AddMinutes(m).ToString("h:mm tt", Globalization.CultureInfo.InvariantCulture))
            Next
        End Sub

        ''' <summary>The time of day shown.</summary>
        Public Property Time As TimeSpan
            Get
                Return Date.Parse(Box.Text, Globalization.CultureInfo.InvariantCulture).TimeOfDay
            End Get
            Set(ByVal value As TimeSpan)
                Box.Text = Date.Today.Add(value).ToString("h:mm tt", Globalization.CultureInfo.InvariantCulture)
            End Set
        End Property
    End Class
End Namespace
