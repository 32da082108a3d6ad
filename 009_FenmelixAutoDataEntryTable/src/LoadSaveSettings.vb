' Loads and saves the scheme settings as XML-serialized clsSchemes. LoadSettings reads a temporary
' copy of the file when one can be made, and returns a new empty clsSchemes when the file is
' missing or cannot be read or deserialized, so it never returns Nothing. Both SaveSettings
' overloads first replace one table's scheme array inside Plugin.curSchemes and then hand off to
' Serialize. Serialize writes all of Plugin.curSchemes to the given path, so every table is saved,
' not only the one that changed.
Imports System.Xml.Serialization
Imports System.IO
Imports Fenmelix.ACTExpo

Module LoadSaveSettings

    Dim sWinTmpDir As String = Path.GetTempPath

    Public CurrentSchemes As clsSchemes

    ''' <summary>
    ''' Any error while opening, reading or cleaning up is swallowed; the only sign of failure is
    ''' the default object built at the end.
    ''' </summary>
    Public Function LoadSettings(ByVal FileName As String) As clsSchemes

        Dim x As New XmlSerializer(GetType(clsSchemes))

        Dim curScheme As clsSchemes = Nothing
        Dim TR As StreamReader = Nothing

        Dim bTemp As Boolean

        If File.Exists(FileName) Then

            ' --- Copy file to temporary file
            Dim Tmpfile As String = Windows.Windows.CopyFileToTempFile(FileName)
            ' When no copy is made, the original path is read directly and bTemp stays False, so
            ' the user's file is never deleted below.
            If Not Tmpfile Is Nothing Then
                FileName = Tmpfile
                bTemp = True
            End If

            ' --- Open file of temp file and deserialize
            Try
                TR = New StreamReader(FileName)
            Catch ex As Exception
            End Try

            Try
                ' If opening the reader failed or the XML does not match clsSchemes, curScheme
                ' stays Nothing and falls through to the default below.
                curScheme = CType(x.Deserialize(TR), clsSchemes)
            Catch ex As Exception
            End Try

            ' --- Release file and eventually remove temp file.
            Try
                ' The reader is closed before the delete because the temporary file stays open
                ' until Close, and deleting an open file fails.
                TR.Close()
                If bTemp Then
                    File.Delete(FileName)
                End If
            Catch ex As Exception
            End Try
        End If

        ' --- By default, create new settings
        If curScheme Is Nothing Then
            ' A missing, unreadable or malformed file all end here with an empty scheme set.
            curScheme = New clsSchemes
        End If

        Return curScheme
    End Function

    ''' <summary>
    ''' Rebuilds the table's array at the same length and replaces every entry whose reference field
    ''' display name equals the modified scheme's. For example, with names City, Zip and City and a
    ''' modified City scheme, positions 0 and 2 are replaced and Zip is kept. If no name matches,
    ''' the scheme is not added. When Plugin.curSchemes is Nothing, nothing is replaced but the file
    ''' is still written.
    ''' </summary>
    Public Sub SaveSettings(ByVal ModifiedScheme As clsScheme, ByVal Table As ACTFunctions.TableType, ByVal File As String)
        ' --- create a new array containing the scheme list for the specified table (if not null)
        Dim curSchemes() As clsScheme = Nothing
        If Not Plugin.curSchemes Is Nothing Then
            Select Case Table
                Case ACTFunctions.TableType.CONTACTS
                    ' ReDim to the old upper bound keeps the element count, so the order and size
                    ' of the list never change here.
                    ReDim curSchemes(Plugin.curSchemes.ContactSchemes.GetUpperBound(0))
                    For i As Integer = 0 To Plugin.curSchemes.ContactSchemes.GetUpperBound(0)
                        Dim oldScheme As clsScheme = Plugin.curSchemes.ContactSchemes(i)
                        If oldScheme.ReferenceField.DisplayName <> ModifiedScheme.ReferenceField.DisplayName Then
                            curSchemes(i) = oldScheme
                        Else
                            curSchemes(i) = ModifiedScheme
                        End If
                    Next
                    Plugin.curSchemes.ContactSchemes = curSchemes
                Case ACTFunctions.TableType.COMPANIES
                    ReDim curSchemes(Plugin.curSchemes.CompanySchemes.GetUpperBound(0))
                    For i As Integer = 0 To Plugin.curSchemes.CompanySchemes.GetUpperBound(0)
                        Dim oldScheme As clsScheme = Plugin.curSchemes.CompanySchemes(i)
                        If oldScheme.ReferenceField.DisplayName <> ModifiedScheme.ReferenceField.DisplayName Then
                            curSchemes(i) = oldScheme
                        Else
                            curSchemes(i) = ModifiedScheme
                        End If
                    Next
                    Plugin.curSchemes.CompanySchemes = curSchemes
                Case ACTFunctions.TableType.GROUPS
                    ReDim curSchemes(Plugin.curSchemes.GroupSchemes.GetUpperBound(0))
                    For i As Integer = 0 To Plugin.curSchemes.GroupSchemes.GetUpperBound(0)
                        Dim oldScheme As clsScheme = Plugin.curSchemes.GroupSchemes(i)
                        If oldScheme.ReferenceField.DisplayName <> ModifiedScheme.ReferenceField.DisplayName Then
                            curSchemes(i) = oldScheme
                        Else
                            curSchemes(i) = ModifiedScheme
                        End If
                    Next
                    Plugin.curSchemes.GroupSchemes = curSchemes
                Case ACTFunctions.TableType.OPPORTUNITIES
                    ReDim curSchemes(Plugin.curSchemes.OpportunitySchemes.GetUpperBound(0))
                    For i As Integer = 0 To Plugin.curSchemes.OpportunitySchemes.GetUpperBound(0)
                        Dim oldScheme As clsScheme = Plugin.curSchemes.OpportunitySchemes(i)
                        If oldScheme.ReferenceField.DisplayName <> ModifiedScheme.ReferenceField.DisplayName Then
                            curSchemes(i) = oldScheme
                        Else
                            curSchemes(i) = ModifiedScheme
                        End If
                    Next
                    Plugin.curSchemes.OpportunitySchemes = curSchemes
            End Select
        End If

        ' Writes the whole Plugin.curSchemes, including the tables this call did not touch.
        Serialize(File)

    End Sub

    ''' <summary>
    ''' Builds the table's array from the list box in display order, setting each scheme's isActive
    ''' from whether its index is checked. An empty list box stores Nothing for that table.
    ''' </summary>
    Public Sub SaveSettings(ByVal Table As ACTFunctions.TableType, ByVal File As String, ByVal lst As CheckedListBox)
        ' --- create a new array containing the schemes
        Dim curSchemes() As clsScheme = Nothing
        For i As Integer = 0 To lst.Items.Count - 1
            Dim tmp As clsScheme = CType(lst.Items(i), clsScheme)
            tmp.isActive = lst.CheckedIndices.Contains(i)

            ' The array grows by one slot per item, and ReDim Preserve copies the earlier entries
            ' each time.
            If curSchemes Is Nothing Then
                ReDim curSchemes(0)
                curSchemes(0) = tmp
            Else
                ReDim Preserve curSchemes(curSchemes.GetUpperBound(0) + 1)
                curSchemes(curSchemes.GetUpperBound(0)) = tmp
            End If
        Next

        ' --- update new scheme list in corresponding array
        If Not Plugin.curSchemes Is Nothing Then
            ' If Plugin.curSchemes is Nothing, the rebuilt array is discarded, but Serialize still
            ' runs.
            Select Case Table
                Case ACTFunctions.TableType.CONTACTS
                    Plugin.curSchemes.ContactSchemes = curSchemes
                Case ACTFunctions.TableType.COMPANIES
                    Plugin.curSchemes.CompanySchemes = curSchemes
                Case ACTFunctions.TableType.GROUPS
                    Plugin.curSchemes.GroupSchemes = curSchemes
                Case ACTFunctions.TableType.OPPORTUNITIES
                    Plugin.curSchemes.OpportunitySchemes = curSchemes
            End Select
        End If

        Serialize(File)

    End Sub

    ''' <summary>
    ''' Opening, serializing and closing each have their own Try, so a failure in one step still
    ''' lets the later steps run. Open and save failures are shown to the user, while close failures
    ''' are silent.
    ''' </summary>
    Private Sub Serialize(ByVal File As String)

        Dim curXMLSerializer As New XmlSerializer(GetType(clsSchemes))

        Dim sw As StreamWriter = Nothing

        Try
            Try
                sw = New StreamWriter(File)
            Catch ex As Exception
                MessageBox.Show("Unable to open data file: " & vbCrLf & ex.Message & vbCrLf & vbCrLf & _
                 "Please verify that this path exists and is accessible to the current user or modify the location" & _
                 " of the data folder under Options>Preferences.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Try
                curXMLSerializer.Serialize(sw, Plugin.curSchemes)
            Catch ex As Exception
                MessageBox.Show("Unable to save the settings." & vbCrLf & ex.Message & vbCrLf & _
                 "The settings file might be open in another application.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            Try
                ' Flush pushes the buffered XML to disk before the writer is closed.
                sw.Flush()
                sw.Close()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        Finally
            ' The Finally block releases the file even when serialization threw. Closing an
            ' already closed StreamWriter has no effect, and the inner Try absorbs the error when
            ' the writer was never opened.
            Try
                sw.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub

End Module
