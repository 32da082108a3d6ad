''' <summary>
''' Wraps a toolbar reached by late binding and picks out a few of its items by type and name, so
''' callers can use properties instead of searching the bar themselves. The constructor does all the
''' work in one pass over the bar's items. The properties only return what it stored, and any item
''' that was not found stays Nothing.
''' </summary>
Public Class clsGroupListOptionBar

    Private _Bar
    Private _optionsButton
    Private _lookforBox
    Private _includeSubCheckBox
    Private _tagAllButton
    Private _untagAllButton
    Private _lookupSelectedButton
    Private _omitSelectedButton
    Private _editModeCheckBox

    Public Sub New(ByVal bar)
        _Bar = bar
        ' When no bar is given, every property returns Nothing.
        If _Bar Is Nothing Then Exit Sub

        Dim i As Integer
        Dim tag
        For i = 0 To _Bar.Items.Count - 1
            ' The type is checked by its full name string, so only that exact type matches, not a
            ' subclass.
            If _Bar.Items(i).GetType.ToString = "DevComponents.DotNetBar.ControlContainerItem" Then
                ' Names are lowered so matching ignores case, and if two items match the same
                ' case, the later one wins.
                tag = _Bar.Items(i).Name.ToLower
                Select Case tag
                    Case "findcontainer"
                        _lookforBox = _Bar.Items(i)
                    Case "includesubgroupscontainer"
                        _includeSubCheckBox = _Bar.Items(i)
                    Case "editmodecheckbox"
                        _editModeCheckBox = _Bar.Items(i)
                End Select
            Else
                If _Bar.Items(i).GetType.ToString = "DevComponents.DotNetBar.ButtonItem" Then
                    tag = _Bar.Items(i).Name.ToLower
                    Select Case tag
                        Case "item_336"
                            _optionsButton = _Bar.Items(i)
                    End Select
                End If
            End If
        Next
    End Sub

    Public ReadOnly Property EditModeCheckbox
        Get
            Return _editModeCheckBox
        End Get
    End Property

    Public ReadOnly Property LookForTextbox
        Get
            Return _lookforBox
        End Get
    End Property

    Public ReadOnly Property IncludeSubGroupsCheckbox
        Get
            Return _includeSubCheckBox
        End Get
    End Property

    Public ReadOnly Property OptionsButton
        Get
            Return _optionsButton
        End Get
    End Property
End Class
