' Stand-in for the host's Act.UI.OpportunityView.OpportunityListControl: the process or the stage box
' of the opportunity layout (Tag "Process" or "Stage"): a text box with the current opportunity's
' value and, beside it, the drop-down button (a ThemedComboBoxButton, two panels down) whose list
' offers the processes or the current process's stages; picking one writes it into the box and
' stores it in the opportunity (a new process starts at its first stage).
Namespace Act.UI.OpportunityView
    Public Class OpportunityListControl
        Inherits UserControl

        Private ReadOnly Box As New Act.Shared.Windows.Forms.ActTextBox With {.Name = "textBox", .Dock = DockStyle.Fill, .ReadOnly = True}
        Private ReadOnly DropDown As New Act.Shared.Windows.Forms.ThemedComboBoxButton With {.Name = "dropDownButton", .Dock = DockStyle.Right}
        ''' <summary>The list the drop-down button shows.</summary>
        Public ReadOnly Property Choices As New ContextMenuStrip

        Public Sub New(ByVal kind As String)
            Tag = kind
            Height = 22
            Dim inner As New Panel With {.Dock = DockStyle.Fill}
            inner.Controls.Add(Box)
            inner.Controls.Add(DropDown)
            Dim outer As New Panel With {.Dock = DockStyle.Fill}
            outer.Controls.Add(inner)
            Controls.Add(outer)
            AddHandler DropDown.Click, Sub() ShowChoices()
        End Sub

        ''' <summary>Once shown, it follows the current opportunity.</summary>
        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            RemoveHandler ActApplication.Instance.CurrentOpportunityChanged, AddressOf OpportunityChanged
            AddHandler ActApplication.Instance.CurrentOpportunityChanged, AddressOf OpportunityChanged
            ShowValue()
        End Sub

        Private Sub OpportunityChanged(ByVal sender As Object, ByVal e As EventArgs)
            ShowValue()
        End Sub

        Private ReadOnly Property Opportunity As Act.Framework.Opportunities.Opportunity
            Get
                Return ActApplication.Instance.ApplicationState.CurrentOpportunity
            End Get
        End Property

        Private Sub ShowValue()
            Dim stage = Opportunity?.Stage
            Box.Text = If(stage Is Nothing, "", If(CStr(Tag) = "Stage", stage.Name, stage.Process.Name))
        End Sub

        Private Sub ShowChoices()
            If Opportunity Is Nothing Then Return
            ShowValue()
            Dim manager = ActApplication.Instance.ActFramework.StageManager
            Choices.Items.Clear()
            If CStr(Tag) = "Stage" Then
                For Each s In If(Opportunity.Stage?.Process.Stages, {})
                    Choices.Items.Add(s.Name, Nothing, Sub() Pick(s))
                Next
            Else
                For Each p In manager.Processes.Where(Function(x) x.Stages.Length > 0)
                    Choices.Items.Add(p.Name, Nothing, Sub() Pick(p.Stages(0)))
                Next
            End If
            Choices.Show(DropDown, New Point(0, DropDown.Height))
        End Sub

        Private Sub Pick(ByVal stage As Act.Framework.Opportunities.Stage)
            Opportunity.Stage = stage
            Opportunity.Update()
            ' The process box first: the stage box's new text is read with its process.
            For Each other In Parent.Controls.OfType(Of OpportunityListControl)().OrderBy(Function(x) CStr(x.Tag) <> "Process")
                other.ShowValue()
            Next
        End Sub
    End Class
End Namespace
