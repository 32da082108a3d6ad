' Shared helpers for turning web form results into Act records and their attachments. The enums
' report duplicate handling, add and validation outcomes. CreateAttachment downloads a form file,
' saves it under the temp folder through GetTempFilePath and SaveDownloadedFileToComputer, and
' saves a history carrying it on the given record or list. UpdateRecordWithValidationData writes
' each form value into the matching Act field and holds back the name parts so SetFullNameValue
' can compose the full name, then adds attachments and saves the record. Other helpers pick a
' record manager from the import settings, list empty mandatory fields, build duplicate-check
' field/value pairs and link two contacts. Option Strict Off is what lets calls such as Update and
' RecordManagerID be made late-bound on Object parameters.
Option Strict Off

Partial Public Class ACTRecords

#Region "Enumerations"

    Public Enum DuplicateTreatmentResult
        [NoDecision]
        [UpdatedExisting]
        [ImportAnyway]
        [NoImportEver]
    End Enum

    Public Enum AddRecordResult
        [New]
        [Update]
        [PermanentlySkippedBecauseSkipIfDuplicates]
        [TemporarilySkipped]
        [CantImport]
        [PermanentlySkippedBecauseNoDuplicateFound]
    End Enum

    ''' <summary>
    ''' UpdateRecordWithValidationData returns this type, and every path through it that reaches the
    ''' end returns Success; an exception thrown by the record's Update reaches the caller instead.
    ''' </summary>
    Public Enum ValidateRecordResult
        [Success]
        [Failed]
    End Enum

#End Region

        ''' <summary>
        ''' Downloads the file described by fa, writes it into the temp folder under its own file
        ''' name, and builds and saves a history that carries it as an attachment. Record may be a
        ''' single contact, company, group or opportunity, or a list of one of those kinds; any
        ''' other object leaves every list property unset. Returns Nothing when the download, the
        ''' file name or the save fails, and shows an error box only when the download fails.
        ''' Exceptions from GetFile go to Plugin.TreatConnectionIssues with False and are not
        ''' rethrown here.
        ''' </summary>
        Friend Shared Function CreateAttachment(ByVal Record As Object, ByVal fa As AutoForms.FileAttachment, ByVal importData As List(Of SingleRecordImportData), ByVal toHistory As Boolean) As Act.Framework.Histories.History
            Dim h As Act.Framework.Histories.History = Nothing
            Dim df As AutoForms.DownloadFile = Nothing
            Try
                ' If GetFile throws, df stays Nothing and control ends in the error message branch
                ' at the bottom.
                df = Plugin.ServiceClient.GetFile(fa)
            Catch ex As Exception
                Plugin.TreatConnectionIssues(ex, False)
            End Try

            ' FileMode.Create in SaveDownloadedFileToComputer overwrites any file of the same name
            ' already in this folder.
            Dim p As String = IO.Path.GetTempPath()

            If (df IsNot Nothing AndAlso df.Content IsNot Nothing) Then
                ' Only the last segment of the server-supplied name is kept, so a name like
                ' sub\report.pdf is saved as report.pdf in the temp folder. A name that reduces to
                ' nothing makes the method return Nothing without a message.
                Dim newName As String = GetTempFilePath(p, fa.FileName)
                If (newName IsNot Nothing AndAlso SaveDownloadedFileToComputer(df.Content, newName)) Then

                    ' Create an attachment based on the result file.
                    Dim a As Act.Framework.SupplementalFiles.Attachment = Plugin.ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(CType(2, Act.Framework.SupplementalFiles.AttachmentMate), newName, fa.Description, False)
                    ' The history is built in memory and is only stored by h.Update at the end,
                    ' after its lists, type and Regarding have been settled.
                    h = Plugin.ACTAPPL.ActFramework.Histories.CreateHistory()
                    ' Set the accessory properties of the history record.
                    h.ActivityClearedId = Guid.Empty
                    h.CreateUserID = Plugin.ACTAPPL.ActFramework.CurrentUser.ID
                    h.IsPrivate = False
                    h.StartTime = DateTime.Now
                    h.EndTime = DateTime.Now
                    Dim cl As Object = Nothing

                    ' Single records are turned into one-item lists because the history links
                    ' through its list properties. If that conversion throws, cl stays Nothing and
                    ' a Nothing list is assigned. For contacts and companies this is logged, but
                    ' the history is still saved.
                    If TypeOf Record Is Act.Framework.Contacts.Contact Then
                        Try
                            cl = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(DirectCast(Record, Act.Framework.Contacts.Contact))
                        Catch ex As Exception
                        End Try

                        If (cl Is Nothing) Then
                            Plugin.Log.Write("Unable to get current contact. CreateHistory stopped.")
                        End If
                        h.ContactList = DirectCast(cl, Act.Framework.Contacts.ContactList)

                    ElseIf TypeOf Record Is Act.Framework.Companies.Company Then
                        Try
                            cl = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(DirectCast(Record, Act.Framework.Companies.Company))
                        Catch ex As Exception
                        End Try

                        If (cl Is Nothing) Then
                            Plugin.Log.Write("Unable to get current company. CreateHistory stopped.")
                        End If
                        h.CompanyList = DirectCast(cl, Act.Framework.Companies.CompanyList)

                    ElseIf TypeOf Record Is Act.Framework.Groups.Group Then
                        Try
                            cl = Plugin.ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(DirectCast(Record, Act.Framework.Groups.Group))
                        Catch ex As Exception
                        End Try
                        h.GroupList = DirectCast(cl, Act.Framework.Groups.GroupList)

                    ElseIf TypeOf Record Is Act.Framework.Opportunities.Opportunity Then
                        Try
                            cl = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(DirectCast(Record, Act.Framework.Opportunities.Opportunity))
                        Catch ex As Exception
                        End Try
                        h.OpportunityList = DirectCast(cl, Act.Framework.Opportunities.OpportunityList)

                    ElseIf TypeOf Record Is Act.Framework.Contacts.ContactList Then
                        h.ContactList = DirectCast(Record, Act.Framework.Contacts.ContactList)

                    ElseIf TypeOf Record Is Act.Framework.Companies.CompanyList Then
                        h.CompanyList = DirectCast(Record, Act.Framework.Companies.CompanyList)

                    ElseIf TypeOf Record Is Act.Framework.Groups.GroupList Then
                        h.GroupList = DirectCast(Record, Act.Framework.Groups.GroupList)

                    ElseIf TypeOf Record Is Act.Framework.Opportunities.OpportunityList Then
                        h.OpportunityList = DirectCast(Record, Act.Framework.Opportunities.OpportunityList)
                    End If
                    ' toHistory only chooses between two system history type codes. A successful
                    ' lookup from a "History | Result" form field below replaces this choice.
                    If toHistory Then
                        h.HistoryType = New Act.Framework.Histories.HistoryType(CType(101, Act.Framework.Histories.SystemHistoryType))
                    Else
                        h.HistoryType = New Act.Framework.Histories.HistoryType(CType(-1, Act.Framework.Histories.SystemHistoryType))
                    End If
                    h.Regarding = fa.Description
                    h.Attachment = a
                    ' Get the history result if one is provided.
                    For Each importDataCol As SingleRecordImportData In importData
                        If importDataCol.FieldSchemaData.DisplayName = "History | Result" Then
                            Try
                                ' If the type name is unknown or Value is Nothing, the call or
                                ' ToString throws and the type chosen earlier is kept.
                                h.HistoryType = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryType(importDataCol.FormResultData.Value.ToString)
                            Catch ex As Exception
                            End Try

                        ElseIf importDataCol.FieldSchemaData.DisplayName = "History | Regarding" Then
                            If importDataCol.FormResultData.Value IsNot Nothing AndAlso importDataCol.FormResultData.Value.ToString <> String.Empty Then
                                h.Regarding = importDataCol.FormResultData.Value.ToString
                            End If
                        End If
                    Next
                    ' Save the history record.
                    h.Update()
                End If
            Else
                ' Reached when GetFile threw, returned Nothing, or returned no content.
                MessageBox.Show("Unable to retrieve the file corresponding to Form result " & fa.FormResultID & " from the server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return h
        End Function


#Region "File Save"

        ''' <summary>
        ''' Combines folder with the bare file name. Path.GetFileName drops any directory part of
        ''' the supplied name. Names that end up empty, ".", or "..", and names that make
        ''' GetFileName or Combine throw ArgumentException, return Nothing so the caller skips the
        ''' save.
        ''' </summary>
        Private Shared Function GetTempFilePath(ByVal folder As String, ByVal fileName As String) As String
            Try
                Dim name As String = IO.Path.GetFileName(fileName)
                If String.IsNullOrEmpty(name) OrElse name = "." OrElse name = ".." Then
                    Return Nothing
                End If
                Return IO.Path.Combine(folder, name)
            Catch ex As ArgumentException
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Writes Content to fileName, creating or truncating the file, and returns True on
        ''' success. Any exception returns False, and the file stream is closed first if it was
        ''' opened. Content of Nothing makes the MemoryStream constructor throw, so it also gives
        ''' False.
        ''' </summary>
        Friend Shared Function SaveDownloadedFileToComputer(ByVal Content As Byte(), ByVal fileName As String) As Boolean
            Dim f As IO.FileStream = Nothing
            Try
                Dim m As IO.MemoryStream = New IO.MemoryStream(Content)
                f = New IO.FileStream(fileName, IO.FileMode.Create)
                ' WriteTo copies the whole buffer into the file in one call.
                m.WriteTo(f)
                m.Close()
                f.Close()
                f = Nothing
                m = Nothing
                Return True
            Catch ex As Exception
                If f IsNot Nothing Then
                    Try
                        f.Close()
                    Catch
                    End Try
                End If
                Return False
            End Try
        End Function

#End Region


        ''' <summary>
        ''' Based on the result of the form, update the record with the correct data.
        ''' </summary>
        ''' <param name="afr">The result of an AWFV2 form.</param>
        ''' <param name="curForm">The form used for getting the result.</param>
        ''' <param name="ImportData">The import settings of the AWFV2 form.</param>
        ''' <param name="ACTRecord">A valid ACT Record. It could be a Contact, a Company, an Opportunity or a Group.</param>
        ''' <returns>ValidateRecordResult Enumeration.</returns>
        Friend Shared Function UpdateRecordWithValidationData(ByVal afr As AutoForms.FormResult, ByVal curForm As AutoForms.AutoFormV2, ByVal ImportData As AutoForms.FormImportSettingsData, ByVal ACTRecord As Object) As ValidateRecordResult
            Dim i As Integer
            Dim Prefix As String = Nothing
            Dim Suffix As String = Nothing
            Dim firstname As String = Nothing
            Dim lastname As String = Nothing
            Dim field_prefix As String = Nothing
            Dim field_suffix As String = Nothing
            Dim ent As Fenmelix.ACTExpo.ACTFunctions.TableType = afr.FieldSchema.EntityTypeID

            ' Form values and schema entries are walked in parallel by index, so afr.Data(i) must
            ' describe the same field as afr.FieldSchema.Data(i). FieldSchema.Data must also hold
            ' at least as many entries as Data. First name, last name, prefix and suffix are only
            ' collected here, and every other field is written to the record at once.
            For i = 0 To afr.Data.Count - 1
                If afr.FieldSchema.Data(i).RealName = Plugin.FIRSTNAME_REALFIELDNAME Then
                    firstname = afr.Data(i).Value
                ElseIf afr.FieldSchema.Data(i).RealName = Plugin.LASTNAME_REALFIELDNAME Then
                    lastname = afr.Data(i).Value
                ElseIf afr.FieldSchema.Data(i).RealName = Plugin.FIRSTNAME_PREFIX Then
                    Prefix = afr.Data(i).Value
                ElseIf afr.FieldSchema.Data(i).RealName = Plugin.LASTNAME_SUFFIX Then
                    Suffix = afr.Data(i).Value
                Else
                    Dim DBF As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

                    Try
                        ' A field whose descriptor lookup throws or returns Nothing is skipped
                        ' without notice.
                        DBF = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(afr.FieldSchema.Data(i).RealName, True)
                    Catch ex As Exception
                    End Try

                    If DBF IsNot Nothing Then
                        Dim val As Object = afr.Data(i).Value
                        ' The value is formatted against the target field's descriptor before it
                        ' is stored. A failing SetValue below is swallowed, so one bad field does
                        ' not stop the remaining ones.
                        FormatValue(val, DBF, Nothing)
                        ' Fields whose ACTFieldType has the numeric value 17 go through
                        ' SetPhoneFieldValue, which splits a "code~number" text. All other fields
                        ' use SetValue.
                        If DBF.ACTFieldType = CType(17, Act.Framework.Database.FieldDataType) Then
                            SetPhoneFieldValue(DBF, ACTRecord, CType(val, String))
                        Else
                            Try
                                DBF.SetValue(ACTRecord, val)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            Next

            ' Under VB string comparison a Nothing string equals String.Empty, so the full name is
            ' only rewritten when the first or last name has text. For example, last name "Smith"
            ' with suffix "Jr" and no first name yields "Smith Jr".
            If firstname <> String.Empty OrElse lastname <> String.Empty Then
                SetFullNameValue(ACTRecord, Prefix, firstname, lastname, Suffix)
            End If

            ' Add the Attachments to the record
            If afr.Attachments IsNot Nothing AndAlso afr.Attachments.Count > 0 Then
                AddAttachments(ACTRecord, afr.Attachments)
            End If


            ' This late-bound call saves every field change made above in one step. Nothing in
            ' this method catches its exceptions.
            ACTRecord.Update()
            Return ValidateRecordResult.Success
        End Function


        ''' <summary>
        ''' Splits a value of the form "code~number" and passes the code, the number and a cell flag
        ''' to PhoneManager.SetPhone together with the field name. Without "~", the whole text is
        ''' the number and the code is "1". The code "1C" becomes "1" with the cell flag True. For
        ''' example, "1C~5551234" gives code "1", number "5551234" and cell flag True. A Nothing
        ''' value throws on the first line.
        ''' </summary>
        Friend Shared Sub SetPhoneFieldValue(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal ACTRecord As Object, ByVal value As String)
            Dim NoNumber As String = value.ToString
            Dim PhoneType As String = "1"
            Dim HasCell As Boolean = False

            If value.Contains("~") Then
                Dim split As String() = value.ToString.Split("~"c)
                Try
                    PhoneType = split(0)
                Catch ex As Exception
                End Try
                ' An empty code part, as in "~5551234", first falls back to
                ' GetMyRecordCountryCode. If that throws or gives an empty or Nothing result, the
                ' code becomes "1".
                If PhoneType = String.Empty Then
                    Try
                        PhoneType = Fenmelix.ACTExpo.ACTFunctions.GetMyRecordCountryCode(Plugin.ACTAPPL)
                    Catch ex As Exception
                    End Try
                End If
                If PhoneType = String.Empty Then
                    PhoneType = "1"
                End If
                Try
                    ' split(1) exists because the value contains "~". Anything after a second "~"
                    ' is dropped, so "1~555~12" stores "555".
                    NoNumber = split(1)
                Catch ex As Exception
                End Try
                If PhoneType = "1C" Then
                    PhoneType = "1"
                    HasCell = True
                End If
            End If
            Fenmelix.ACTExpo.PhoneManager.SetPhone(ACTRecord, f.Name, NoNumber, PhoneType, HasCell)
        End Sub

        ''' <summary>
        ''' Writes the composed name to the contact full-name field through WriteStringWithTruncate,
        ''' which receives the whole text. The prefix is joined to the first name and the suffix to
        ''' the last name with one space each. First and last name are then joined only when both
        ''' are non-empty. Example: prefix "Dr", first "Ann", last "Lee" and no suffix give "Dr Ann
        ''' Lee". If the descriptor lookup throws, f stays Nothing and is still passed on.
        ''' </summary>
        Private Shared Sub SetFullNameValue(ByVal actRecord As Object, ByVal firstNamePrefix As String, ByVal firstName As String, ByVal lastName As String, ByVal lastnameSuffix As String)
            Dim f As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            Try
                f = Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor(Plugin.FULLNAME_REALFIELDNAME)
            Catch ex As Exception
            End Try


            If firstNamePrefix <> String.Empty Then
                firstName = String.Format("{0} {1}", firstNamePrefix, firstName)
            End If

            If lastnameSuffix <> String.Empty Then
                lastName = String.Format("{0} {1}", lastName, lastnameSuffix)
            End If

            If firstName <> String.Empty Then
                If lastName <> String.Empty Then
                    ACTExpo.FieldManager.WriteStringWithTruncate(f, actRecord, String.Format("{0} {1}", firstName, lastName), Nothing)
                Else
                    ACTExpo.FieldManager.WriteStringWithTruncate(f, actRecord, firstName, Nothing)
                End If
            Else
                If lastName <> String.Empty Then
                    ACTExpo.FieldManager.WriteStringWithTruncate(f, actRecord, lastName, Nothing)
                End If
            End If
        End Sub


        ''' <summary>
        ''' Chooses the Act user who will manage a record. The choice follows the settings' record
        ''' manager type: the current user, a fixed user ID, a user mapped from a form field value,
        ''' the next user in a rotation, or the parent record's manager. Returns Nothing when the
        ''' settings are missing, the needed data is absent, an ID is not valid Guid text, or any
        ''' lookup fails. Exceptions are swallowed, and the result is logged either way.
        ''' </summary>
        Private Shared Function GetRecordManagerAccordingToImportSettings(ByVal importData As List(Of SingleRecordImportData), ByVal importSettingsData As AutoForms.FormImportSettingsData, ByVal parentRecord As Object) As Act.Framework.Users.User
            Dim u As Act.Framework.Users.User = Nothing
            Try
                If (importSettingsData IsNot Nothing AndAlso importSettingsData.RecordManagerSettings IsNot Nothing) Then

                    Plugin.Log.Write(String.Format("Record manager type: {0}", importSettingsData.RecordManagerSettings.Type.ToString))

                    Select Case importSettingsData.RecordManagerSettings.Type
                        Case AutoForms.RecordManagerEnum.CurrentUser
                            u = Plugin.ACTAPPL.ActFramework.CurrentUser
                        Case AutoForms.RecordManagerEnum.SpecificUser
                            ' SpecificManagerID must be Guid text; a malformed value makes New
                            ' Guid throw and leaves u as Nothing.
                            If importSettingsData.RecordManagerSettings.SpecificManagerID <> String.Empty Then
                                Try
                                    u = Plugin.ACTAPPL.ActFramework.Users.GetUser(New Guid(importSettingsData.RecordManagerSettings.SpecificManagerID))
                                Catch ex As Exception
                                End Try
                            End If
                        Case AutoForms.RecordManagerEnum.FieldValueBased
                            If importSettingsData.RecordManagerSettings.ReferenceField <> String.Empty Then
                                Dim realField_i As Integer = -1
                                ' The loop does not stop on a match, so if several import fields
                                ' share the reference real name, the last one supplies refValue.
                                For j As Integer = 0 To importData.Count - 1
                                    Dim fsd As AutoForms.FieldSchemaData = importData(j).FieldSchemaData
                                    If fsd.RealName = importSettingsData.RecordManagerSettings.ReferenceField Then
                                        realField_i = j
                                    End If
                                Next
                                Dim refValue As String = Nothing
                                If realField_i > -1 Then
                                    refValue = importData(realField_i).FormResultData.Value
                                End If

                                Dim ManagerID As String = Nothing
                                Dim DefaultID As String = Nothing
                                If Not importSettingsData.RecordManagerSettings.ValueUserPairs Is Nothing Then
                                    ' The first pair whose name equals the form value wins and
                                    ' ends the scan, while a "[Default]" pair met before that is
                                    ' remembered as the fallback. For example, value "West" with
                                    ' pairs [Default]=A and West=B gives B, and value "North"
                                    ' gives A. A refValue of Nothing compares equal to a pair with
                                    ' an empty name.
                                    For Each ManagerPair As AutoForms.ParameterNameValuePair In importSettingsData.RecordManagerSettings.ValueUserPairs
                                        If ManagerPair.ParameterName = refValue Then
                                            ManagerID = ManagerPair.Value
                                            Exit For
                                        ElseIf ManagerPair.ParameterName = "[Default]" Then
                                            DefaultID = ManagerPair.Value
                                        End If
                                    Next
                                End If
                                If ManagerID = String.Empty Then
                                    If DefaultID <> String.Empty Then
                                        ManagerID = DefaultID
                                    End If
                                End If
                                If ManagerID <> String.Empty Then
                                    Try
                                        u = Plugin.ACTAPPL.ActFramework.Users.GetUser(New Guid(ManagerID))
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        ' Rotates through the comma-separated user IDs using the shared
                        ' Plugin.LastPositionUsed. The position is reset to 0 only when it has
                        ' reached or passed the list length. For example, with three IDs and a
                        ' stored position of 3, the first ID is picked. This method reads and may
                        ' reset the position but never advances it.
                        Case AutoForms.RecordManagerEnum.TurnBased
                            Dim ManagerID As String = Nothing
                            If Not importSettingsData.RecordManagerSettings.Turns Is Nothing Then
                                Dim UserIDs As New List(Of String)
                                If importSettingsData.RecordManagerSettings.Turns.ConcatenatedUserIDs <> String.Empty Then
                                    UserIDs.AddRange(importSettingsData.RecordManagerSettings.Turns.ConcatenatedUserIDs.Split(","c))
                                    Plugin.Log.Write(String.Format("{0} users on turn.", UserIDs.Count))
                                End If
                                If UserIDs.Count > 0 Then
                                    Plugin.Log.Write(String.Format("Last position used: {0}", Plugin.LastPositionUsed))
                                    If Plugin.LastPositionUsed >= UserIDs.Count Then
                                        Plugin.LastPositionUsed = 0
                                    End If
                                    ManagerID = UserIDs(Plugin.LastPositionUsed)
                                End If
                            Else
                                Plugin.Log.Write("Object 'Turns' is null")
                            End If
                            If ManagerID <> String.Empty Then
                                Try
                                    u = Plugin.ACTAPPL.ActFramework.Users.GetUser(New Guid(ManagerID))
                                Catch ex As Exception
                                    Plugin.Log.Write(String.Format("Errorgetting the user based on turn: {0}", ex.Message))
                                End Try
                            End If
                        Case AutoForms.RecordManagerEnum.ParentRecord
                            ' ManagerID starts as Guid.Empty. If the late-bound read of
                            ' RecordManagerID throws, for instance when parentRecord is Nothing,
                            ' the value stays empty and no user is looked up.
                            Dim ManagerID As Guid
                            Try
                                ManagerID = parentRecord.RecordManagerID
                            Catch ex As Exception
                            End Try
                            If ManagerID <> Guid.Empty Then
                                Try
                                    u = Plugin.ACTAPPL.ActFramework.Users.GetUser(ManagerID)
                                Catch ex As Exception
                                End Try
                            End If
                    End Select
                End If
            Catch ex As Exception
            End Try
            If u IsNot Nothing Then
                Plugin.Log.Write(String.Format("GetRecordManagerAccordingToImportSettings: {0}", u.DisplayName))
            Else
                Plugin.Log.Write("GetRecordManagerAccordingToImportSettings: user is null")
            End If
            Return u
        End Function

        ''' <summary>
        ''' Returns descriptors for fields that got no value (Nothing or empty text) and whose
        ''' allow-empty attribute is False, in importData order. Import fields with no resolvable
        ''' Act descriptor are ignored, so they never count as missing.
        ''' </summary>
        Private Shared Function GetEmptyMandatoryFields(ByVal importData As List(Of SingleRecordImportData)) As List(Of Act.Framework.ComponentModel.DBFieldDescriptor)
            Dim EmptyMandatoryFields As New List(Of Act.Framework.ComponentModel.DBFieldDescriptor)

            For i As Integer = 0 To importData.Count - 1
                If importData(i).FormResultData.Value Is Nothing OrElse importData(i).FormResultData.Value.ToString = String.Empty Then
                    Dim f As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                    Try
                        f = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(importData(i).FieldSchemaData.RealName, True)
                    Catch ex As Exception
                    End Try

                    If f IsNot Nothing Then
                        If Not ACTExpo.ACTFunctions.GetAllowEmptyAttribute(f) Then
                            EmptyMandatoryFields.Add(f)
                        End If
                    End If
                End If
            Next
            Return EmptyMandatoryFields
        End Function

        ''' <summary>
        ''' Builds the field-to-value map used to look for matching records. Each import field that
        ''' resolves to an Act descriptor, and whose display name occurs in duplicateCheckFields, is
        ''' keyed by a MultiTableField for table tt and paired with its formatted value.
        ''' String.Contains tests for a substring of the whole setting text, so "Phone" is selected
        ''' by a setting that lists "Mobile Phone". A Nothing setting gives an empty map.
        ''' </summary>
        Private Shared Function GetDuplicateCheckingFieldsPairs(ByVal importData As List(Of SingleRecordImportData), ByVal duplicateCheckFields As String, ByVal tt As ACTExpo.ACTFunctions.TableType) As Dictionary(Of ACTExpo.MultiTableField, Object)
            Dim DuplicateCheckingFieldsPairs As New Dictionary(Of ACTExpo.MultiTableField, Object)

            For i As Integer = 0 To importData.Count - 1
                Dim res As AutoForms.FormResultData = importData(i).FormResultData
                If i < importData.Count Then
                    Dim f As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                    Try
                        f = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(importData(i).FieldSchemaData.RealName, True)
                    Catch ex As Exception
                    End Try

                    If f IsNot Nothing Then
                        Dim dfMt As New ACTExpo.MultiTableField(f, tt, Nothing)
                        Dim val As Object = res.Value
                        ' Every resolved field is formatted here, even one that the filter below
                        ' then drops.
                        FormatValue(val, f, Nothing)
                        If Not duplicateCheckFields Is Nothing Then
                            If duplicateCheckFields.Contains(f.DisplayName) Then
                                DuplicateCheckingFieldsPairs.Add(dfMt, val)
                            End If
                        End If
                    End If
                End If
            Next
            Return DuplicateCheckingFieldsPairs
        End Function

        ''' <summary>
        ''' Returns String.Empty only when the settings object is Nothing. Otherwise it returns
        ''' DuplicateCheckFields as stored, which may itself be Nothing.
        ''' </summary>
        Private Shared Function GetDuplicateFieldsString(ByVal ImportData As AutoForms.FormImportSettingsData) As String
            Dim duplicateCheckFields As String = String.Empty
            If ImportData IsNot Nothing Then
                duplicateCheckFields = ImportData.DuplicateCheckFields
            End If
            Return duplicateCheckFields
        End Function

        ''' <summary>
        ''' Links contact2 to the contact identified by contact1Guid through a Contact-to-Contact
        ''' association. The "Relationship" field gets contact2To1Relation and "Relationship From"
        ''' gets contact1To2Relation, each only when non-empty. Nothing is created unless the
        ''' association manager exists, the ID lookup returns exactly one contact, and both fields
        ''' are found by exact display name. Exceptions from the lookups or from Update are not
        ''' caught here.
        ''' </summary>
        Private Shared Sub CreateRelationship(ByVal contact2 As Act.Framework.Contacts.Contact, ByVal contact1Guid As System.Guid(), ByVal contact2To1Relation As String, ByVal contact1To2Relation As String)
            Dim contact As Act.Framework.Contacts.Contact = Nothing
            Dim associationManagerContacts As Act.Framework.Associations.AssociationManager = Plugin.ACTAPPL.ActFramework.Associations.GetAssociationManager("Contact", "Contact")
            If associationManagerContacts Is Nothing Then
                Exit Sub
            End If

            ' A lookup that returns no contact, or more than one, leaves contact as Nothing, so
            ' nothing below runs.
            Dim cl As Act.Framework.Contacts.ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, contact1Guid)
            If cl IsNot Nothing AndAlso cl.Count = 1 Then
                contact = cl(0)
            End If

            If contact IsNot Nothing Then
                Dim RelationshipSelect As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                Dim RelationshipFrom As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                ' Each field is found by its own scan of the same descriptor array, and the first
                ' match wins.
                Dim Fields As Act.Framework.ComponentModel.DBFieldDescriptor() = associationManagerContacts.GetFieldDescriptors
                For Each f As Act.Framework.ComponentModel.DBFieldDescriptor In Fields
                    Debug.Print(f.DisplayName)
                    If f.DisplayName = "Relationship" Then
                        RelationshipSelect = f
                        Exit For
                    End If
                Next

                For Each f As Act.Framework.ComponentModel.DBFieldDescriptor In Fields
                    If f.DisplayName = "Relationship From" Then
                        RelationshipFrom = f
                        Exit For
                    End If
                Next

                If RelationshipSelect IsNot Nothing AndAlso RelationshipFrom IsNot Nothing Then
                    Dim trueAssociation As Act.Framework.Associations.Association = associationManagerContacts.CreateAssociation(contact2, contact)
                    If contact2To1Relation <> String.Empty Then
                        RelationshipSelect.SetValue(trueAssociation, contact2To1Relation)
                    End If

                    If contact1To2Relation <> String.Empty Then
                        RelationshipFrom.SetValue(trueAssociation, contact1To2Relation)
                    End If

                    ' Nothing is stored until Update runs, and the association is saved even when
                    ' both relation texts are empty.
                    trueAssociation.Update()
                End If
            End If
        End Sub


End Class
