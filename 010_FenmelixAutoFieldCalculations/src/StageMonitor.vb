' Watches the opportunity list view for a process or stage chosen through its combo buttons and
' raises StageChanged with the matching process and stage. Each time a view loads,
' InitializeControls finds the Process and Stage field controls by their Tag, then takes each
' one's themed button and the textbox beside it. A click on a button arms a one-shot TextChanged
' handler on its textbox. The first text change after the click builds
' OpportunityStageChangedEventArgs and raises the event. When any other view loads, the handlers
' are detached and the control references are cleared.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Processes
Imports Act.Framework.Utilities
Imports Act.Framework.Opportunities
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.SearchLayout
Imports Act.Framework
Imports Act.Framework.Fields
Imports Act.Framework.ActivityInfo
Imports Act.Framework.Activities

Public Class StageMonitor
    Public Property ProcessButton As Act.Shared.Windows.Forms.ThemedComboBoxButton
    Public Property StageButton As Act.Shared.Windows.Forms.ThemedComboBoxButton
    Public Property StageTextbox As TextBox
    Public Property ProcessTextbox As TextBox
    ''' <summary>
    ''' Raised once for each armed text change; Process or Stage may be Nothing because lookup
    ''' errors are swallowed before raising.
    ''' </summary>
    Event StageChanged(sender As Object, e As OpportunityStageChangedEventArgs)

    Public Sub New(ActAppl As Act.UI.ActApplication)
        AddHandler ActAppl.ViewLoaded, AddressOf ACTAPP_ViewLoaded
    End Sub

    Private Sub ACTAPP_ViewLoaded(sender As Object, e As Act.UI.ViewEventArgs)
        If GetCurrentViewType(Plugin.ACTAPPL) = ViewType.OpportunityView Then
            InitializeControls(e.View)
            If StageButton IsNot Nothing Then
                ' Removing before adding keeps a single subscription when the opportunity view
                ' loads more than once, since removing a handler that is not attached does
                ' nothing.
                RemoveHandler StageButton.Click, AddressOf StageButtonClicked
                AddHandler StageButton.Click, AddressOf StageButtonClicked
            End If

            If ProcessButton IsNot Nothing Then
                RemoveHandler ProcessButton.Click, AddressOf ProcessButtonClicked
                AddHandler ProcessButton.Click, AddressOf ProcessButtonClicked
            End If
        Else
            ' Only StageButton is tested. The empty Catch ends the clean-up at whichever step
            ' throws, leaving later references as they were.
            If StageButton IsNot Nothing Then
                Try
                    RemoveHandler StageButton.Click, AddressOf StageButtonClicked
                    StageButton = Nothing
                    StageTextbox = Nothing
                    RemoveHandler ProcessButton.Click, AddressOf ProcessButtonClicked
                    ProcessButton = Nothing
                    ProcessTextbox = Nothing
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Private Sub ProcessButtonClicked(sender As Object, e As EventArgs)
        ' Arming here means only the first text change after a click is reported, and
        ' remove-then-add stops repeated clicks from stacking handlers.
        RemoveHandler ProcessTextbox.TextChanged, AddressOf txtProcess_Changed
        AddHandler ProcessTextbox.TextChanged, AddressOf txtProcess_Changed
    End Sub

    Private Sub StageButtonClicked(sender As Object, e As EventArgs)
        RemoveHandler StageTextbox.TextChanged, AddressOf txtStage_Changed
        AddHandler StageTextbox.TextChanged, AddressOf txtStage_Changed
    End Sub

    Private Sub txtProcess_Changed(sender As Object, e As EventArgs)
        ' The handler detaches itself, so later edits are ignored until the button is clicked
        ' again.
        RemoveHandler CType(sender, TextBox).TextChanged, AddressOf txtProcess_Changed
        Dim _e As New OpportunityStageChangedEventArgs
        Try
            ' A new process selects its first stage, Stages(0). If GetProcess throws or the
            ' process has no stages, the event still fires with Process and/or Stage left Nothing.
            _e.Process = Processes.GetProcess(ProcessTextbox.Text, Plugin.ACTAPPL)
            _e.Stage = _e.Process.Stages(0)
        Catch ex As Exception

        End Try
        RaiseEvent StageChanged(Me, _e)
    End Sub

    Private Sub txtStage_Changed(sender As Object, e As EventArgs)
        RemoveHandler CType(sender, TextBox).TextChanged, AddressOf txtStage_Changed
        Dim _e As New OpportunityStageChangedEventArgs
        Try
            ' The stage is looked up by name within the process currently shown in ProcessTextbox;
            ' sender.text is late-bound, and Stage stays Nothing when no name matches.
            _e.Process = Processes.GetProcess(ProcessTextbox.Text, Plugin.ACTAPPL)
            For Each s As Opportunities.Stage In _e.Process.Stages
                If s.Name = sender.text Then
                    _e.Stage = s
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        RaiseEvent StageChanged(Me, _e)
    End Sub

    Private Sub InitializeControls(view As Act.UI.IView)
        ' Candidate field controls are those of the opportunity list control type in the loaded
        ' view; their Tag tells Process and Stage apart.
        Dim lst As List(Of FieldControl) = ACTExpo.SearchLayout.FieldControlsByType("Act.UI.OpportunityView.OpportunityListControl", view)

        If lst IsNot Nothing Then
            For Each c As FieldControl In lst
                Select Case c.Control.Tag.ToString
                    Case "Process"
                        ProcessButton = GetThemeButton(c)
                        ' The textbox is searched among the button's siblings, so both lookups
                        ' depend on how the field control nests its children.
                        ProcessTextbox = GetTextboxSameParent(ProcessButton)
                    Case "Stage"
                        StageButton = GetThemeButton(c)
                        StageTextbox = GetTextboxSameParent(StageButton)
                End Select
            Next
        End If
    End Sub

    Private Function GetThemeButton(c As FieldControl) As Act.Shared.Windows.Forms.ThemedComboBoxButton
        Dim t As Act.Shared.Windows.Forms.ThemedComboBoxButton = Nothing
        ' Follows a fixed path, the first child of the first child, and matches the runtime type
        ' name; the result is Nothing when no button is found there.
        For Each c2 As Control In c.Control.Controls(0).Controls(0).Controls
            If c2.GetType.ToString = "Act.Shared.Windows.Forms.ThemedComboBoxButton" Then
                t = c2
                Exit For
            End If
        Next
        Return t
    End Function

    Private Function GetTextboxSameParent(control As Control) As TextBox
        ' Returns the first ActTextBox sharing the button's parent, or Nothing when there is none.
        For Each c As Control In control.Parent.Controls
            If TypeOf (c) Is Act.Shared.Windows.Forms.ActTextBox Then
                Return c
            End If
        Next
        Return Nothing
    End Function
End Class

''' <summary>
''' Payload for StageChanged; either property may be Nothing if the process or stage could not be
''' resolved.
''' </summary>
Public Class OpportunityStageChangedEventArgs
    Public Property Stage As Opportunities.Stage
    Public Property Process As Opportunities.Process
End Class
