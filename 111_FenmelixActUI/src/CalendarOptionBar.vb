' Wraps a bar object and, once at construction, scans its Items to pick out the type and priority
' multiselects, the user-selection button and the options control, matching each item's name
' without regard to case. The read-only properties then return those items, and any item not found
' stays Nothing.
Imports Act.UI

Public Class CalendarOptionBar

    Private _Bar

    Private _optionsButton
    Private _typeDropdown
    Private _prioritiesDropdown
    Private _selectUsersButton

    ''' <summary>
    ''' If bar is Nothing no scan runs and every property returns Nothing; when two items match the
    ''' same name, the later one is kept.
    ''' </summary>
    Public Sub New(bar)

        _Bar = bar

        If _Bar IsNot Nothing Then
            For i As Integer = 0 To (_Bar.Items.Count - 1)
                Select Case _Bar.Items(i).Name.ToLower
                    Case "typesmultiselect" : _typeDropdown = _Bar.Items(i)
                    Case "prioritiesmultiselect" : _prioritiesDropdown = _Bar.Items(i)
                    Case "selectuserbutton" : _selectUsersButton = _Bar.Items(i)
                    ' Either name fills the same field, so whichever of the two comes last in
                    ' Items wins.
                    Case "optionsmenu", "optionsbutton" : _optionsButton = _Bar.Items(i)
                End Select
            Next
        End If

    End Sub

    Public ReadOnly Property TypeDropdown
        Get
            Return _typeDropdown
        End Get
    End Property

    Public ReadOnly Property PrioritiesDropdown
        Get
            Return _prioritiesDropdown
        End Get
    End Property

    Public ReadOnly Property SelectUsersButton
        Get
            Return _selectUsersButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton
        Get
            Return _optionsButton
        End Get
    End Property

End Class
