' Writes a scheme's data set into the current record. The two-argument TreatScheme finds the data
' sets whose reference value matches a given value, ignoring case and treating a leading or
' trailing '*' as a wildcard. It asks the user to choose when several match and passes the result
' to the three-argument overload. That overload writes each associated value into its target
' field, or a picture field from a jpg named after the reference value. It then optionally saves
' and refreshes the record before and after the writes.
Imports Fenmelix.ACTExpo
Imports System.Windows.Forms
Imports Act.Framework
Imports Act.Framework.ComponentModel

Module modTreatScheme

    ''' <summary>
    ''' Pairs target field i with associated value i, both split on Plugin.SEPARATOR. The
    ''' reference field is written only when ValueToWriteToReferenceField is not Nothing. With
    ''' no associated values or no target fields, no target field is written and the save and
    ''' refresh options are skipped. A target field without an associated value is left as it is.
    ''' </summary>
    Public Sub TreatScheme(ByVal Scheme As clsScheme, ByVal ds As clsDataSet, ByVal ValueToWriteToReferenceField As String)
        Dim i As Integer
        Dim AssociatedValues() As String = Nothing

        ' This flag is passed to every CurrentRecordManager write.
        Dim bFlashFields As Boolean = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.FLASH_FIELDS, Nothing)


        ' --- Track if one update
        Dim UpdateNeeded As Boolean

        Dim TargetFieldNames() As String = Nothing

        ' In VB, comparing Nothing with String.Empty counts as equal, so a Nothing list also
        ' leaves TargetFieldNames as Nothing.
        If Scheme.ConcatenatedTargetFieldNames <> String.Empty Then
            TargetFieldNames = Scheme.ConcatenatedTargetFieldNames.Split(Plugin.SEPARATOR)
        End If

        If ds.AssociatedValues <> String.Empty Then
            AssociatedValues = ds.AssociatedValues.Split(Plugin.SEPARATOR)
        End If

        ' --- Prepare target fields with the associated values
        Dim fldDesc As DBFieldDescriptor = Nothing

        ' --- Track current record
        Dim currentRecord = ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL)


        ' --- Updating reference field
        If Not ValueToWriteToReferenceField Is Nothing Then
            If (Not Scheme.ReferenceField Is Nothing) Then
                ' The reference field is written through CurrentRecordManager, not through a field
                ' descriptor, and does not mark UpdateNeeded.
                CurrentRecordManager.Values.SetFieldValue(Scheme.ReferenceField, ValueToWriteToReferenceField, bFlashFields, False, Plugin.Log)
            End If
        End If

        ' --- Updating other target fields
        If Not AssociatedValues Is Nothing AndAlso Not TargetFieldNames Is Nothing Then
            ' The before-update save and refresh happen only when there are both values and
            ' targets to write. A failed refresh is ignored.
            If Scheme.SaveRecordBeforeUpdate Then ACTFunctions.SaveCurrentRecord(Plugin.ACTAPPL)
            If Scheme.RefreshViewBeforeUpdate Then
                Try
                    Plugin.ACTAPPL.CurrentView.RefreshView()
                Catch ex As Exception
                End Try
            End If

            ' The loop runs over the target names, not the values. Picture fields are handled even
            ' when no associated value exists at index i.
            For i = 0 To TargetFieldNames.GetUpperBound(0)
                fldDesc = Nothing
                Try
                    ' When a lookup fails, the user sees a message, fldDesc stays Nothing, that
                    ' field is skipped and the loop continues.
                    fldDesc = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(TargetFieldNames(i), True)
                Catch ex As Exception
                    MessageBox.Show("Unable to get field descriptor '" & TargetFieldNames(i) & "'.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try


                If Not fldDesc Is Nothing Then
                    ' ------------------------------------------------------------------------
                    ' ------------------------------------------------------------------------
                    ' - PICTURE FIELD MANAGEMENT START
                    ' ------------------------------------------------------------------------
                    ' ------------------------------------------------------------------------
                    If fldDesc.ACTFieldType = Act.Framework.Database.FieldDataType.Picture Then
                        Try
                            Plugin.Log.Write("reference value:" & ds.ReferenceValue.ToString)
                            Dim curDatapath As IO.FileInfo
                            Dim curDirectory As String
                            Dim PictureFile As IO.FileInfo
                            curDatapath = New IO.FileInfo(Plugin.DataPathToBeUsed)
                            curDirectory = curDatapath.DirectoryName
                            PictureFile = New IO.FileInfo(curDirectory & "\" & ds.ReferenceValue & ".jpg")
                            If PictureFile.Exists() Then
                                Plugin.Log.Write("picture file found")
                                ' Read from a copy of its bytes, so the file stays unlocked; the record keeps the image.
                                Dim pict As System.Drawing.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(PictureFile.FullName)))
                                fldDesc.SetValue(ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL), pict)
                                UpdateNeeded = True
                            Else
                                Plugin.Log.Write("picture file not found")
                                Plugin.Log.Write("Location:" & Plugin.ThisAddon.DataFolder)
                                fldDesc.SetValue(ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL), Nothing)
                                UpdateNeeded = True
                            End If
                        Catch ex As Exception
                            Plugin.Log.Write("Error retrieving picture for value: " & ds.ReferenceValue)
                        End Try
                    ElseIf i <= AssociatedValues.GetUpperBound(0) Then
                        ' ------------------------------------------------------------------------
                        ' ------------------------------------------------------------------------
                        ' - PICTURE FIELD MANAGEMENT END
                        ' ------------------------------------------------------------------------
                        ' ------------------------------------------------------------------------
                        If Scheme.CurrentRecordOff Then
                            Dim cur As Object = ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL)
                            fldDesc.SetValue(cur, AssociatedValues(i))
                            UpdateNeeded = True
                        Else
                            Try
                                CurrentRecordManager.Values.SetFieldValue(fldDesc, AssociatedValues(i), bFlashFields, False, Plugin.Log)
                            Catch ex2 As Exception
                                Plugin.Log.Write(ex2.Message)
                            End Try
                        End If
                    End If
                End If

            Next


            ' Update runs once, after all fields are set, and only if some SetValue call ran.
            If UpdateNeeded Then
                ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL).Update()
            End If

            ' The after-update save and refresh follow the Update, so the view shows the written
            ' values. Refresh errors are ignored.
            If Scheme.SaveRecordAfterUpdate Then ACTFunctions.SaveCurrentRecord(Plugin.ACTAPPL)
            If Scheme.RefreshViewAfterUpdate Then
                Try
                    Plugin.ACTAPPL.CurrentView.RefreshView()
                Catch ex As Exception
                End Try
            End If
        End If


    End Sub

    ''' <summary>
    ''' Matching ignores case. Only a '*' at the end or the start acts as a wildcard, and the end is
    ''' checked first. A reference value of just '*' matches every value, and one with '*' only in
    ''' the middle matches none.
    ''' </summary>
    Public Sub TreatScheme(ByVal Scheme As clsScheme, ByVal ReferenceFieldValue As String)
        Dim i As Integer
        Dim possibleDS() As clsDataSet = Nothing, ds As clsDataSet

        If Not Scheme.DataSets Is Nothing Then
            For i = 0 To Scheme.DataSets.GetUpperBound(0)
                ds = Scheme.DataSets(i)

                ' --- if '*' is in the string
                If ds.ReferenceValue.ToLower.Contains("*") Then

                    ' --- '*' ends the string
                    If ds.ReferenceValue.ToLower.EndsWith("*") Then
                        ' A trailing wildcard compares prefixes: 'ac*' matches 'ACME' because the
                        ' prefix 'ac' and the value are both lowercased.
                        If ReferenceFieldValue.ToLower.StartsWith(ds.ReferenceValue.ToLower.Substring(0, ds.ReferenceValue.Length - 1)) Then
                            AddDS(possibleDS, ds)
                        End If
                        ' --- '*' starts the string
                    ElseIf ds.ReferenceValue.ToLower.StartsWith("*") Then
                        ' A leading wildcard compares suffixes: '*corp' matches 'BigCorp'.
                        If ReferenceFieldValue.ToLower.EndsWith(ds.ReferenceValue.ToLower.Substring(1)) Then
                            AddDS(possibleDS, ds)
                        End If
                    End If
                    ' --- no '*' found
                Else
                    If ds.ReferenceValue.ToLower = ReferenceFieldValue.ToLower Then
                        AddDS(possibleDS, ds)
                    End If
                End If
            Next
        End If

        ' When no data set matches, the record is left untouched.
        If possibleDS Is Nothing Then Exit Sub
        If possibleDS.GetUpperBound(0) = 0 Then
            ds = possibleDS(0)
        Else
            ' With several matches, ReturnedValue is used as an index into possibleDS, which keeps
            ' the order of Scheme.DataSets. Cancelling the dialog writes nothing.
            Dim f As frmMultipleChoice = New frmMultipleChoice(ReferenceFieldValue, possibleDS)
            If f.ShowDialog = DialogResult.OK Then
                ds = possibleDS(f.ReturnedValue)
            Else
                Return
            End If
        End If

        ' --- Target Treatment
        TreatScheme(Scheme, ds, Nothing)
    End Sub

    ''' <summary>
    ''' possibleDS is ByRef, so the caller's variable receives the array that is created or grown by
    ''' one slot here.
    ''' </summary>
    Private Sub AddDS(ByRef possibleDS() As clsDataSet, ByVal ds As clsDataSet)
        If possibleDS Is Nothing Then
            ReDim possibleDS(0)
            possibleDS(0) = ds
        Else
            ReDim Preserve possibleDS(possibleDS.GetUpperBound(0) + 1)
            possibleDS(possibleDS.GetUpperBound(0)) = ds
        End If
    End Sub

End Module
