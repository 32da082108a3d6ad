''' <summary>
''' Wraps a late-bound toolbar and picks out certain of its items by runtime type name and
''' lowercased item name, keeping them for the read-only properties. All lookup happens once in the
''' constructor. The properties only return what was found, so each one is Nothing when the bar was
''' Nothing or no item matched.
''' </summary>
Public Class GroupListOptionBar
    Private _Bar As Object
    Private _optionsButton As Object
    Private _lookforBox As Object
    Private _includeSubCheckBox As Object
    Private _tagAllButton As Object
    Private _untagAllButton As Object
    Private _lookupSelectedButton As Object
    Private _omitSelectedButton As Object
    Private _editModeCheckBox As Object


    Public Sub New(bar As Object)
        _Bar = bar
        If _Bar IsNot Nothing Then
            For i As Integer = 0 To _Bar.Items.Count - 1
                ' Matching on the full type name string avoids a compile-time reference to the
                ' toolbar library. When two items share a name, the later one overwrites the
                ' earlier.
                If _Bar.Items(i).GetType.ToString = "DevComponents.DotNetBar.ControlContainerItem" Then
                    ' Only the item name is lowercased, so the case labels must stay lowercase for
                    ' any match to happen.
                    Select Case _Bar.Items(i).Name.ToLower
                        Case "findcontainer" : _lookforBox = _Bar.Items(i)
                        Case "includesubgroupscontainer" : _includeSubCheckBox = _Bar.Items(i)
                        Case "editmodecheckbox" : _editModeCheckBox = _Bar.Items(i)
                    End Select
                ElseIf _Bar.Items(i).GetType.ToString = "DevComponents.DotNetBar.ButtonItem" Then
                    Select Case _Bar.Items(i).Name.ToLower
                        Case "item_336" : _optionsButton = _Bar.Items(i)
                    End Select
                End If
            Next
        End If
    End Sub
    Public ReadOnly Property EditModeCheckbox As Object
        Get
            Return _editModeCheckBox
        End Get
    End Property
    Public ReadOnly Property LookForTextbox As Object
        Get
            Return _lookforBox
        End Get
    End Property
    Public ReadOnly Property IncludeSubGroupsCheckbox As Object
        Get
            Return _includeSubCheckBox
        End Get
    End Property
    Public ReadOnly Property OptionsButton As Object
        Get
            Return _optionsButton
        End Get
    End Property


End Class
