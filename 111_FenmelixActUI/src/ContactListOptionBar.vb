''' <summary>
''' Finds the toolbar's search container, two mode check boxes and action buttons once, when
''' constructed, and hands them out through read-only properties that do no further lookup.
''' Everything is late bound: fields and properties have no declared type, so callers get Object and
''' member calls on the bar resolve at run time. Any control not found, and every control when the
''' bar passed in is Nothing, stays Nothing, so callers should check before use.
''' </summary>
Public Class ContactListOptionBar
    Private _Bar
    Private _optionsButton
    Private _lookforBox
    Private _editModeCheckBox
    Private _enableTagModeCheckBox
    Private _tagAllButton
    Private _untagAllButton
    Private _lookupSelectedButton
    Private _omitSelectedButton
    ''' <summary>
    ''' The scan below runs only here, so items added to the bar after construction are never picked
    ''' up.
    ''' </summary>
    Sub New(ByVal bar)
        _Bar = bar

        If Not _Bar Is Nothing Then
            Dim i As Integer
            ' The type is compared as a full name string, so an item whose runtime type is a
            ' subclass of either type matches neither branch.
            For i = 0 To _Bar.Items.Count - 1
                ' Items match only on their exact type name plus their lowercased name. If two
                ' items share a name, the later one overwrites the earlier.
                If _Bar.Items(i).GetType.ToString = "DevComponents.DotNetBar.ControlContainerItem" Then

                    Select Case _Bar.Items(i).name.tolower
                        Case "findcontainer" : _lookforBox = _Bar.Items(i)
                        Case "editmodecheckbox" : _editModeCheckBox = _Bar.Items(i)
                        Case "tagmodecheckbox" : _enableTagModeCheckBox = _Bar.Items(i)
                    End Select
                ElseIf _Bar.Items(i).GetType.ToString = "DevComponents.DotNetBar.ButtonItem" Then
                    Select Case _Bar.Items(i).name.tolower
                        Case "tagallbutton" : _tagAllButton = _Bar.Items(i)
                        Case "untagallbutton" : _untagAllButton = _Bar.Items(i)
                        Case "lookupselected" : _lookupSelectedButton = _Bar.Items(i)
                        Case "omitselected" : _omitSelectedButton = _Bar.Items(i)
                        ' The options button is matched by this name exactly as it stands.
                        Case "item_336" : _optionsButton = _Bar.Items(i)
                    End Select

                End If

            Next

        End If

    End Sub
    ''' <summary>
    ''' This returns the ControlContainerItem holding the search box, not a textbox itself.
    ''' </summary>
    ReadOnly Property LookForTextbox()
        Get
            Return _lookforBox
        End Get
    End Property
    ReadOnly Property EditModeCheckbox()
        Get
            Return _editModeCheckBox
        End Get
    End Property
    ReadOnly Property EnableTagModeCheckbox()
        Get
            Return _enableTagModeCheckBox
        End Get
    End Property
    ReadOnly Property TagAllButton()
        Get
            Return _tagAllButton
        End Get
    End Property
    ReadOnly Property UntagAllButton()
        Get
            Return _untagAllButton
        End Get
    End Property
    ReadOnly Property LookupSelectedButton()
        Get
            Return _lookupSelectedButton
        End Get
    End Property
    ReadOnly Property OmitSelectedButton()
        Get
            Return _omitSelectedButton
        End Get
    End Property
    ''' <summary>
    ''' Like the other properties, this returns Nothing unless a ButtonItem with the matching name
    ''' was found.
    ''' </summary>
    ReadOnly Property OptionsButton()
        Get
            Return _optionsButton
        End Get
    End Property
End Class
