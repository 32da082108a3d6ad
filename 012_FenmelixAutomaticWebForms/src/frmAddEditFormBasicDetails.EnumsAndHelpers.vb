' Holds the field-picking helpers for a form editor: enums for edit kinds and tab positions, setup
' of a source/target field selector, a check that required fields were chosen, reading of grid
' rows, and free-text entry in grid combo cells. For a given table name, the setup puts that
' table's required fields into the target list, records their names in lstCurFieldNames, and
' copies the other items of cboHiddenFields into the source list.
' CheckOtherTablesFieldRequirements later confirms that those same fields are still in the target.
' The grid handlers work as a pair: EditingControlShowing attaches the Validating handler, which
' adds typed values to a combo cell's list. Two small data classes close the file.
Imports System.Windows.Forms
Imports Fenmelix.AutomaticWebForms.AutoForms

Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

#Region "Constants"

#End Region

#Region "Enums"

    ''' <summary>
    ''' Kinds of per-field settings; Unknown is 0, so a variable of this type that was never
    ''' assigned reads as Unknown.
    ''' </summary>
    Public Enum EditType As Integer
        Unknown = 0
        DropdownSettings = 1
        DateSettings = 2
        EmailSettings = 3
        CheckboxSettings = 4
        TimeSettings = 5
        PhoneSettings = 6
        AttachmentSettings = 7
    End Enum

    ''' <summary>
    ''' Values run 0 through 4, one less than the Pn prefix in each member name.
    ''' </summary>
    Public Enum TabPageIndex As Integer
        P1_Start = 0
        P2_SubEntity = 1
        P3_Fields = 2
        P4_FieldOptions = 3
        P5_TextOptions = 4
    End Enum

#End Region

#Region "Initialization Functions"
    ''' <summary>
    ''' Fills the field selector for a new custom form. For ACTIVITY, HISTORY and NOTE, the required
    ''' fields go straight into the target and their names into lstCurFieldNames, so the loop that
    ''' follows can skip them when copying cboHiddenFields to the source. Any other table falls back
    ''' to copying everything.
    ''' </summary>
    Private Sub InitializeNewCustomFormPickFieldScreen(ByVal tableName As String)

        'Handle scenarios where subentity has showed empty fields to choose
        Select Case tableName
            ' In the hidden list, the activity fields are plain strings, so this filter compares
            ' strings rather than descriptor names.
            Case ACTIVITY
                Me.sltFields.AddToTarget(ACTIVITY_DATE)
                Me.sltFields.AddToTarget(ACTIVITY_TIME)

                lstCurFieldNames.Add(ACTIVITY_DATE)
                lstCurFieldNames.Add(ACTIVITY_TIME)

                For j As Int32 = 0 To cboHiddenFields.Items.Count - 1
                    ' An item passes unless it is a String equal to one of the two activity
                    ' constants; descriptors and other strings all reach the source.
                    If Not (TypeOf cboHiddenFields.Items(j) Is String AndAlso (cboHiddenFields.Items(j) = ACTIVITY_DATE _
                       OrElse cboHiddenFields.Items(j) = ACTIVITY_TIME)) Then
                        Me.sltFields.AddToSource(cboHiddenFields.Items(j))
                    End If
                Next

            Case HISTORY

                Dim fdRegarding As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                Dim fdHistoryType As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

                ' A failed lookup is swallowed and leaves fdRegarding as Nothing. The field is
                ' then neither added to the target nor listed, so it stays eligible for the source
                ' list below.
                Try
                    fdRegarding = ACTAPPL.ActFramework.Histories.GetFieldDescriptor("Regarding")
                Catch ex As Exception
                End Try

                If fdRegarding IsNot Nothing Then
                    lstCurFieldNames.Add("Regarding")
                    Me.sltFields.AddToTarget(fdRegarding)
                End If

                Try
                    fdHistoryType = ACTAPPL.ActFramework.Histories.GetFieldDescriptor("HistoryType")
                Catch ex As Exception
                End Try

                If fdHistoryType IsNot Nothing Then
                    lstCurFieldNames.Add("HistoryType")
                    Me.sltFields.AddToTarget(fdHistoryType)
                End If

                For j As Int32 = 0 To cboHiddenFields.Items.Count - 1
                    ' Items that are not descriptors always go to the source; descriptors go only
                    ' when their Name was not recorded above. Example: if Regarding was found and
                    ' HistoryType was not, Regarding stays out of the source while HistoryType
                    ' remains pickable there.
                    If Not (TypeOf cboHiddenFields.Items(j) Is Act.Framework.ComponentModel.DBFieldDescriptor) OrElse (TypeOf cboHiddenFields.Items(j) Is Act.Framework.ComponentModel.DBFieldDescriptor AndAlso Not lstCurFieldNames.Contains(CType(cboHiddenFields.Items(j), Act.Framework.ComponentModel.DBFieldDescriptor).Name)) Then
                        Me.sltFields.AddToSource(cboHiddenFields.Items(j))
                    End If
                Next

            Case NOTE

                Dim fdNoteText As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

                Try
                    fdNoteText = ACTAPPL.ActFramework.Notes.GetFieldDescriptor("NoteText")
                Catch ex As Exception
                End Try

                If fdNoteText IsNot Nothing Then
                    lstCurFieldNames.Add("NoteText")
                    Me.sltFields.AddToTarget(fdNoteText)
                End If

                For j As Int32 = 0 To cboHiddenFields.Items.Count - 1
                    ' Uses the same filter as the HISTORY case, but reads Name through late
                    ' binding on the item.
                    If Not (TypeOf cboHiddenFields.Items(j) Is Act.Framework.ComponentModel.DBFieldDescriptor) OrElse (TypeOf cboHiddenFields.Items(j) Is Act.Framework.ComponentModel.DBFieldDescriptor AndAlso Not lstCurFieldNames.Contains(cboHiddenFields.Items(j).Name)) Then
                        Me.sltFields.AddToSource(cboHiddenFields.Items(j))
                    End If
                Next

            Case Else
                InitializeNewFormPickFieldScreen()
        End Select

    End Sub

    ''' <summary>
    ''' Default path with no required fields: every hidden item becomes a source choice, in its
    ''' original order.
    ''' </summary>
    Private Sub InitializeNewFormPickFieldScreen()

        For j As Int32 = 0 To cboHiddenFields.Items.Count - 1
            Me.sltFields.AddToSource(cboHiddenFields.Items(j))
        Next

    End Sub

#End Region

#Region "Util Functions"
    ''' <summary>
    ''' Copies the Mandatory, Label, Hidden and DefaultValue cells of one grid row into fItem,
    ''' finding columns by name so that column order does not matter. Mandatory, Label and
    ''' DefaultValue go through ToString, so those cells must not hold Nothing; Hidden receives the
    ''' raw cell value.
    ''' </summary>
    Private Sub GetGridParameters(ByVal fItem As FieldDetailsAndSchema, ByVal rowIndex As Int32)
        fItem.Mandatory = dg.Item(dg.Columns("Mandatory").Index, rowIndex).Value.ToString
        fItem.Label = dg.Item(dg.Columns("Label").Index, rowIndex).Value.ToString
        fItem.Hidden = dg.Item(dg.Columns("Hidden").Index, rowIndex).Value
        fItem.DefaultValue = dg.Item(dg.Columns("DefaultValue").Index, rowIndex).Value.ToString
    End Sub

    ''' <summary>
    ''' Shows an error message and returns False when the target list lacks a required field for the
    ''' table. Otherwise it returns True, including for any table not named in the Select. The
    ''' checks match the fields that InitializeNewCustomFormPickFieldScreen places in the target, so
    ''' they catch a user moving one of them back to the source.
    ''' </summary>
    Private Function CheckOtherTablesFieldRequirements(ByVal tableName As String) As Boolean

        Select Case tableName
            Case ACTIVITY

                Dim hasActDate As Boolean
                Dim hasActTime As Boolean

                ' Only String items count here, which matches how the activity fields were added
                ' as strings.
                For Each item In Me.sltFields.lstTarget.Items
                    If TypeOf item Is String Then
                        If item = ACTIVITY_DATE Then
                            hasActDate = True
                        ElseIf item = ACTIVITY_TIME Then
                            hasActTime = True
                        End If
                    End If
                Next

                ' Both flags must be set; for example, a target with the date but not the time
                ' fails.
                If Not hasActDate OrElse Not hasActTime Then
                    MessageBox.Show("You need to include the Activity Date & Activity Time fields!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

            Case NOTE

                Dim hasRegardingField As Boolean

                For Each item In Me.sltFields.lstTarget.Items
                    If TypeOf item Is Act.Framework.ComponentModel.DBFieldDescriptor Then
                        ' The NOTE check looks for the NoteText descriptor, and Exit For stops at
                        ' the first match because only this one field is required.
                        If CType(item, Act.Framework.ComponentModel.DBFieldDescriptor).Name = "NoteText" Then
                            hasRegardingField = True
                            Exit For
                        End If
                    End If
                Next

                If Not hasRegardingField Then
                    MessageBox.Show("You need to include the Regarding field!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

            Case HISTORY

                Dim hasRegardingField As Boolean
                Dim hasResultField As Boolean

                For Each item In Me.sltFields.lstTarget.Items
                    If TypeOf item Is Act.Framework.ComponentModel.DBFieldDescriptor Then
                        If CType(item, Act.Framework.ComponentModel.DBFieldDescriptor).Name = "Regarding" Then
                            hasRegardingField = True
                        ElseIf CType(item, Act.Framework.ComponentModel.DBFieldDescriptor).Name = "HistoryType" Then
                            hasResultField = True
                        End If
                    End If
                Next

                ' The message refers to the HistoryType descriptor as the Result field.
                If Not hasRegardingField OrElse Not hasResultField Then
                    MessageBox.Show("You need to include the Regarding & Result fields!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

        End Select

        Return True

    End Function

#End Region


#Region "DataGridView Events"

    ''' <summary>
    ''' Switches combo editors to DropDown style so the user can type a value that is not in the
    ''' list. The grid reuses its editing control, so removing the handler before adding it keeps
    ''' exactly one Validating subscription instead of adding one more per edit.
    ''' </summary>
    Private Sub dg_EditingControlShowing(sender As Object, _
           e As DataGridViewEditingControlShowingEventArgs) _
           Handles dg.EditingControlShowing
        ' If this is a combo editing control then 
        ' set the dropdown style.
        If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then
            Dim cb As DataGridViewComboBoxEditingControl = _
                DirectCast(e.Control, DataGridViewComboBoxEditingControl)
            cb.DropDownStyle = ComboBoxStyle.DropDown

            RemoveHandler cb.Validating, _
                New System.ComponentModel.CancelEventHandler(AddressOf cboDefaultValue_Validating)
            AddHandler cb.Validating, _
                New System.ComponentModel.CancelEventHandler(AddressOf cboDefaultValue_Validating)

        End If

    End Sub

    ''' <summary>
    ''' Runs when a combo editor is validated. It expects the current cell to be a
    ''' DataGridViewComboBoxCell, which holds because only combo editing controls receive this
    ''' handler.
    ''' </summary>
    Private Sub cboDefaultValue_Validating(ByVal sender As Object, _
        ByVal e As System.ComponentModel.CancelEventArgs)

        Dim cb As DataGridViewComboBoxEditingControl = _
               DirectCast(sender, DataGridViewComboBoxEditingControl)
        Dim cell As DataGridViewComboBoxCell = _
                 DirectCast(Me.dg.CurrentCell, DataGridViewComboBoxCell)

        ' Search the the cell's Items collection for the value 
        ' entered by the user. If the value is not found, AddNewValue 
        ' will be set to true. 
        Dim AddNewValue As Boolean = _
            cb.Items.IndexOf(cb.Text) = -1

        ' If the value is found, store it in newValue. If it is not 
        ' found, add it to the Items collection add store it in newValue. 

        Dim newValue As String = cb.Text
        ' Example: with a list of Yes and No and the typed text Maybe, IndexOf returns -1, so
        ' Maybe is appended to both the editor's Items and the cell's Items and is then selected
        ' at index 2.
        If AddNewValue Then

            Dim i As Integer = cb.Items.Add(cb.Text)
            ' The cell's own Items must contain the text before Value is set, because the grid
            ' raises a DataError when a combo cell's value is not in its list.
            cell.Items.Add(cb.Text)
            cell.Value = cb.Text
            Me.dg.CurrentCell.Value = cb.Text

            ' Find the newly added value in the Items collection 
            ' of the DataGridViewComboBoxCell and set it as the 
            ' Value property.
            For j As Integer = 0 To cb.Items.Count - 1
                If cb.Items(j) = newValue Then
                    cb.SelectedIndex = j
                    Exit For
                End If
            Next
        End If
    End Sub

#End Region

End Class

''' <summary>
''' Plain holder for one field's label, flags, default value and names, with no behaviour of its
''' own.
''' </summary>
Public Class FieldShortDetails
    Public Property Label As String
    Public Property Mandatory As Boolean
    Public Property Hidden As Boolean
    Public Property DefaultValue As String
    Public Property FieldName As String
    Public Property FieldDisplayName As String
End Class

''' <summary>
''' CredentialList is created with each instance, so it starts empty rather than Nothing;
''' UseCredentialFrom is a free string.
''' </summary>
Public Class TemporaryCredentials
    Public Property UseCredentialFrom As String
    Public Property CredentialList As New List(Of Fenmelix.AutomaticWebForms.AutoForms.Credential)
End Class
