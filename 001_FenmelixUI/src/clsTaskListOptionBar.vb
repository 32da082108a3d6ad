''' <summary>
''' Wraps a toolbar whose Items collection is scanned once, at construction, to pick out the date,
''' type, priority, user-selection and options controls by case-insensitive name. The read-only
''' properties then hand those items back untouched. A Nothing bar, or a bar lacking a given name,
''' leaves that property Nothing.
''' </summary>
Public Class clsTaskListOptionBar
    Dim _Bar, _optionsButton, _dateDropdown, _typeDropdown, _prioritiesDropdown, _selectUsersButton

    Public Sub New(ByVal bar)
        _Bar = bar
        If Not _Bar Is Nothing Then
            Dim i As Integer
            For i = 0 To _Bar.Items.Count - 1
                Select Case _Bar.Items(i).Name.ToLower 
                Case "datecombobox"
                    _dateDropdown = _Bar.Items(i)
                Case "typesmultiselect"
                    _typeDropdown = _Bar.Items(i)
                Case "prioritiesmultiselect"
                    _prioritiesDropdown = _Bar.Items(i)
                Case "selectuserbutton"
                    _selectUsersButton = _Bar.Items(i)
                ' Either name maps to the same property, and if several items match a case, the
                ' last one scanned wins.
                Case "optionsmenu", "optionsbutton"
                    _optionsButton = _Bar.Items(i)
                End Select
            Next
        End If
    End Sub

    Public ReadOnly Property DateDropdown
        Get
            DateDropdown = _dateDropdown
        End Get
    End Property

    Public ReadOnly Property TypeDropdown
        Get
            TypeDropdown = _typeDropdown
        End Get
    End Property

    Public ReadOnly Property PrioritiesDropdown
        Get
            PrioritiesDropdown = _prioritiesDropdown
        End Get
    End Property

    Public ReadOnly Property SelectUsersButton
        Get
            SelectUsersButton = _selectUsersButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton
        Get
            OptionsButton = _optionsButton
        End Get
    End Property


End Class
