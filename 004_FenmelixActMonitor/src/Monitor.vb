' Finds the field controls on the ACT! detail view currently shown and records each one in a table
' for that layout, keyed by its table and column name. It also forwards their enter, validate and
' value-change notifications as shared events. Scan picks the table from the view's name, empties
' it and hands the view to TreatTopControl, which walks the control tree.
' TreatControlIfFieldControl recognises each field control, and AddControl wraps and registers it.
' GetControl reads the shared tables back and Clear empties them, so a lookup only sees controls
' found by the latest Scan of that layout.
Imports System.Windows.Forms
Imports Act.Framework.ComponentModel


Friend Class Monitor
    ''' <summary>
    ''' Chooses which of the three shared tables GetControl reads from.
    ''' </summary>
    Public Enum LayoutType
        Contact = 0
        Company = 1
        Group = 2
    End Enum

    ''' <summary>
    ''' Each table maps a key of the form TableName.ColumnName, built in TreatControlIfFieldControl,
    ''' to the ACTFieldControl wrapping that field. Scan refills only the table of the view on
    ''' screen, so the other two keep their last contents.
    ''' </summary>
    Public Shared ContactControls As New Hashtable
    Public Shared CompanyControls As New Hashtable
    Public Shared GroupControls As New Hashtable

    ''' <summary>
    ''' The result is typed Object, since no return type is declared. A name not found by the last
    ''' Scan of that layout gives Nothing, because a Hashtable lookup of a missing key returns
    ''' Nothing. A type outside the three cases leaves tempControls Nothing, and the indexing
    ''' throws. Example: a field whose descriptor gives table T and column C is found with "T.C".
    ''' </summary>
    Public Shared Function GetControl(ByVal type As Monitor.LayoutType, ByVal FullName As String)

        Dim tempControls As Hashtable = Nothing

        Select Case type
            Case Monitor.LayoutType.Contact
                tempControls = ContactControls
            Case Monitor.LayoutType.Company
                tempControls = CompanyControls
            Case Monitor.LayoutType.Group
                tempControls = GroupControls
        End Select

        Return tempControls(FullName)

    End Function

    Friend Shared Sub Scan()
        ' This function scans the screen and begin monitoring the fields displayed
        ' Exit the module function and wait for trigger after this
        ' scan because to many sub can make the add-on loose some events
        ' if used with combination to SQL that take many time

        Dim tempControls As Hashtable
        Dim TopControl, ctl As Control

        ' If CurrentView cannot be converted to a WinForms Control, the failure is logged and
        ' nothing is scanned, leaving all tables as they were.
        Try
            TopControl = CType(Plugin.ACTAPPL.CurrentView, Control)
            
        Catch ex As Exception
            ' The log call has its own Try so that a failure while logging cannot escape Scan.
            Try
                Plugin.Log.Write("Unable to obtain view name")
            Catch
            End Try
            Exit Sub
        End Try
        
        ctl = Nothing

        ' With no current view there is nothing to walk, and no table is cleared.
        If TopControl Is Nothing Then
            Exit Sub
        End If

        ' Only the three detail views are monitored, matched by control name; any other view is
        ' logged and skipped without clearing any table.
        If TopControl.Name = "ContactDetailView" Then
            tempControls = Monitor.ContactControls
            Plugin.Log.Write("Scanning contact screen")
        ElseIf TopControl.Name = "CompanyDetailView" Then
            tempControls = Monitor.CompanyControls
            Plugin.Log.Write("Scanning company screen")
        ElseIf TopControl.Name = "GroupDetailView" Then
            tempControls = Monitor.GroupControls
            Plugin.Log.Write("Scanning group screen")
        Else
            Try
                Plugin.Log.Write("Exit: " & TopControl.Name)
            Catch
            End Try
            Exit Sub
        End If

        ' -----------------------------------------------
        ' Clean array
        ' -----------------------------------------------

        tempControls.Clear()

        ' -----------------------------------------------
        ' Call sub that treat top control
        ' -----------------------------------------------

        TreatTopControl(TopControl, tempControls)


    End Sub

    ''' <summary>
    ''' Depth-first walk over child controls. A child that TreatControlIfFieldControl registers is
    ''' not descended into, while any other child with children of its own is searched recursively
    ''' with the same table. A recognised field control whose registration failed returns False, so
    ''' it is searched like a container.
    ''' </summary>
    Friend Shared Sub TreatTopControl(ByVal topControl As Control, ByRef arr As Hashtable)

        For i As Integer = 0 To topControl.Controls.Count - 1
            ' Call the proper sub for the control
            ' ---------------------------------------
            If Not (TreatControlIfFieldControl(topControl.Controls(i), arr)) Then
                ' If the control is not treated by the sub, check if this control is holding other controls
                If topControl.Controls(i).Controls.Count > 0 Then
                    ' If it is an holder, restart recursively the same screen explorer
                    TreatTopControl(topControl.Controls(i), arr)
                End If
            End If
        Next

    End Sub

    Friend Shared Function TreatControlIfFieldControl(ByVal Control As Control, ByRef arr As Hashtable) As Boolean

        ' Controls are matched by the full name of their runtime type. The nine branches differ
        ' only in the descriptor property read (Contact, Company or Group FieldDescriptor) and in
        ' the last ACTFieldControl argument. That argument is False for the pick-list controls and
        ' True for the memo and check-box controls.
        If Control.GetType.ToString = "Act.UI.PickList.NuPicklistControl" Then
            Try
                ' Holding the control as Object lets the descriptor property be read by late
                ' binding. If the property is missing or has another type, the read throws and the
                ' catch below runs.
                Dim ctlObj As Object = Control
                Dim fd As Act.Framework.Contacts.ContactFieldDescriptor = ctlObj.ContactFieldDescriptor
                Dim ac As New ACTFieldControl(Plugin.ACTAPPL, ctlObj, Control, False)
                ' A descriptor with TableName T and ColumnName C is stored under "T.C", the same
                ' string GetControl expects.
                AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                Return True
            Catch ex As Exception
                Try
                    Dim ctlObj As Object = Control
                    Plugin.Log.Write("NuPicklistControl: " & ctlObj.ContactFieldDescriptor.Name)
                Catch
                End Try
            End Try
        ElseIf Control.GetType.ToString = "Act.UI.PickList.CompanyPickListControl" Then
            Try
                Dim ctlObj As Object = Control
                Dim fd As Act.Framework.Companies.CompanyFieldDescriptor = ctlObj.CompanyFieldDescriptor
                Dim ac As New ACTFieldControl(Plugin.ACTAPPL, ctlObj, Control, False)
                AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                Return True
            Catch ex As Exception
                Try
                    Dim ctlObj As Object = Control
                    Plugin.Log.Write("CompanyPickListControl: " & ctlObj.CompanyFieldDescriptor.Name)
                Catch
                End Try
            End Try
        ElseIf Control.GetType.ToString = "Act.UI.PickList.GroupPickListControl" Then
            Try
                Dim ctlObj As Object = Control
                Dim fd As Act.Framework.Groups.GroupFieldDescriptor = ctlObj.GroupFieldDescriptor
                Dim ac As New ACTFieldControl(Plugin.ACTAPPL, ctlObj, Control, False)
                AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                Return True
            Catch ex As Exception
                Try
                    Dim ctlObj As Object = Control
                    Plugin.Log.Write("GroupPickListControl: " & ctlObj.GroupFieldDescriptor.Name)
                Catch
                End Try
            End Try
        ElseIf Control.GetType.ToString = "Act.Framework.ComponentModel.ContactMemoControl" Then
            Try
                Dim ctlObj As Object = Control
                Dim fd As Act.Framework.Contacts.ContactFieldDescriptor = ctlObj.ContactFieldDescriptor
                Dim ac As New ACTFieldControl(Plugin.ACTAPPL, ctlObj, Control, True)
                AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                Return True

            Catch ex As Exception
                Try
                    Dim ctlObj As Object = Control
                    Plugin.Log.Write("ContactMemoControl: " & ctlObj.ContactFieldDescriptor.Name)
                Catch
                End Try
            End Try
        ElseIf Control.GetType.ToString = "Act.Framework.ComponentModel.CompanyMemoControl" Then
            Try
                Dim ctlObj As Object = Control
                Dim fd As Act.Framework.Companies.CompanyFieldDescriptor = ctlObj.CompanyFieldDescriptor
                Dim ac As New ACTFieldControl(Plugin.ACTAPPL, ctlObj, Control, True)
                AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                Return True
            Catch ex As Exception
                Try
                    Dim ctlObj As Object = Control
                    Plugin.Log.Write("CompanyMemoControl: " & ctlObj.CompanyFieldDescriptor.Name)
                Catch
                End Try
            End Try
        ElseIf Control.GetType.ToString = "Act.Framework.ComponentModel.GroupMemoControl" Then
            Try
                Dim ctlObj As Object = Control
                Dim fd As Act.Framework.Groups.GroupFieldDescriptor = ctlObj.GroupFieldDescriptor
                Dim ac As New ACTFieldControl(Plugin.ACTAPPL, ctlObj, Control, True)
                AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                Return True
            Catch ex As Exception
                Try
                    Dim ctlObj As Object = Control
                    Plugin.Log.Write("GroupMemoControl: " & ctlObj.GroupFieldDescriptor.Name)
                Catch
                End Try
            End Try
        ElseIf Control.GetType.ToString = "Act.Framework.ComponentModel.ContactCheckBox" Then
            Try
                Dim ctlObj As Object = Control
                Dim fd As Act.Framework.Contacts.ContactFieldDescriptor = ctlObj.ContactFieldDescriptor
                Dim ac As New ACTFieldControl(Plugin.ACTAPPL, ctlObj, Control, True)
                AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                Return True
            Catch ex As Exception
                Try
                    Dim ctlObj As Object = Control
                    Plugin.Log.Write("ContactCheckBox: " & ctlObj.ContactFieldDescriptor.Name)
                Catch
                End Try
            End Try
        ElseIf Control.GetType.ToString = "Act.Framework.ComponentModel.CompanyCheckBox" Then
            Try
                Dim ctlObj As Object = Control
                Dim fd As Act.Framework.Companies.CompanyFieldDescriptor = ctlObj.CompanyFieldDescriptor
                Dim ac As New ACTFieldControl(Plugin.ACTAPPL, ctlObj, Control, True)
                AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                Return True
            Catch ex As Exception
                Try
                    Dim ctlObj As Object = Control
                    Plugin.Log.Write("CompanyCheckBox: " & ctlObj.CompanyFieldDescriptor.Name)
                Catch
                End Try
            End Try
        ElseIf Control.GetType.ToString = "Act.Framework.ComponentModel.GroupCheckBox" Then
            Try
                Dim ctlObj As Object = Control
                Dim fd As Act.Framework.Groups.GroupFieldDescriptor = ctlObj.GroupFieldDescriptor
                Dim ac As New ACTFieldControl(Plugin.ACTAPPL, ctlObj, Control, True)
                AddControl(fd.TableName & "." & fd.ColumnName, ac, arr)
                Return True
            Catch ex As Exception
                Try
                    Dim ctlObj As Object = Control
                    Plugin.Log.Write("GroupCheckBox: " & ctlObj.GroupFieldDescriptor.Name)
                Catch
                End Try
            End Try
        End If

        ' False means an unrecognised type or a failed registration; TreatTopControl then searches
        ' the control's children.
        Return False

    End Function


    ''' <summary>
    ''' Hashtable.Add throws when the key is already present, and the empty catch swallows it. So
    ''' when two controls share a key, the first one found keeps the entry and the later one gets no
    ''' handlers.
    ''' </summary>
    Friend Shared Sub AddControl(ByVal FieldName As String, ByRef ac As ACTFieldControl, ByVal arr As Hashtable)

        Try
            arr.Add(FieldName, ac)

            ' Removing before adding keeps at most one subscription of each forwarder on this
            ' instance, even if the same wrapper is passed again.
            RemoveHandler ac.Enter, AddressOf EntryEv
            AddHandler ac.Enter, AddressOf EntryEv

            RemoveHandler ac.Validated, AddressOf ExitEv
            AddHandler ac.Validated, AddressOf ExitEv

            RemoveHandler ac.ValidatedValueChanged, AddressOf ChangeEv
            AddHandler ac.ValidatedValueChanged, AddressOf ChangeEv

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Empties all three tables, so every GetControl call returns Nothing until Scan runs again for
    ''' that layout.
    ''' </summary>
    Public Shared Sub Clear()

        ' Clean arry that contain Iactcontrols

        Dim i As Integer

        For i = 0 To ContactControls.Count - 1
            ContactControls(i) = Nothing
        Next

        For i = 0 To CompanyControls.Count - 1
            CompanyControls(i) = Nothing
        Next

        For i = 0 To GroupControls.Count - 1
            GroupControls(i) = Nothing
        Next

        ' Empty the arrays to clean variables
        ContactControls.Clear()
        CompanyControls.Clear()
        GroupControls.Clear()

    End Sub

    Public Delegate Sub ExitEventEventHandler(ByVal ac As ACTFieldControl)
    ''' <summary>
    ''' Each event carries the ACTFieldControl that raised it, from any layout, as long as that
    ''' wrapper was registered by a Scan.
    ''' </summary>
    Public Shared Event ExitEvent As ExitEventEventHandler
    Public Delegate Sub ChangeEventEventHandler(ByVal ac As ACTFieldControl)
    Public Shared Event ChangeEvent As ChangeEventEventHandler
    Public Delegate Sub EntryEventEventHandler(ByVal ac As ACTFieldControl)
    Public Shared Event EntryEvent As EntryEventEventHandler




    ' Raise events
    Friend Shared Sub ExitEv(ByVal ac As ACTFieldControl)
        ' Re-raises the wrapper's Validated event as ExitEvent; with no subscribers RaiseEvent
        ' does nothing.
        RaiseEvent ExitEvent(ac)
    End Sub

    Friend Shared Sub ChangeEv(ByVal ac As ACTFieldControl)
        ' Re-raises ValidatedValueChanged as ChangeEvent.
        RaiseEvent ChangeEvent(ac)
    End Sub

    Friend Shared Sub EntryEv(ByVal ac As ACTFieldControl)
        ' Re-raises Enter as EntryEvent.
        RaiseEvent EntryEvent(ac)
    End Sub
  
End Class
