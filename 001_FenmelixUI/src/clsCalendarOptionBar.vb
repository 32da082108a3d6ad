''' <summary>
''' Wraps a bar-like object and, once at construction, picks out four of its items by
''' case-insensitive name so callers can reach them through read-only properties. Items are held as
''' late-bound Object values, and any item not found stays Nothing.
''' </summary>
Public Class clsCalendarOptionBar

    Private _Bar As Object
    Private _optionsButton As Object

    Private _typeDropdown As Object
    Private _prioritiesDropdown As Object
    Private _selectUsersButton As Object

    ''' <summary>
    ''' If bar is Nothing, the scan is skipped and every property returns Nothing.
    ''' </summary>
    Public Sub New(ByVal bar As Object)
        MyBase.New()

        _Bar = bar
        If Not _Bar Is Nothing Then
            'Set Controls
            For i As Integer = 0 To _Bar.Items.Count - 1
                ' Names are lowercased before matching, so "TypesMultiSelect" still matches; if
                ' two items share a name, the later one wins.
                Select Case _Bar.Items(i).Name.ToLower
                    Case "typesmultiselect"
                        _typeDropdown = _Bar.Items(i)
                    Case "prioritiesmultiselect"
                        _prioritiesDropdown = _Bar.Items(i)
                    Case "selectuserbutton"
                        _selectUsersButton = _Bar.Items(i)
                    ' Either name fills the same field.
                    Case "optionsmenu", "optionsbutton"
                        _optionsButton = _Bar.Items(i)
                End Select
            Next
        End If
    End Sub


    Public ReadOnly Property TypeDropdown As Object
        Get
            Return _typeDropdown
        End Get
    End Property
    Public ReadOnly Property PrioritiesDropdown As Object
        Get
            Return _prioritiesDropdown
        End Get
    End Property
    Public ReadOnly Property SelectUsersButton As Object
        Get
            Return _selectUsersButton
        End Get
    End Property
    Public ReadOnly Property OptionsButton As Object
        Get
            Return _optionsButton
        End Get
    End Property

End Class
