' Indexes the field controls on the detail view currently shown (contact, company or group) and
' relays their focus, validation and value-change events through shared events. Scan reads the
' current view and picks the index for that view. It empties that index, then walks the view's
' controls in tab order, storing each recognised picklist, memo or checkbox control, wrapped in
' ACTFieldControl, under a "table.column" key. AddControl stores each wrapper and hooks its events
' to EntryEv, ExitEv and ChangeEv, which raise EntryEvent, ExitEvent and ChangeEvent. Lookups
' through clsMon.GetControl or LayoutFieldManager find a control only after Scan has run while its
' view was showing.
Imports Act.Framework.ComponentModel
Imports Act.Framework.MutableEntities
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups

Imports System.Windows.Forms


Friend Class clsMon


    ''' <summary>
    ''' Selects which of the three shared indexes GetControl reads.
    ''' </summary>
    Public Enum LayoutType
        Contact
        Company
        Group
    End Enum
    Public Delegate Sub EntryEventEventHandler(ByVal ac As ACTFieldControl)
    ''' <summary>
    ''' The events are Shared, so one subscription receives events from every wrapper registered by
    ''' any Scan.
    ''' </summary>
    Public Shared Event EntryEvent As EntryEventEventHandler
    Public Delegate Sub ExitEventEventHandler(ByVal ac As ACTFieldControl)
    Public Shared Event ExitEvent As ExitEventEventHandler
    Public Delegate Sub ChangeEventEventHandler(ByVal ac As ACTFieldControl)
    Public Shared Event ChangeEvent As ChangeEventEventHandler

    ''' <summary>
    ''' Each index maps a "TABLE.COLUMN" string to an ACTFieldControl. Scan rebuilds only the index
    ''' for the view being shown, so the other two keep whatever an earlier Scan put there.
    ''' </summary>
    Public Shared ContactControls As New Hashtable
    Public Shared CompanyControls As New Hashtable
    Public Shared GroupControls As New Hashtable

    ''' <summary>
    ''' Returns the stored wrapper as Object. Hashtable.Item gives Nothing for an unknown key, and
    ''' string keys match case-sensitively.
    ''' </summary>
    Public Shared Function GetControl(ByVal type As LayoutType, ByVal FullName As String)
        Dim h As Hashtable
        Select Case type
            Case LayoutType.Contact
                h = ContactControls
            Case LayoutType.Company
                h = CompanyControls
            Case LayoutType.Group
                h = GroupControls
        End Select
        Return (h.Item(FullName))
    End Function

    ''' <summary>
    ''' Failures at any stage end or skip work quietly, and every log write sits in its own Try so
    ''' tracing can never raise out of Scan.
    ''' </summary>
    Friend Shared Sub Scan()
        Dim c As Hashtable
        Dim View As Control
        Try
            ' If the current view cannot be read as a Control, Scan stops before touching any
            ' index.
            View = CType(ACTAPP.CurrentView, Control)
        Catch e As Exception
            Try

                If bTracingOn Then
                    Log.Write("Unable to obtain view name")
                End If

            Catch
            End Try
            Exit Sub
        End Try
        If View Is Nothing Then Exit Sub
        ' The view's Name chooses the index. Any other view exits before Clear, so all indexes
        ' stay as they were.
        If View.Name = "ContactDetailView" Then
            c = ContactControls
            If bTracingOn Then
                Log.Write("Scanning contact screen")
            End If
        ElseIf View.Name = "CompanyDetailView" Then
            c = CompanyControls
            If bTracingOn Then Log.Write("Scanning company screen")
        ElseIf View.Name = "GroupDetailView" Then
            c = GroupControls
            If bTracingOn Then Log.Write("Scanning group screen")
        Else
            If bTracingOn Then
                Try
                    Log.Write("Exit: " & View.Name)
                Catch
                End Try
            End If
            Exit Sub
        End If

        ' Emptying first means fields no longer on the layout do not stay indexed after the
        ' refill.
        c.Clear()

        Dim Ctl As Control
        Try
            ' Finds the designer panel by full type name. Its first child becomes the start of the
            ' tab-order walk, and Exit For keeps Ctl on that child. A panel with no children makes
            ' Controls(0) throw, which ends the scan.
            For Each Ctl In View.Controls
                If Ctl.GetType.ToString() = "Act.UI.Designer.Controls.Panel" Then
                    Ctl = Ctl.Controls(0)
                    Exit For
                End If
            Next
        Catch f As Exception
            Try
                If bTracingOn Then
                    Log.Write("Scan for Panel exited")
                End If
            Catch
            End Try
            Exit Sub
        End Try

        'Scan all the (Graphical) controls
        Try
            ' FirstCtl records where the walk began, so the loop stops once GetNextControl wraps
            ' back round to it.
            Dim FirstCtl As Control
            Do
                Try
                    ' Types are matched by full name string and the descriptor is read late-bound
                    ' through Object, so the specific UI control classes are never referenced
                    ' directly.
                    If Ctl.GetType.ToString() = "Act.UI.PickList.NuPicklistControl" Then
                        Try
                            With CType(Ctl, Object)
                                Dim cFD As ContactFieldDescriptor = CType(.ContactFieldDescriptor, ContactFieldDescriptor)
                                ' Picklist wrappers pass False as the third argument. The memo and
                                ' checkbox branches below pass True.
                                Dim pic As New ACTFieldControl(Ctl, Ctl, False)
                                ' Example: a descriptor with TableName "TBL_CONTACT" and
                                ' ColumnName "Col1" is stored under "TBL_CONTACT.Col1", which is
                                ' the key LayoutFieldManager builds for the same field.
                                AddControl(cFD.TableName & "." & cFD.ColumnName, pic, c)
                            End With
                        Catch f As Exception
                            Try
                                If bTracingOn Then
                                    With CType(Ctl, Object)
                                        Log.Write("NuPicklistControl: " & .ContactFieldDescriptor.Name)
                                    End With
                                End If
                            Catch
                            End Try
                        End Try

                    ElseIf Ctl.GetType.ToString() = "Act.UI.PickList.CompanyPickListControl" Then
                        Try
                            With CType(Ctl, Object)
                                Dim cFD As CompanyFieldDescriptor = CType(.CompanyFieldDescriptor, CompanyFieldDescriptor)
                                Dim pic As New ACTFieldControl(Ctl, Ctl, False)
                                AddControl(cFD.TableName & "." & cFD.ColumnName, pic, c)
                            End With
                        Catch f As Exception
                            Try
                                If bTracingOn Then
                                    With CType(Ctl, Object)
                                        Log.Write("CompanyPickListControl: " & .CompanyFieldDescriptor.Name)
                                    End With
                                End If
                            Catch
                            End Try
                        End Try
                    ElseIf Ctl.GetType.ToString() = "Act.UI.PickList.GroupPickListControl" Then
                        Try
                            With CType(Ctl, Object)
                                Dim cFD As GroupFieldDescriptor = CType(.GroupFieldDescriptor, GroupFieldDescriptor)
                                Dim pic As New ACTFieldControl(Ctl, Ctl, False)
                                AddControl(cFD.TableName & "." & cFD.ColumnName, pic, c)
                            End With
                        Catch f As Exception
                            Try
                                If bTracingOn Then
                                    With CType(Ctl, Object)
                                        Log.Write("GroupPickListControl: " & .GroupFieldDescriptor.Name)
                                    End With
                                End If
                            Catch
                            End Try
                        End Try

                    ElseIf Ctl.GetType.ToString() = "Act.Framework.ComponentModel.ContactMemoControl" Then
                        Try
                            With CType(Ctl, Object)
                                Dim cFD As ContactFieldDescriptor = CType(.ContactFieldDescriptor, ContactFieldDescriptor)
                                Dim pic As New ACTFieldControl(Ctl, Ctl, True)
                                AddControl(cFD.TableName & "." & cFD.ColumnName, pic, c)
                            End With
                        Catch f As Exception
                            Try
                                If bTracingOn Then
                                    With CType(Ctl, Object)
                                        Log.Write("ContactMemoControl: " & .ContactFieldDescriptor.Name)
                                    End With
                                End If
                            Catch
                            End Try
                        End Try
                    ElseIf Ctl.GetType.ToString() = "Act.Framework.ComponentModel.CompanyMemoControl" Then
                        Try
                            With CType(Ctl, Object)
                                Dim cFD As CompanyFieldDescriptor = CType(.CompanyFieldDescriptor, CompanyFieldDescriptor)
                                Dim pic As New ACTFieldControl(Ctl, Ctl, True)
                                AddControl(cFD.TableName & "." & cFD.ColumnName, pic, c)
                            End With
                        Catch f As Exception
                            Try
                                If bTracingOn Then
                                    With CType(Ctl, Object)
                                        Log.Write("CompanyMemoControl: " & .CompanyFieldDescriptor.Name)
                                    End With
                                End If
                            Catch
                            End Try
                        End Try
                    ElseIf Ctl.GetType.ToString() = "Act.Framework.ComponentModel.GroupMemoControl" Then
                        Try
                            With CType(Ctl, Object)
                                Dim cFD As GroupFieldDescriptor = CType(.GroupFieldDescriptor, GroupFieldDescriptor)
                                Dim pic As New ACTFieldControl(Ctl, Ctl, True)
                                AddControl(cFD.TableName & "." & cFD.ColumnName, pic, c)
                            End With
                        Catch f As Exception
                            Try
                                If bTracingOn Then
                                    With CType(Ctl, Object)
                                        Log.Write("GroupMemoControl: " & .GroupFieldDescriptor.Name)
                                    End With
                                End If
                            Catch
                            End Try
                        End Try
                    ElseIf Ctl.GetType.ToString() = "Act.Framework.ComponentModel.ContactCheckBox" Then
                        Try
                            With CType(Ctl, Object)
                                Dim cFD As ContactFieldDescriptor = CType(.ContactFieldDescriptor, ContactFieldDescriptor)
                                Dim pic As New ACTFieldControl(Ctl, Ctl, True)
                                AddControl(cFD.TableName & "." & cFD.ColumnName, pic, c)
                            End With
                        Catch f As Exception
                            Try
                                If bTracingOn Then
                                    With CType(Ctl, Object)
                                        Log.Write("ContactCheckBox: " & .ContactFieldDescriptor.Name)
                                    End With
                                End If
                            Catch
                            End Try
                        End Try
                    ElseIf Ctl.GetType.ToString() = "Act.Framework.ComponentModel.CompanyCheckBox" Then
                        Try
                            With CType(Ctl, Object)
                                Dim cFD As CompanyFieldDescriptor = CType(.CompanyFieldDescriptor, CompanyFieldDescriptor)
                                Dim pic As New ACTFieldControl(Ctl, Ctl, True)
                                AddControl(cFD.TableName & "." & cFD.ColumnName, pic, c)
                            End With
                        Catch f As Exception
                            Try
                                If bTracingOn Then
                                    With CType(Ctl, Object)
                                        Log.Write("CompanyCheckBox: " & .CompanyFieldDescriptor.Name)
                                    End With
                                End If
                            Catch
                            End Try
                        End Try
                    ElseIf Ctl.GetType.ToString() = "Act.Framework.ComponentModel.GroupCheckBox" Then
                        Try
                            With CType(Ctl, Object)
                                Dim cFD As GroupFieldDescriptor = CType(.GroupFieldDescriptor, GroupFieldDescriptor)
                                Dim pic As New ACTFieldControl(Ctl, Ctl, True)
                                AddControl(cFD.TableName & "." & cFD.ColumnName, pic, c)
                            End With
                        Catch f As Exception
                            Try
                                If bTracingOn Then
                                    With CType(Ctl, Object)
                                        Log.Write("GroupCheckBox: " & .GroupFieldDescriptor.Name)
                                    End With
                                End If
                            Catch
                            End Try
                        End Try
                    End If
                Catch
                End Try
                ' Set only on the first pass, so it always holds the panel's first child, or
                ' whichever control the walk began from.
                If FirstCtl Is Nothing Then
                    FirstCtl = Ctl
                End If
                ' Moves forward in tab order within View, including nested controls. An error on
                ' one control is caught above, so only that control is skipped.
                Ctl = View.GetNextControl(Ctl, True)
            Loop While FirstCtl IsNot Ctl

        Catch f As Exception
            ' An exception outside the per-control Try ends the walk. Entries already added remain
            ' in the index.
            Try
                If bTracingOn Then
                    Log.Write("Scan for Control exited")
                End If
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Hashtable.Add throws on a duplicate key, and the exception is caught. Because Add runs
    ''' before the AddHandler lines, a second control with the same field name is neither indexed
    ''' nor hooked, so the first one found in tab order wins.
    ''' </summary>
    Friend Shared Sub AddControl(ByVal FieldName As String, ByVal ac As ACTFieldControl, ByVal arr As Hashtable)
        Try
            arr.Add(FieldName, ac)
            ' The handlers take the wrapper itself as their only argument, so subscribers to the
            ' shared events learn which field fired.
            AddHandler ac.Enter, AddressOf EntryEv
            AddHandler ac.Validated, AddressOf ExitEv
            AddHandler ac.ValidatedValueChanged, AddressOf ChangeEv
        Catch e As Exception

        End Try

    End Sub

    Public Shared Sub Clear()
        Dim i As Integer
        For i = 0 To ContactControls.Count - 1
            ContactControls.Item(i) = Nothing
        Next
        For i = 0 To CompanyControls.Count - 1
            CompanyControls.Item(i) = Nothing
        Next
        For i = 0 To GroupControls.Count - 1
            GroupControls.Item(i) = Nothing
        Next
        ' Empties all three indexes whatever view is showing. Lookups then return Nothing until
        ' the next Scan.
        ContactControls.Clear()
        CompanyControls.Clear()
        GroupControls.Clear()
    End Sub

    ''' <summary>
    ''' ExitEv, ChangeEv and EntryEv only forward the wrapper to the matching shared event.
    ''' </summary>
    Friend Shared Sub ExitEv(ByVal ac As ACTFieldControl)
        RaiseEvent ExitEvent(ac)
    End Sub
    Friend Shared Sub ChangeEv(ByVal ac As ACTFieldControl)
        RaiseEvent ChangeEvent(ac)
    End Sub
    Friend Shared Sub EntryEv(ByVal ac As ACTFieldControl)
        RaiseEvent EntryEvent(ac)
    End Sub
End Class


''' <summary>
''' Lets callers find an indexed control by table and column without knowing which layout index
''' holds it.
''' </summary>
Public Class LayoutFieldManager
    ''' <summary>
    ''' Looks in the index of the table the descriptor names. A Nothing descriptor
    ''' returns Nothing.
    ''' </summary>
    Public Shared Function GetControl(ByVal f As DBFieldDescriptor)
        If f IsNot Nothing Then
            Return GetControl(f.TableName, f.ColumnName)
        Else
        End If

    End Function
    ''' <summary>
    ''' Only "TBL_CONTACT", "TBL_COMPANY" and "TBL_GROUP" are mapped to an index. Any other table
    ''' name reaches End Function with no Return, so the Object result is Nothing. Example:
    ''' ("TBL_COMPANY", "Col1") looks up "TBL_COMPANY.Col1" in CompanyControls.
    ''' </summary>
    Public Shared Function GetControl(ByVal TableName As String, ByVal ColumnName As String)
        Select Case TableName
            Case "TBL_CONTACT"
                Return clsMon.GetControl(clsMon.LayoutType.Contact, TableName & "." & ColumnName)
            Case "TBL_COMPANY"
                Return clsMon.GetControl(clsMon.LayoutType.Company, TableName & "." & ColumnName)
            Case "TBL_GROUP"
                Return clsMon.GetControl(clsMon.LayoutType.Group, TableName & "." & ColumnName)
            Case Else
        End Select

    End Function
End Class
