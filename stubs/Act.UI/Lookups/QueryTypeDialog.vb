' Stand-in for the host's Act.UI.Lookups.QueryTypeDialog: asks whether a lookup replaces the current
' list, adds to it or narrows it ("rbReplace", "rbAdd", "rbNarrow").
Namespace Act.UI.Lookups
    Public Class QueryTypeDialog
        Inherits Form

        Private ReadOnly Choices As New Dictionary(Of TypeOfLookupEnum, RadioButton) From {
            {TypeOfLookupEnum.Replace, New RadioButton With {.Name = "rbReplace", .Text = "Replace lookup", .Checked = True}},
            {TypeOfLookupEnum.Append_ToCurrentLookup, New RadioButton With {.Name = "rbAdd", .Text = "Add to lookup"}},
            {TypeOfLookupEnum.Narrow_CurrentLookup, New RadioButton With {.Name = "rbNarrow", .Text = "Narrow lookup"}}}

        Public Sub New(ByVal app As ActApplication)
            Text = "Lookup"
            ClientSize = New Size(240, 130)
            Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
            panel.Controls.AddRange(Choices.Values.ToArray())
            Dim ok As New Button With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Controls.AddRange(New Control() {panel, ok})
            AcceptButton = ok
        End Sub

        ''' <summary>The choice checked.</summary>
        Public ReadOnly Property LookupType As TypeOfLookupEnum
            Get
                Return Choices.First(Function(c) c.Value.Checked).Key
            End Get
        End Property
    End Class
End Namespace
