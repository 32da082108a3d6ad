''' <summary>
''' Wraps a toolbar object and, once at construction, scans its items to pick out the find box, the
''' include-subcompanies check box, the edit-mode check box and one options button, which read-only
''' properties then expose. Each item is matched first by its exact runtime type-name string, so
''' subclasses are skipped, and then by its lower-cased name, so name matching ignores case. A
''' Nothing bar, or a missing item, leaves the matching property returning Nothing. If two items
''' share a name, the later one wins, because each match overwrites the field. All fields are
''' untyped, so every member access is late-bound.
''' </summary>
Public Class CompanyListOptionBar
    Dim _Bar
    Dim _optionsButton
    Dim _lookforBox
    Dim _includeSubCheckBox
    Dim _tagAllButton
    Dim _untagAllButton
    Dim _lookupSelectedButton
    Dim _omitSelectedButton
    Dim _editModeCheckBox
    Sub New(ByVal bar)
        _Bar = bar
        If Not _Bar Is Nothing Then
            Dim ivObjects As Integer
            For ivObjects = 0 To _Bar.Items.Count - 1
                If _Bar.Items(ivObjects).GetType.ToString = "DevComponents.DotNetBar.ControlContainerItem" Then
                    Select Case _Bar.Items(ivObjects).Name.ToLower
                        Case "findcontainer"
                            _lookforBox = _Bar.Items(ivObjects)
                        Case "includesubcompaniescontainer"
                            _includeSubCheckBox = _Bar.Items(ivObjects)
                        Case "editmodecheckbox"
                            _editModeCheckBox = _Bar.Items(ivObjects)
                    End Select
                Else
                    If _Bar.Items(ivObjects).GetType.ToString = "DevComponents.DotNetBar.ButtonItem" Then
                        Select Case _Bar.Items(ivObjects).Name.ToLower
                            Case "item_336"
                                _optionsButton = _Bar.Items(ivObjects)
                        End Select
                    End If
                End If

            Next
        End If
    End Sub
    Public ReadOnly Property EditModeCheckbox()
        Get
            EditModeCheckbox = _editModeCheckBox
        End Get
    End Property
    Public ReadOnly Property LookForTextbox()
        Get
            LookForTextbox = _lookforBox
        End Get
    End Property
    Public ReadOnly Property IncludeDivisionsCheckbox()
        Get
            IncludeDivisionsCheckbox = _includeSubCheckBox
        End Get
    End Property
    Public ReadOnly Property OptionsButton()
        Get
            OptionsButton = _optionsButton
        End Get
    End Property
End Class
