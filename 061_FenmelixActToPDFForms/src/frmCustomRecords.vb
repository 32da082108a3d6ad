' A dialog shows the custom sub-records of one custom table that belong to the merge's contact,
' and lets the user pick one or more of them. Up to four field columns can be configured. Column
' fields, column widths and window size are read from application settings when the dialog opens
' and written back when it closes. On OK, each selected record's field values go into the merge's
' dictionary for the custom merge fields whose RowNumber matches that record's position. The
' caller then reads ReturnedCustomRecordList and checks for DialogResult.Yes.
Imports System.IO
Imports Act.Framework.CustomEntities
Imports Act.Framework.ComponentModel
Imports Act.Framework.MutableEntities
Public Class frmCustomRecords
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' btnOK_Click fills this list with the chosen records, in the order of lvw.SelectedItems, and
    ''' the caller reads it once the dialog returns Yes.
    ''' </summary>
    Friend ReturnedCustomRecordList As List(Of CustomSubEntity) = New List(Of CustomSubEntity)
    Dim _ct As ACTExpo.CustomTable
    Dim _merge As Merge
    Dim _sourceType As ACTExpo.ACTFunctions.TableType
    ''' <summary>
    ''' Holds at most four descriptors, because four settings are read or four defaults are taken.
    ''' Entry i feeds list view column i + 1, since column 0 holds the row index.
    ''' </summary>
    Dim fieldsToBeDisplayed As List(Of CustomEntityFieldDescriptor) = New List(Of CustomEntityFieldDescriptor)
    ''' <summary>
    ''' The records loaded by RefreshList. Each list item's text in column 0 is an index into this
    ''' list.
    ''' </summary>
    Dim aList As CustomEntityList(Of CustomSubEntity)

    Public Sub New(ByVal customTable As ACTExpo.CustomTable, ByVal sourceType As ACTExpo.ACTFunctions.TableType, ByRef merge As Merge)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ct = customTable
        _sourceType = sourceType
        _merge = merge
        ' Restores the window size that frmCustomRecords_FormClosed saved.
        Width = CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CUSTOMRECORD_WINDOW_WITH))
        Height = CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CUSTOMRECORD_WINDOW_HEIGHT))
    End Sub

    Private Sub frmCustomRecords_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadColumnTitles()
        For i As Integer = 0 To 3
            ' A stored width of zero counts as no saved value, so the column keeps its designer
            ' width.
            If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CUSTOMRECORD_COLUMN(i)) <> 0 Then
                lvw.Columns(i).Width = CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CUSTOMRECORD_COLUMN(i)))
            End If
        Next

    End Sub

    Private Sub LoadColumnTitles()

        ' Cleared first because mnuChangeColumns_Click calls this method again, and the old fields
        ' would otherwise be appended to the new ones.
        Me.fieldsToBeDisplayed.Clear()
        LoadColumnTitle(AppSettings.CUSTOMRECORD_COLUMN1)
        LoadColumnTitle(AppSettings.CUSTOMRECORD_COLUMN2)
        LoadColumnTitle(AppSettings.CUSTOMRECORD_COLUMN3)
        LoadColumnTitle(AppSettings.CUSTOMRECORD_COLUMN4)

        '1rst time use : no custom records columns saved in config file! So loading 4 first fields
        If Me.fieldsToBeDisplayed.Count = 0 Then
            ' Falls back to the table's first four field descriptors when none of the saved names
            ' resolved to a field.
            Me.InitFieldsToBeDisplayed()
        End If

        Try

            For i As Integer = 0 To fieldsToBeDisplayed.Count - 1
                ' Column 0 is the row index, so field i titles column i + 1. Any failure in this
                ' block is swallowed, so RefreshList still runs.
                lvw.Columns(i + 1).Text = DirectCast(fieldsToBeDisplayed(i), MutableEntityFieldDescriptor).DisplayName
            Next
            If fieldsToBeDisplayed.Count < 4 Then
                ' Blanks the titles of the unused columns. For example, with two fields, columns 3
                ' and 4 get empty text.
                For i As Integer = fieldsToBeDisplayed.Count To 3
                    lvw.Columns(i + 1).Text = ""
                Next
            End If

        Catch ex As Exception

        End Try

        RefreshList()

    End Sub

    Private Sub InitFieldsToBeDisplayed()

        For i As Integer = 0 To 3
            Me.fieldsToBeDisplayed.Add(_ct.FieldDescriptors()(i))
        Next

    End Sub
    Private Sub LoadColumnTitle(ByVal setting As ACTExpo.ApplicationSettings.StringSetting)

        ' Reads only the settings file. An empty name, or a name the table does not resolve, adds
        ' nothing, so fewer columns are filled.
        Dim fieldName As String = ThisAddon.ApplicationSettings.GetSetting(setting, ACTExpo.ApplicationSettings.Location.SettingsFile)
        If fieldName <> String.Empty Then
            Dim field As CustomEntityFieldDescriptor = _ct.GetFieldDescriptor(fieldName, True)
            If field IsNot Nothing Then
                Me.fieldsToBeDisplayed.Add(field)
            End If
        End If

    End Sub

    Private Sub frmCustomRecords_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The size is saved only in the Normal state, so a maximized or minimized size is never
        ' stored as the window size.
        If Me.WindowState = FormWindowState.Normal Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.CUSTOMRECORD_WINDOW_WITH, Me.Width, ACTExpo.ApplicationSettings.Location.SettingsFile)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.CUSTOMRECORD_WINDOW_HEIGHT, Me.Height, ACTExpo.ApplicationSettings.Location.SettingsFile)
        End If

        ' Starts at 1 to skip the index column. Column iColumn is stored in setting iColumn - 1,
        ' and each save has its own Try so that one failure does not stop the rest.
        For iColumn As Integer = 1 To lvw.Columns.Count - 1
            Try
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.CUSTOMRECORD_COLUMN(iColumn - 1), lvw.Columns(iColumn).Width, ACTExpo.ApplicationSettings.Location.SettingsFile)
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Sub RefreshList()

        lvw.Items.Clear()

        ' Only the Contact source type loads records. For any other type aList stays Nothing and
        ' the list stays empty.
        Select Case _sourceType

            Case ACTExpo.ACTFunctions.TableType.Contact
                ' Looks up the custom entity descriptor by the table's name, then gets a
                ' sub-entity manager from it to fetch the records linked to the merge's contact.
                Dim entityDescriptor As CustomEntityDescriptor = ACTAPPL.ActFramework.CustomEntities.GetCustomEntityDescriptor(_ct.Name)
                Dim SubEntityManager As CustomSubEntityManager(Of CustomSubEntity) = ACTAPPL.ActFramework.CustomEntities.GetSubEntityManager(Of CustomSubEntity)(entityDescriptor)
                Me.aList = SubEntityManager.GetCustomSubEntities(_merge.Contact)

        End Select
        If Me.aList IsNot Nothing Then PopulateListview()

    End Sub

    Private Sub PopulateListview(Optional ByVal selectedIndex As Integer = 0)
        lvw.Items.Clear()
        Dim item As ListViewItem

        For i As Integer = 0 To aList.Count - 1

            ' The item text is the record's position in aList. btnOK_Click converts it back with
            ' CInt, so the mapping still holds if the list view is reordered.
            item = New ListViewItem(CStr(i))

            ' Each of the four blocks adds exactly one subitem, left blank when the field is
            ' missing or its value is Nothing. Every row therefore has five cells that line up
            ' with the columns.
            If fieldsToBeDisplayed.Count > 0 Then
                Dim data As Object = CType(fieldsToBeDisplayed(0), MutableEntityFieldDescriptor).GetValue(aList(i))
                If data IsNot Nothing Then
                    item.SubItems.Add(data.ToString())
                Else
                    item.SubItems.Add("")
                End If
            Else
                item.SubItems.Add("")
            End If
            If fieldsToBeDisplayed.Count > 1 Then
                Dim data As Object = CType(fieldsToBeDisplayed(1), MutableEntityFieldDescriptor).GetValue(aList(i))
                If data IsNot Nothing Then
                    item.SubItems.Add(data.ToString())
                Else
                    item.SubItems.Add("")
                End If
            Else
                item.SubItems.Add("")
            End If
            If fieldsToBeDisplayed.Count > 2 Then
                Dim data As Object = CType(fieldsToBeDisplayed(2), MutableEntityFieldDescriptor).GetValue(aList(i))
                If data IsNot Nothing Then
                    item.SubItems.Add(data.ToString())
                Else
                    item.SubItems.Add("")
                End If
            Else
                item.SubItems.Add("")
            End If
            If fieldsToBeDisplayed.Count > 3 Then
                Dim data As Object = CType(fieldsToBeDisplayed(3), MutableEntityFieldDescriptor).GetValue(aList(i))
                If data IsNot Nothing Then
                    item.SubItems.Add(data.ToString())
                Else
                    item.SubItems.Add("")
                End If
            Else
                item.SubItems.Add("")
            End If

            lvw.Items.Add(item)

        Next
        lvw.Focus()
        ' selectedIndex defaults to 0, so the first row is preselected and scrolled into view.
        If lvw.Items.Count > 0 Then
            lvw.Items(selectedIndex).Selected = True
            lvw.Items(selectedIndex).EnsureVisible()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If lvw.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a record in the list!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        For index As Integer = 0 To lvw.SelectedItems.Count - 1
            ' A record's position in this list later selects which RowNumber of merge fields it
            ' fills.
            ReturnedCustomRecordList.Add(aList(CInt(lvw.SelectedItems(index).Text)))

        Next
        WriteData(ReturnedCustomRecordList)

        ' The result is Yes rather than OK, so callers must test for Yes.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub WriteData(ByVal lst As List(Of CustomSubEntity))

        'Put Data as main Custom Record for naming convetntion in path for declined file ... etc...
        If lst.Count > 0 Then
            ' The first selected record becomes the record used for the naming convention.
            Plugin.CustomRecordToBeUsedForNamingConvention = lst(0)
        End If

        For i As Integer = 0 To lst.Count - 1

            Dim CR As CustomSubEntity = lst(i)

            Dim maxindex As Integer = _merge.pdf.CustomMergeFields.Count
            ' Records are processed only when the PDF has custom merge fields.
            If maxindex > 0 Then SaveCustomRecordDataToDictionaryPlaceholdersValues(i, CR, _merge)


        Next

    End Sub

    Private Sub SaveCustomRecordDataToDictionaryPlaceholdersValues(ByVal index As Integer, ByVal entity As CustomSubEntity, ByVal merge As Merge)
        For Each MF As MergeField In merge.pdf.CustomMergeFields
            ' The record at position index fills only the merge fields with RowNumber index + 1.
            ' For example, the second selected record (index 1) fills the fields of row 2.
            If MF.RowNumber = index + 1 Then
                ' An existing entry is kept, so a value already in the dictionary for this field
                ' is never overwritten.
                If Not merge.dictionaryMergeField_Data.ContainsKey(MF) Then
                    Try
                        If MF.GetActField IsNot Nothing Then
                            'we add the data to the dictionay object.
                            'that will be used to replace the placeholders when writing the merged document
                            Dim val As Object = Nothing
                            If TypeOf MF.GetActField Is DBFieldDescriptor Then

                                Select Case (CType(MF.GetActField, DBFieldDescriptor)).ACTFieldType

                                    ' For this field type, when FORCE_CURRENCY is set, a
                                    ' non-Nothing value is formatted with "N2": two decimals with
                                    ' group separators. For example, 1234.5 becomes "1,234.50"
                                    ' under an en-US culture.
                                    Case CType(8, Act.Framework.Database.FieldDataType)
                                        val = MF.GetActField.GetValue(entity)
                                        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.FORCE_CURRENCY) Then
                                            If Not val Is Nothing Then
                                                val = Format(val, "N2")
                                            End If
                                        End If

                                    Case Else
                                        val = MF.GetActField.GetValue(entity)

                                End Select

                            Else

                                val = MF.GetActField.GetValue(entity)

                            End If
                            If Not val Is Nothing Then
                                If TypeOf val Is Byte() Then
                                    Using ms As MemoryStream = New MemoryStream(val, False)
                                        Using issue As Bitmap = Bitmap.FromStream(ms)
                                            Dim fileName As String = ACTExpo.Windows.Windows.GetTempFileName(".bmp")
                                            issue.Save(fileName)
                                            merge.dictionaryMergeField_Data.Add(MF, "file://" + fileName)
                                        End Using
                                    End Using
                                Else
                                    merge.dictionaryMergeField_Data.Add(MF, val)
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If
        Next
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Reloads the column titles only when the chooser returns OK. That reload also refreshes the
    ''' records through RefreshList.
    ''' </summary>
    Private Sub mnuChangeColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeColumns.Click

        Using frm As New frmCustomFieldTitles(Me._ct)

            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.LoadColumnTitles()
            End If
        End Using

    End Sub

End Class
