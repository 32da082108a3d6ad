' Watches a per-user registry value that an Excel template writes when it finishes, and turns what
' it returns into Act! changes. A Windows Forms timer polls the value once a second. When a value
' appears, the timer stops, the value is deleted and the text goes to TreatDataReturnedFromExcel,
' which parses it into a ReturnedData. Depending on the return type, the routine first writes
' field values from an INI data file into contact, company, group and opportunity records, then
' creates a history, an attachment, or both. The timer is restarted after every processed return,
' even when processing throws, and the same ID and table type are passed back in.
Imports GemBox.Spreadsheet
Imports Microsoft.Win32
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Fenmelix.ExcelQuoteInvoiceMakerII.Plugin

Module modConnectionExcel

	''' <summary>
	''' Registry entry where Excel will write when it is no longer used.
	''' </summary>
	''' <remarks></remarks>
	Friend ExcelReturnKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(VBA_REGSETTINGS_PATH & "\Temp")

#Region "Listen for a return from Excel"

	''' <summary>
	''' A System.Windows.Forms timer raises Tick on the UI thread, so ticks never run in parallel. A
	''' tick can still fire while a message box from an earlier tick is pumping messages, which is
	''' why Timer_Tick disables the timer before it does any work.
	''' </summary>
	Private WithEvents Timer As New Timer

	''' <summary>
	''' Stored by Listen. In this module they are read only when Timer_Tick restarts listening, so
	''' each restart keeps the same targets.
	''' </summary>
	Private _expectedTableType As ACTExpo.ACTFunctions.TableType
	Private _expectedID As String

	''' <summary>
	''' Set again on every call to TreatDataReturnedFromExcel from the template settings. It falls
	''' back to HistoryTabAsFile when those settings cannot be loaded, and it decides how any
	''' attachment is created.
	''' </summary>
	Private attachmentType As TemplateSettings.TypeOfAttachment

	''' <summary>
	''' Listens to the Registry to check if something talked back. In order to listen, mention which table you're listening for and the ID that is being observed.
	''' </summary>
	''' <param name="expectedID">The RecordID that you want to watch for a change in the "Changed On" field.</param>
	''' <param name="expectedTableType">The type of records to monitor (i.e. TableType.Contact).</param>
	''' <remarks></remarks>
	Public Sub Listen(ByVal expectedID As String, expectedTableType As ACTExpo.ACTFunctions.TableType)
		' Calling Listen while the timer is already running only replaces the targets; enabling an
		' enabled timer has no further effect.
		_expectedID = expectedID
		_expectedTableType = expectedTableType
		' With a 1000 ms interval, a return written by Excel is picked up at most about one second
		' later.
		Timer.Interval = 1000
		Timer.Enabled = True
		Log.Write("Start Listening")
	End Sub

	''' <summary>
	''' Stop listening to the target record.
	''' </summary>
	''' <remarks></remarks>
	Public Sub StopListening()
		Log.Write("Stopped listening")
		' Disabling only stops future ticks. It does not clear the targets or the registry value.
		Timer.Enabled = False
	End Sub

#End Region

	''' <summary>
	''' Timer tick: it detects when the Excel file closes (i.e. the excel file have returned a value)
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
		' Starts as Nothing so that a failed registry read leaves a value that
		' TreatDataReturnedFromExcel rejects at its null check.
		Dim ReturnedValue As String = Nothing

		'Detect when a file returns its value to the Act Registry key
		Try
			' GetValue returns Nothing when "Return" is absent, and VB string comparison treats
			' Nothing as equal to String.Empty. Both an absent value and an empty value therefore
			' end the tick here, and the timer keeps running.
			ReturnedValue = ExcelReturnKey.GetValue("Return")
			If ReturnedValue = String.Empty Then Exit Sub
		Catch ex As Exception

		End Try

		' When the read throws, execution also reaches this point with ReturnedValue still
		' Nothing. The tick then stops and restarts the timer without processing anything, because
		' TreatDataReturnedFromExcel exits on Nothing.
		Log.Write(String.Format("Data file identified: {0}", ReturnedValue))

		' Stop listening
		StopListening()

		' The timer is already stopped here, so no tick can read this value again before it is
		' removed. Deleting it marks the return as handled. Listening restarts only after the
		' data is processed, so a return written while its message boxes are open waits for it.
		Try
			' If the delete fails, the value stays in the registry. The next tick after listening
			' restarts will read it and process it again.
			ExcelReturnKey.DeleteValue("Return")
		Catch ex As Exception

		End Try

		' Process the returned data
		Try
			' The Finally block restarts the timer even when processing throws. The exception
			' itself still propagates out of the tick after the restart.
			TreatDataReturnedFromExcel(ReturnedValue)
		Finally
			'Restart listening
			Listen(_expectedID, _expectedTableType)
		End Try
	End Sub

    Friend Sub TreatDataReturnedFromExcel(ReturnedValue As String)
        Log.Write("Connection detected")

        ' Nothing is the only input rejected here. An empty string goes on to GetReturnedData.
        If ReturnedValue IsNot Nothing Then
            Log.Write("Info: " & ReturnedValue)
        Else
            Exit Sub
        End If

        ' Get the template settings
        Dim settings As TemplateSettings = Nothing
        ' The template path is read from the user-level setting only. The TemplateSettings built
        ' from that file supply the attachment type.
        Dim fileName As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.ADDIN_TEMPLATE, Fenmelix.ACTExpo.ApplicationSettings.Location.User) ' Get the file path of the template
        Dim file As FileInfo
        ' A missing or unreadable template path makes either constructor throw. That leaves
        ' settings as Nothing and selects the default attachment type below.
        Try
            file = New FileInfo(fileName)
            settings = New TemplateSettings(file)
        Catch ex As Exception
        End Try

        If settings IsNot Nothing Then
            attachmentType = settings.AttachmentType
        Else
            attachmentType = TemplateSettings.TypeOfAttachment.HistoryTabAsFile
        End If

        ' Get the data returned by Excel:
        Dim data As ReturnedData = ReturnedData.GetReturnedData(ReturnedValue)

        ' Updates the fields before creating history:
        If data.ReturnType = ReturnedData.TypeOfReturn.ValuesOnly OrElse
			data.ReturnType = ReturnedData.TypeOfReturn.HistoryAndValues Then
            ' A ValuesOnly return ends after this call, because the history block below accepts
            ' only HistoryOnly and HistoryAndValues.
            UpdateACTWithReturnedValuesFromExcel(data)
        End If


        ' Example: HistoryAndValues with CreateHistory and Attach set and a DocumentAsFile type.
        ' This runs the field update, then a plain "Letter Sent" history, then CreateAttach, which
        ' saves a second history of type DocumentAttached that holds the file.
        If data.ReturnType = ReturnedData.TypeOfReturn.HistoryOnly OrElse
            data.ReturnType = ReturnedData.TypeOfReturn.HistoryAndValues Then

            ' Est-ce une demande de création d'historique ou de pièce-jointe (ou les deux)?:
            If data.CreateHistory Then

                ' Est-ce qu'on demande à attacher le fichier?:
                If data.Attach Then

                    ' Types for the Documents tab need two separate history entries. An empty path
                    ' on this branch skips the attachment silently, while the History-tab branch
                    ' below reports an error instead.
                    If attachmentType = TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut OrElse
						attachmentType = TemplateSettings.TypeOfAttachment.DocumentAsFile Then
                        ' Il faut créer l'historique et la pièce-jointe séparément:
                        Log.Write("Creating History first...")
                        CreateHistoryWithoutAttachment(data)

                        If data.AttachmentPath <> String.Empty Then
                            Log.Write("Attaching to Library...")
                            CreateAttach(data, attachmentType)
                        End If
                    Else

                        ' L'utilisateur veut avoir la pièce jointe dans Historique et un historique:
                        If data.AttachmentPath <> String.Empty Then
                            Log.Write("Attaching + History")
                            ' Any type other than the two Documents-tab types reaches this call,
                            ' and the history and the attachment are saved as one entry.
                            CreateHistoryWithAttachment(data, attachmentType)
                        Else
                            MessageBox.Show("Unable to retrieve the file path.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If

                    End If
                Else
                    ' Juste création d'historique:
                    Log.Write("Writing to History only")
                    ' With CreateHistory set and Attach clear, no file path is needed at all.
                    CreateHistoryWithoutAttachment(data)
                End If
            ElseIf data.Attach Then
                ' Juste création de pièce jointe:
                Log.Write("Attachment only")
                ' Reached only when CreateHistory is false, so the attachment's own history is the
                ' only entry created.
                If data.AttachmentPath <> String.Empty Then
                    Log.Write("Attaching...")
                    CreateAttach(data, attachmentType)
                Else
                    MessageBox.Show("Unable to retrieve the file path.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If
        End If



    End Sub

    Private Sub CreateHistoryWithoutAttachment(data As ReturnedData)

        Dim oHistory As Act.Framework.Histories.History
        Dim attachment As Object = Nothing
        ' The English history type name is the default. It is replaced only for French and German
        ' Act! installations, and every other language keeps the English name.
        Dim letterSent As String = "Letter Sent"

        Try

            ' The history is built fully in memory and saved with a single Update at the end. Any
            ' failure before that point leaves nothing saved.
            oHistory = ACTAPPL.ActFramework.Histories.CreateHistory

            ' No activity is cleared by this history
            oHistory.ActivityClearedId = Guid.Empty

            ' The history is created by the current user
            oHistory.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID

            ' The history is public
            oHistory.IsPrivate = False

            oHistory.StartTime = DateTime.Now
            oHistory.EndTime = DateTime.Now

            ' Associate the history with the appropriate table and retrieve the appropriate RecordID:
            Dim recordIDs As Guid() = {New Guid(data.MainRecordID)}
            ' MainRecordID must parse as a GUID; otherwise the constructor above throws and the
            ' catch reports the failure. A source type that matches no case leaves the history
            ' linked to no record.
            Select Case data.MainSourceRecordType
                Case ReturnedData.TypeOfMainSourceRecord.Contact
                    oHistory.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, recordIDs)
                Case ReturnedData.TypeOfMainSourceRecord.Company
                    oHistory.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, recordIDs)
                Case ReturnedData.TypeOfMainSourceRecord.Group
                    oHistory.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, recordIDs)
                Case ReturnedData.TypeOfMainSourceRecord.Opportunity
                    oHistory.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, recordIDs)
            End Select

            ' Get the history type in the language of Act!:
            Select Case ACTExpo.ACTFunctions.GetACTRegionalVersion(ACTAPPL)
				Case ACTExpo.ACTFunctions.ActRegionalVersion.French
					letterSent = "Lettre envoyée"
				Case ACTExpo.ACTFunctions.ActRegionalVersion.German
					letterSent = "Versandter Brief"
			End Select

            ' The history type is looked up by its display name, which is why the name must match
            ' the language of the Act! installation.
            oHistory.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType(letterSent)

            ' Regarding field:
            oHistory.Regarding = data.Regarding

            oHistory.Update()

        Catch ex As Exception
            ' The message includes the type name that was tried, so a failed lookup of a localized
            ' name can be seen directly.
            MessageBox.Show("Unable to create History record!" & vbNewLine & ex.Message & vbNewLine & "LetterSent: " & letterSent, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Un fichier est attaché et la valeur retournée a été créée pour dire: création d'un historique+pièce-jointe (= fichier ou lien).
    ''' </summary>
    ''' <param name="returnedData">Information que le classeur nous a envoyée.</param>
    ''' <param name="attachmentType">Le type de pièce jointe à créer.</param>
    ''' <remarks></remarks>
	Public Sub CreateHistoryWithAttachment(returnedData As ReturnedData, attachmentType As TemplateSettings.TypeOfAttachment)

		Dim oHistory As Act.Framework.Histories.History
		Dim attachment As Act.Framework.SupplementalFiles.Attachment = Nothing
		Dim sFromGroupWise As String = Nothing
		Dim letterSent As String = "Letter Sent"

		' The FileInfo is created outside the Try. A path that FileInfo rejects therefore raises
		' to the caller instead of showing the error message.
		Dim fi As FileInfo = New FileInfo(returnedData.AttachmentPath)

		' The file to attach exists.
		If fi.Exists Then

			Try

				' Attach the file to the History tab
				sFromGroupWise = fi.FullName.Replace(fi.DirectoryName, "").Replace("//", "").Replace("\", "")

				' Only the two History-tab types create an attachment here. Any other type leaves
				' attachment as Nothing, and the history is saved without a file.
				If attachmentType = TemplateSettings.TypeOfAttachment.HistoryTabAsFile Then
					attachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.History, returnedData.AttachmentPath, sFromGroupWise, False)
				ElseIf attachmentType = TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut Then
					attachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateShortcutAttachment(Act.Framework.SupplementalFiles.AttachmentMate.History, returnedData.AttachmentPath, sFromGroupWise, False)
				End If

				oHistory = ACTAPPL.ActFramework.Histories.CreateHistory

				' No activity is cleared by this history
				oHistory.ActivityClearedId = Guid.Empty

				' The history is created by the current user
				oHistory.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID

				' The history is public
				oHistory.IsPrivate = False

				oHistory.StartTime = DateTime.Now
				oHistory.EndTime = DateTime.Now

				' Link to the right table:
				Dim recordIDs As Guid() = {New Guid(returnedData.MainRecordID)}
				Select Case returnedData.MainSourceRecordType
					Case ReturnedData.TypeOfMainSourceRecord.Contact
						oHistory.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, recordIDs)
					Case ReturnedData.TypeOfMainSourceRecord.Company
						oHistory.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, recordIDs)
					Case ReturnedData.TypeOfMainSourceRecord.Group
						oHistory.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, recordIDs)
					Case ReturnedData.TypeOfMainSourceRecord.Opportunity
						oHistory.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, recordIDs)
				End Select

				Select Case ACTExpo.ACTFunctions.GetACTRegionalVersion(ACTAPPL)
					Case ACTExpo.ACTFunctions.ActRegionalVersion.French
						letterSent = "Lettre envoyée"
					Case ACTExpo.ACTFunctions.ActRegionalVersion.German
						letterSent = "Versandter Brief"
				End Select

				oHistory.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType(letterSent)

				' Regarding field:
				oHistory.Regarding = returnedData.Regarding

				' Assigned before Update, so the history and its attachment are saved in the same
				' call.
				oHistory.Attachment = attachment

				oHistory.Update()

				' When confirmations are turned off, an embedded sound is played instead.
				If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_ATTACH_CONFIRMATION) Then
					If attachmentType = TemplateSettings.TypeOfAttachment.HistoryTabAsFile Then
						MessageBox.Show("The file has been successfully attached to the History tab.", ThisAddon.Name)
					ElseIf attachmentType = TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut Then
						MessageBox.Show("A shortcut to the file has been successfully attached to the History tab.", ThisAddon.Name)
					End If
				Else
					Dim stream As IO.Stream

					' The resource name is built from the text before the first comma of the
					' assembly's full name, which is its simple name. For example, a full name
					' beginning "Addin," gives "Addin.radar.wav".
					stream = [Assembly].GetExecutingAssembly().GetManifestResourceStream([Assembly].GetExecutingAssembly.FullName.Split(","c)(0) & ".radar.wav")
					ACTExpo.Sounds.PlaySound(stream)
				End If

			Catch ex As Exception
                MessageBox.Show("Unable to create History record with attachment!" & vbNewLine & ex.Message & vbNewLine & "LetterSent: " & letterSent, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
			End Try
		Else
			MessageBox.Show("The file to attach does not exist or is not accessible!" & Chr(13) & fi.FullName, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If


	End Sub

	''' <summary>
	''' Crée uniquement une pièce jointe.
	''' </summary>
	''' <param name="returnedData">L'information transmise par le classeur.</param>
	''' <param name="attachmentType">Le type de pièce jointe à créer.</param>
	''' <remarks></remarks>
	Public Sub CreateAttach(returnedData As ReturnedData, attachmentType As TemplateSettings.TypeOfAttachment)

		Dim oHistory As Act.Framework.Histories.History
		Dim oAttach As Act.Framework.SupplementalFiles.Attachment = Nothing
		Dim sFromGroupWise As String = Nothing
		Dim fi As FileInfo = New FileInfo(returnedData.AttachmentPath)

		' The file to attach exists.
		If fi.Exists Then

			Try

				' Attach the file to the History tab
				sFromGroupWise = fi.FullName.Replace(fi.DirectoryName, "").Replace("//", "").Replace("\", "")

				' Both Documents-tab types and History-tab types use AttachmentMate.History. The
				' attachment type only chooses between copying the file and storing a shortcut to
				' it.
				Select Case attachmentType
					Case TemplateSettings.TypeOfAttachment.HistoryTabAsFile, TemplateSettings.TypeOfAttachment.DocumentAsFile
						oAttach = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.History, returnedData.AttachmentPath, sFromGroupWise, False)
					Case TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut, TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut
						oAttach = ACTAPPL.ActFramework.SupplementalFileManager.CreateShortcutAttachment(Act.Framework.SupplementalFiles.AttachmentMate.History, returnedData.AttachmentPath, sFromGroupWise, False)
				End Select

				oHistory = ACTAPPL.ActFramework.Histories.CreateHistory

				' No activity is cleared by this history
				oHistory.ActivityClearedId = Guid.Empty

				' The history is created by the current user
				oHistory.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID

				' The history is public
				oHistory.IsPrivate = False

				oHistory.StartTime = DateTime.Now
				oHistory.EndTime = DateTime.Now

				' Regarding is always the file name, for example Q1.xlsx. It is not the Regarding
				' text returned by the workbook.
				oHistory.Regarding = fi.Name

				oHistory.Attachment = oAttach


				' Without a record ID, the history is never saved and the confirmation step is
				' skipped. The attachment object built above is not referenced by any saved
				' history.
				If returnedData.MainRecordID <> String.Empty Then
					' Link to the right table:
					Dim recordIDs As Guid() = {New Guid(returnedData.MainRecordID)}
					Select Case returnedData.MainSourceRecordType
						Case ReturnedData.TypeOfMainSourceRecord.Contact
							oHistory.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, recordIDs)
						Case ReturnedData.TypeOfMainSourceRecord.Company
							oHistory.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, recordIDs)
						Case ReturnedData.TypeOfMainSourceRecord.Group
							oHistory.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, recordIDs)
						Case ReturnedData.TypeOfMainSourceRecord.Opportunity
							oHistory.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, recordIDs)
					End Select

					' History-tab types are saved as LeadGenerated and Documents-tab types as
					' DocumentAttached. Any other value leaves the history type unset.
					Select Case attachmentType
						Case TemplateSettings.TypeOfAttachment.HistoryTabAsFile, TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut
							oHistory.HistoryType = New Act.Framework.Histories.HistoryType(Act.Framework.Histories.SystemHistoryType.LeadGenerated)
						Case TemplateSettings.TypeOfAttachment.DocumentAsFile, TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut
							oHistory.HistoryType = New Act.Framework.Histories.HistoryType(Act.Framework.Histories.SystemHistoryType.DocumentAttached)
					End Select

                oHistory.Update()
				Else
					MessageBox.Show("No record ID provided. Unable to create the attachment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
					Exit Sub
				End If

			Catch ex As Exception
                ' Exit Sub skips the confirmation block, so a failed save never shows a success
                ' message or plays the sound.
                MessageBox.Show("Unable to create the attachment!" & vbNewLine & "Error returned by Act!:" & ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

			' The confirmation runs in its own Try, so a failure to show a message or play the
			' sound is ignored. The history has already been saved by this point.
			Try
					If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_ATTACH_CONFIRMATION) Then
						Select Case attachmentType
							Case TemplateSettings.TypeOfAttachment.DocumentAsFile
								MessageBox.Show("The file has been successfully attached to the Documents tab.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Case TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut
								MessageBox.Show("A shortcut to the file has been successfully attached to the Documents tab.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Case TemplateSettings.TypeOfAttachment.HistoryTabAsFile
								MessageBox.Show("The file has been successfully attached to the History tab.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Case TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut
								MessageBox.Show("A shortcut to the file has been successfully attached to the History tab.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
						End Select
					Else
						Dim stream As IO.Stream = [Assembly].GetExecutingAssembly().GetManifestResourceStream([Assembly].GetExecutingAssembly.FullName.Split(","c)(0) & ".radar.wav")
						ACTExpo.Sounds.PlaySound(stream)
					End If

				Catch ex As Exception

				End Try

		Else
			MessageBox.Show("The file to attach does not exist or is not accessible!" & Chr(13) & fi.FullName, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If

	End Sub

    ''' <summary>
    ''' Reads an INI data file written by the template and applies its values to the Act! records it
    ''' names. It then reports what was updated, refreshes the open views and deletes the file.
    ''' </summary>
    Private Sub UpdateACTWithReturnedValuesFromExcel(data As ReturnedData)

        Dim filePath As String
        Dim fileErr As Boolean = False
        Dim iniFile As ACTExpo.Files.OldIniFile
        Dim lSection As ArrayList
        Dim updatedContact As String = Nothing
        Dim updatedCompany As String = Nothing
        Dim updatedGroup As String = Nothing
        Dim updatedOpportunities As New List(Of String)
        Dim messageText As String = Nothing

        filePath = data.DataFileName

        ' An invalid path and a missing file are treated alike. Either one stops the update before
        ' any record is changed.
        Try
            Dim fi As New FileInfo(filePath)
            If Not fi.Exists Then
                fileErr = True
            End If
        Catch ex As Exception
            fileErr = True
        End Try

        If fileErr Then
            MessageBox.Show(String.Format("Unable to find the data file at {0}.{1}{1}Cause: you probably don't have read/write permissions to this folder.{1}See with your network administrator.{1}{1}No record could be updated in Act!", data.DataFileName, vbNewLine), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The expected layout is a [Records] section that holds record IDs. Each record type also
        ' has its own section of field-name/value pairs: ContactValues, CompanyValues, GroupValues
        ' and OpportunityValues.
        iniFile = New ACTExpo.Files.OldIniFile(data.DataFileName)

        lSection = iniFile.GetSectionNames()

        Dim recordName As String

        ' Record types are processed in the order their keys appear under [Records]. Keys other
        ' than Contact, Company, Group and Opportunities are ignored.
        For Each keyName As String In iniFile.GetSectionKeys("Records")
            If keyName = "Contact" Then
                recordName = iniFile.GetKeyValue("Records", "Contact")

                ' Contact detected, try to update his/her record:
                If recordName <> String.Empty Then
                    ' The ID must be a GUID. A malformed value throws here, outside any Try, and
                    ' ends the whole update.
                    Dim ids As Guid() = {New Guid(recordName)}
                    Dim contacts As Act.Framework.Contacts.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, ids)
                    ' Only the first record returned is changed.
                    If contacts.Count > 0 Then
                        ' Récupérer les champs à mettre à jour dans Act:
                        Dim updatedDataContact As ArrayList = iniFile.GetSectionKeys("ContactValues")

                        If updatedDataContact IsNot Nothing Then

                            ' Every field is set on the in-memory record first. One Update then
                            ' saves them together, so a record is never saved with only some of
                            ' its fields written.
                            For Each updateDataContact As String In updatedDataContact
                                If updateDataContact <> String.Empty Then
                                    UpdateField(ACTExpo.ACTFunctions.TableType.Contact, contacts(0), updateDataContact, iniFile.GetKeyValue("ContactValues", updateDataContact, ""))
                                End If
                            Next

                            Try
                                contacts(0).Update()
                                ' A name is recorded only after Update succeeds. A record that
                                ' fails to save is left out of the summary message.
                                updatedContact = contacts(0).FullName
                            Catch ex As Exception
                                MessageBox.Show(String.Format("An error occurred trying to update the contact '{0}': {1}", contacts(0).FullName, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        End If
                    End If
                End If
            ElseIf keyName = "Company" Then
                recordName = iniFile.GetKeyValue("Records", "Company")

                If recordName <> String.Empty Then
                    Dim ids As Guid() = {New Guid(recordName)}
                    Dim companies As Act.Framework.Companies.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, ids)
                    If companies.Count > 0 Then
                        ' Récupérer les champs à mettre à jour dans Act:
                        Dim updatedDataCompany As ArrayList = iniFile.GetSectionKeys("CompanyValues")

                        If updatedDataCompany IsNot Nothing Then

                            For Each updateDataCompany As String In updatedDataCompany
                                If updateDataCompany <> String.Empty Then
                                    UpdateField(ACTExpo.ACTFunctions.TableType.Company, companies(0), updateDataCompany, iniFile.GetKeyValue("CompanyValues", updateDataCompany, ""))
                                End If
                            Next

                            Try
                                companies(0).Update()
                                updatedCompany = companies(0).Name
                            Catch ex As Exception
                                MessageBox.Show(String.Format("An error occurred trying to update the company '{0}': {1}", companies(0).Name, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        End If
                    End If
                End If
            ElseIf keyName = "Group" Then
                recordName = iniFile.GetKeyValue("Records", "Group")

                If recordName <> String.Empty Then
                    Dim ids As Guid() = {New Guid(recordName)}
                    Dim groups As Act.Framework.Groups.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, ids)
                    If groups.Count > 0 Then
                        ' Récupérer les champs à mettre à jour dans Act:
                        Dim updatedDataGroup As ArrayList = iniFile.GetSectionKeys("GroupValues")

                        If updatedDataGroup IsNot Nothing Then

                            For Each updateDataGroup As String In updatedDataGroup
                                If updateDataGroup <> String.Empty Then
                                    UpdateField(ACTExpo.ACTFunctions.TableType.Group, groups(0), updateDataGroup, iniFile.GetKeyValue("GroupValues", updateDataGroup, ""))
                                End If
                            Next

                            Try
                                groups(0).Update()
                                updatedGroup = groups(0).Name
                            Catch ex As Exception
                                MessageBox.Show(String.Format("An error occurred trying to update the group '{0}': {1}", groups(0).Name, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        End If
                    End If
                End If
            ElseIf keyName = "Opportunities" Then
                recordName = iniFile.GetKeyValue("Records", "Opportunities")

                If recordName <> String.Empty Then
                    ' Opportunities may be listed as several comma-separated GUIDs. For example,
                    ' "id1,id2" gives two IDs, and an entry that fails to parse is logged and
                    ' skipped, not raised.
                    Dim oppIDs As String() = recordName.Split(","c)
                    Dim ids As New List(Of Guid)

                    For Each id As String In oppIDs
                        Try
                            ids.Add(New Guid(id))
                        Catch ex As Exception
                            Log.Write(String.Format("Invalid opportunity ID skipped: {0}", id))
                        End Try
                    Next

                    Dim opportunities As Act.Framework.Opportunities.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, ids.ToArray)
                    If opportunities.Count > 0 Then
                        ' Récupérer les champs à mettre à jour dans Act:
                        Dim updatedDataOpportunity As ArrayList = iniFile.GetSectionKeys("OpportunityValues")

                        If updatedDataOpportunity IsNot Nothing Then

                            ' Each listed opportunity receives the same OpportunityValues and is
                            ' saved on its own. A failure on one opportunity does not stop the
                            ' others.
                            For Each oppo As Act.Framework.Opportunities.Opportunity In opportunities
                                For Each updateDataOpportunity As String In updatedDataOpportunity
                                    If updateDataOpportunity <> String.Empty Then
                                        UpdateField(ACTExpo.ACTFunctions.TableType.Opportunity, oppo, updateDataOpportunity, iniFile.GetKeyValue("OpportunityValues", updateDataOpportunity, ""))
                                    End If
                                Next

                                Try
                                    oppo.Update()
                                    updatedOpportunities.Add(oppo.Name)
                                Catch ex As Exception
                                    MessageBox.Show(String.Format("An error occurred trying to update the opportunity '{0}': {1}", oppo.Name, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Try
                            Next


                        End If
                    End If
                End If
            End If
        Next

        ' Afficher le message de prise en compte de la mise à jour:
        If updatedContact <> String.Empty Then
            ' messageText starts as Nothing. VB's &= treats Nothing as an empty string, so the
            ' lines append in order: contact, company, group, then one line per opportunity.
            messageText = String.Format("Contact '{0}' has been updated sucessfully! {1}", updatedContact, vbNewLine)
        End If

        If updatedCompany <> String.Empty Then
            messageText &= String.Format("Company '{0}' has been updated sucessfully! {1}", updatedCompany, vbNewLine)
        End If

        If updatedGroup <> String.Empty Then
            messageText &= String.Format("Group '{0}' has been updated sucessfully! {1}", updatedGroup, vbNewLine)
        End If

        If updatedOpportunities.Count > 0 Then
            For Each updatedOpportunity As String In updatedOpportunities
                messageText &= String.Format("Opportunity '{0}' has been updated sucessfully! {1}", updatedOpportunity, vbNewLine)
            Next
        End If


        ' The message is shown only when at least one record was saved. A data file that changed
        ' nothing therefore produces no message.
        If messageText <> String.Empty Then
            MessageBox.Show(messageText, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


        ' Garder l'opportunité courante pour pouvoir la restaurer après le refresh:
        Dim currentOpportunity As Act.Framework.Opportunities.Opportunity = Nothing

        If ACTExpo.ACTFunctions.GetCurrentViewType(ACTAPPL) = ACTExpo.ACTFunctions.ViewType.Opportunity Then
            ' The view-type check guards the DirectCast, which would throw if the current record
            ' were not an opportunity.
            currentOpportunity = DirectCast(ACTExpo.ACTFunctions.GetCurrentRecord(ACTAPPL), Act.Framework.Opportunities.Opportunity)
        End If

        ' The refresh makes the new field values visible in the open Act! views.
        ACTAPPL.RefreshLoadedViews()

        ' Restaurer l'opportunité:
        If currentOpportunity IsNot Nothing Then
            ACTAPPL.ApplicationState.CurrentOpportunity = currentOpportunity
        End If

		' Delete the data file returned by the template, unless the setting says to keep it.
		If Not ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DONOT_DELETE_RETURNFILE) Then
			Dim fi = New FileInfo(data.DataFileName)
			Try
				' A failed delete is ignored, and the data file is left on disk.
				fi.Delete()
			Catch ex As Exception

			End Try
		End If

	End Sub

	''' <summary>
	''' Writes one value to one field of a record that the caller has already loaded. It does not
	''' save the record; the caller's later Update does that.
	''' </summary>
	Friend Sub UpdateField(ByVal Table As ACTExpo.ACTFunctions.TableType, ByVal Record As Object, ByVal FieldName As String, ByVal Value As Object)
		Dim iField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

		Try
			' The field name from the INI file is converted with ConvertIsoToUnicode before the
			' lookup.
			iField = ACTExpo.ACTFunctions.GetFieldDescriptor(ACTAPPL, Table, ACTExpo.Windows.Windows.ConvertIsoToUnicode(FieldName))
		Catch ex As Exception
			Log.Write(String.Format("Unable to find the {0} field.", FieldName))
		End Try

		' A failed lookup is reported twice: once in the log from the catch above, and again here
		' in a message box. The record is left unchanged.
		If iField Is Nothing Then
			MessageBox.Show(String.Format("Unable to update the field {0} because it couldn't be found in the database!", FieldName), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End If

		Try
			' The raw text is first converted by FormatValueForWritingToField1 according to the
			' field descriptor. A value that cannot be written shows an error, and the caller goes
			' on to the next field.
			iField.SetValue(Record, ACTExpo.FieldManager.FormatValueForWritingToField1(iField, Value))
		Catch ex As Exception
			MessageBox.Show("Unable to update the field: " & Chr(13) & iField.DisplayName & vbNewLine & vbNewLine & ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

	End Sub

	''' <summary>
	''' A single TextBox is kept for GetFieldNameInUnicode and reused on every call.
	''' </summary>
	Private txtbox As New TextBox

	Private Function GetFieldNameInUnicode(ByVal fieldName As String) As String
		Try
            ' The function returns the text the TextBox gives back after the assignment. If either
            ' step throws, it returns the original name unchanged.
            txtbox.Text = fieldName
			GetFieldNameInUnicode = txtbox.Text
		Catch ex As Exception
			GetFieldNameInUnicode = fieldName
		End Try

	End Function

End Module
