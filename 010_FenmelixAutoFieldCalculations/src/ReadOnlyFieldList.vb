' Keeps the fields that should be read-only in one flat list and also split by table type, and
' applies them on each record view load. On a layout, each listed field's control is disabled. On
' a list view, the grid's StartEdit is hooked and edits to listed columns are cancelled. Only the
' Add and AddRange overloads that take a table type fill the per-table lists that are actually
' enforced.
Imports Act.Framework.ComponentModel
Imports Act.UI

Public Class ReadOnlyFieldList
    Inherits List(Of DBFieldDescriptor)
    Private _actAppl As ActApplication
    ''' <summary>
    ''' Indexed by the numeric TableType value. Slots 0 to 4 exist, but only 1 to 4 receive a list.
    ''' </summary>
    Private ListByTable(4) As List(Of DBFieldDescriptor)

    Public Sub New(ByVal ACTAPPL As ActApplication)
        MyBase.New
        _actAppl = ACTAPPL
        AddHandler _actAppl.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        For i As Integer = 1 To 4
            ListByTable(i) = New List(Of DBFieldDescriptor)
        Next
    End Sub
    <Obsolete("Use Add with table type parameter only")>
    Public Overloads Sub Add(ByVal fd As DBFieldDescriptor)
        MyBase.Add(fd)
    End Sub
    <Obsolete("Use Add with table type parameter only")>
    Public Overloads Sub AddRange(ByVal collection As System.Collections.Generic.IEnumerable(Of DBFieldDescriptor))
        MyBase.AddRange(collection)
    End Sub

    ''' <summary>
    ''' Me.Add resolves to the one-argument overload, so the field ends up in both the flat list and
    ''' the list for its table.
    ''' </summary>
    Public Overloads Sub Add(ByVal fd As DBFieldDescriptor, ByVal tt As ACTExpo.ACTFunctions.TableType)
        Me.Add(fd)
        ListByTable(tt).Add(fd)
    End Sub

    Public Overloads Sub AddRange(ByVal collection As IEnumerable(Of DBFieldDescriptor), ByVal tt As ACTExpo.ACTFunctions.TableType)
        Me.AddRange(collection)
        ListByTable(tt).AddRange(collection)
    End Sub


    Private Sub ACTAPP_ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)
        Dim ct As ACTExpo.ACTFunctions.ViewType = ACTExpo.ACTFunctions.GetCurrentViewType(_actAppl)
        ' Only views whose ViewType value lies between AccLayout and ProjLayout, inclusive, are
        ' handled.
        If ct >= ACTExpo.ACTFunctions.ViewType.AccLayout AndAlso ct <= ACTExpo.ACTFunctions.ViewType.ProjLayout Then
            Dim tt As ACTExpo.ACTFunctions.TableType = ACTExpo.ACTFunctions.GetTableFromView(_actAppl)
            Dim vt As ACTExpo.ACTFunctions.GenericViewType = ACTExpo.ACTFunctions.GetViewGenericType(_actAppl)
            ' DisableFields takes the generic type first, so vt is passed as its first argument
            ' and ct as its second.
            DisableFields(vt, ct, tt)
        End If
    End Sub

    Private Sub DisableFields(ByVal gvt As ACTExpo.ACTFunctions.GenericViewType, ByVal vt As ACTExpo.ACTFunctions.ViewType, ByVal tt As ACTExpo.ACTFunctions.TableType)
        ' A table with no read-only fields is skipped entirely, so no grid hook is added for it.
        If ListByTable(tt).Count > 0 Then
            If gvt = ACTExpo.ACTFunctions.GenericViewType.Layout Then
                DisableFieldsInLayout(vt, tt)
            ElseIf gvt = ACTExpo.ACTFunctions.GenericViewType.Listview Then
                DisableFieldsInListview()
            End If
        End If
    End Sub

    Private Sub DisableFieldsInLayout(ByVal vt As ACTExpo.ACTFunctions.ViewType, ByVal tt As ACTExpo.ACTFunctions.TableType)
        For Each fd As DBFieldDescriptor In ListByTable(tt)
            '-- disable the field's control, if it exists
            Dim ctl As ACTFieldControl = LayoutFieldManager.GetControl(vt, fd)
            If ctl IsNot Nothing Then
                ctl.Control.Enabled = False
            End If
        Next
    End Sub

    Private Sub DisableFieldsInListview()
        Dim lvGrid As Act.Shared.Windows.Forms.ActFlexGrid = ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", Plugin.ACTAPPL)
        If lvGrid IsNot Nothing Then
            If lvGrid.DataSource IsNot Nothing Then
                ' Removing before adding keeps one StartEdit handler however often the list view
                ' loads.
                RemoveHandler lvGrid.StartEdit, AddressOf listviewGrid_startedit
                AddHandler lvGrid.StartEdit, AddressOf listviewGrid_startedit
            End If
        End If
    End Sub

    Private Sub listviewGrid_startedit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        Dim tt As ACTExpo.ACTFunctions.TableType = ACTExpo.ACTFunctions.GetTableFromView(_actAppl)

        Dim grid As Act.Shared.Windows.Forms.ActFlexGrid = CType(sender, Act.Shared.Windows.Forms.ActFlexGrid)
        Dim field As DBFieldDescriptor = Nothing
        Try
            ' Grid columns are one ahead of the field descriptors, so column 3 maps to
            ' FieldDescriptors(2). Any failure here leaves field as Nothing, and the edit is then
            ' allowed.
            field = grid.DataSource.FieldDescriptors(e.Col - 1)
        Catch ex As Exception
        End Try

        If field IsNot Nothing Then
            For Each fd As DBFieldDescriptor In ListByTable(tt)
                ' Fields are matched by name, and setting Cancel stops the cell from entering edit
                ' mode.
                If fd.Name = field.Name Then
                    e.Cancel = True
                    Exit For
                End If
            Next
        End If
    End Sub


End Class
