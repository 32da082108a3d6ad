' Builds, extends, looks up and removes three custom sub-entities in the Act! database: mailing
' lists, campaigns and campaign results. The Create routines make a new entity and save its
' fields. The AddFieldsTo routines save the same fields onto the entity descriptors already held
' in MCListCustomEntity, MCCampaignCustomEntity and MCResultsCustomEntity. Field definitions come
' from the CustomField members of MCLists, MCCampaigns and MCResults, turned into descriptors by
' GetNewFieldDescriptor. Every Create, AddFieldsTo and Delete routine first requires an
' administrator, then changes the schema between LockDatabase(Storing) and UnlockDatabase.
' MakeAllFieldNotTracked bypasses the framework and edits the system column table over SQL.
Imports Fenmelix.ActExpo
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Components


Module CustomTables

    ''' <summary>
    ''' Picks which table a lookup targets. The two GetExisting functions map each value to its
    ''' entity descriptor and manager pair.
    ''' </summary>
    Enum TableType
        Lists
        Campaigns
        Results

    End Enum

    ''' <summary>
    ''' Builds an unsaved field descriptor from the CustomField's display name, alias and data type,
    ''' bound to the given entity. With no declared return type the result is Object. Callers assign
    ''' it straight to a FieldDescriptor and set properties on it, so they depend on ced being
    ''' non-Nothing; every caller in this module checks its entity first. Nothing is persisted until
    ''' Fields.Save is called.
    ''' </summary>
    Function GetNewFieldDescriptor(ByVal cf As CustomField, ByVal ced As CustomEntityDescriptor)

        If (Not ced Is Nothing) Then
            Return New FieldDescriptor(cf.DisplayName, cf.Alias, ced, cf.DataType)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Finds the already saved descriptor for cf in the chosen table by comparing display names
    ''' against the manager's field list. It returns the first match in array order, or Nothing when
    ''' there is no table, no manager, no field list or no match.
    ''' </summary>
    Function GetExistingFieldDescriptor(ByVal cf As CustomField, ByVal tt As TableType) As Act.Framework.ComponentModel.DBFieldDescriptor

        ' m is typed Object, so GetFieldDescriptors below is bound at run time; any of the three
        ' managers works as long as it exposes that member and it yields a DBFieldDescriptor
        ' array.
        Dim m As Object = Nothing
        Dim targetFD As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
        Dim targetCED As CustomEntityDescriptor = Nothing

        ' A TableType value outside these three cases leaves both targets Nothing, and the
        ' function returns Nothing.
        Select Case tt

            Case TableType.Lists
                targetCED = MCListCustomEntity
                m = MCListManager


            Case TableType.Results
                targetCED = MCResultsCustomEntity
                m = MCResultsManager


            Case TableType.Campaigns
                targetCED = MCCampaignCustomEntity
                m = MCCampaignManager


        End Select

        If Not targetCED Is Nothing AndAlso Not m Is Nothing Then


            Dim fdfs() As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

            ' A failure while fetching or casting the descriptor list is swallowed and leaves fdfs
            ' Nothing, which the check below turns into a Nothing result instead of an exception.
            Try
                fdfs = DirectCast(m.GetFieldDescriptors, Act.Framework.ComponentModel.DBFieldDescriptor())

            Catch ex As Exception
            Finally

            End Try

            If Not fdfs Is Nothing Then

                For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In fdfs

                    ' Only DisplayName is compared, not the alias, so two fields sharing a display
                    ' name resolve to whichever the manager lists first.
                    If fd.DisplayName = cf.DisplayName Then
                        Return fd
                    End If

                Next

            End If

        End If

        ' targetFD is never assigned, so reaching this line yields Nothing.
        Return targetFD

    End Function

    ''' <summary>
    ''' Returns the whole descriptor array of the chosen table, or Nothing when the table type has
    ''' no entity or manager. Unlike the single lookup, errors from GetFieldDescriptors or the cast
    ''' are not caught and reach the caller.
    ''' </summary>
    Function GetExistingFieldDescriptors(ByVal cf As CustomField, ByVal tt As TableType) As Act.Framework.ComponentModel.DBFieldDescriptor()

        Dim m As Object = Nothing
        Dim fds() As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
        Dim targetCED As CustomEntityDescriptor = Nothing

        Select Case tt

            Case TableType.Lists
                targetCED = MCListCustomEntity
                m = MCListManager


            Case TableType.Results
                targetCED = MCResultsCustomEntity
                m = MCResultsManager

            Case TableType.Campaigns
                targetCED = MCCampaignCustomEntity
                m = MCCampaignManager


        End Select

        If Not targetCED Is Nothing AndAlso Not m Is Nothing Then
            fds = DirectCast(m.GetFieldDescriptors, Act.Framework.ComponentModel.DBFieldDescriptor())
        End If

        Return fds

    End Function

#Region "MC List Table"
    ''' <summary>
    ''' Creates the lists sub-entity under the database with two required fields: ID up to 20
    ''' characters and name up to 100. Returns True only when the entity was created and both fields
    ''' saved. If CreateCustomSubEntity returns Nothing, the function falls through to its default
    ''' False. A save failure propagates after the Finally unlocks.
    ''' </summary>
    Function CreateListTable() As Boolean

        ' The administrator check runs before locking, so a refused user never takes the database
        ' lock.
        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", ThisAddon.Name, MessageBoxButtons.OK)
            Return False
        End If

        ' The lock is taken before the Try, so if LockDatabase itself throws, the Finally unlock
        ' is not reached.
        ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)

        Try
            ' Lists table

            Dim MCListsCE As CustomEntityDescriptor = ACTAPPL.ActFramework.CustomEntities.CreateCustomSubEntity("EXPO_MCLISTS", "MC Lists", ParentEntity.Database, True, "MailChimp Mailing Lists")
            ' The entity name passed above, EXPO_MCLISTS, is what DeleteListTable and
            ' DeleteMailChimpTables search for, so those must change with it.
            If Not MCListsCE Is Nothing Then

                ' Fields are saved one at a time with no rollback here. If the name field throws,
                ' the entity and ID field are left as already saved.
                Dim fd As FieldDescriptor = GetNewFieldDescriptor(MCLists.ListIDField, MCListsCE)
                fd.AllowEmpty = False
                fd.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(20)
                ACTAPPL.ActFramework.Fields.Save(fd)

                Dim fd2 As FieldDescriptor = GetNewFieldDescriptor(MCLists.ListNameField, MCListsCE)
                fd2.AllowEmpty = False
                fd2.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(100)
                ACTAPPL.ActFramework.Fields.Save(fd2)

                Return True

            End If
        Finally
            ' Unlocks on every path: the Return True, no entity, and an exception, which
            ' still reaches the caller.
            ACTAPPL.ActFramework.Database.UnlockDatabase()
        End Try

    End Function

    ''' <summary>
    ''' Adds the list ID and list name fields to an existing lists table. A failure on either
    ''' field is caught and reported, and in that case the function returns False after
    ''' unlocking.
    ''' </summary>
    Function AddFieldsToTheListTable() As Boolean

        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", ThisAddon.Name, MessageBoxButtons.OK)
            Return False
        End If

        Dim result = True

        ' Works on the descriptor held in MCListCustomEntity instead of creating an entity. When
        ' it is Nothing the function reports it and returns False without taking the lock.
        If Not MCListCustomEntity Is Nothing Then

            ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)

            ' Separate Try blocks mean the name field is still attempted when the ID field fails.
            Try
                Dim fd3 As FieldDescriptor = GetNewFieldDescriptor(MCLists.ListIDField, MCListCustomEntity)
                fd3.AllowEmpty = False
                fd3.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(20)
                ACTAPPL.ActFramework.Fields.Save(fd3)
            Catch ex As Exception
                MessageBox.Show("Unable to create the List ID field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd4 As FieldDescriptor = GetNewFieldDescriptor(MCLists.ListNameField, MCListCustomEntity)
                fd4.AllowEmpty = False
                fd4.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(100)
                ACTAPPL.ActFramework.Fields.Save(fd4)
            Catch ex As Exception
                MessageBox.Show("Unable to create the List Name field" + vbNewLine & ex.Message)
                result = False
            End Try

            ' Unlock runs whether or not the fields saved.
            ACTAPPL.ActFramework.Database.UnlockDatabase()

        Else

            MessageBox.Show("The MCListCustomEntity does not exist.")
            Return False

        End If

        Return result
    End Function
#End Region

#Region "Campaign Table"
    ''' <summary>
    ''' Creates the campaigns sub-entity with four fields: ID (20, required), name (100, required),
    ''' a date left with the framework's defaults for emptiness and length, and list ID (20,
    ''' required, the same length as the lists table's ID). Returns True on full success and False
    ''' after a reported exception. When no entity comes back it returns the default False.
    ''' </summary>
    Function CreateCampaignTable() As Boolean

        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", ThisAddon.Name, MessageBoxButtons.OK)
            Return False
        End If

        Try

            ' Here the lock is inside the Try, so a lock failure is reported by the Catch, and the
            ' Finally still calls UnlockDatabase.
            ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)
            ' campaign table
            Dim MCCampaignsCE As CustomEntityDescriptor = ACTAPPL.ActFramework.CustomEntities.CreateCustomSubEntity("EXPO_MCCAMPAIGNS", "MC Campaigns", ParentEntity.Database, True, "MailChimp Mailing Campaigns")

            If Not MCCampaignsCE Is Nothing Then

                Dim fd8 As FieldDescriptor = GetNewFieldDescriptor(MCCampaigns.CampaignIDField, MCCampaignsCE)
                fd8.AllowEmpty = False
                fd8.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(20)
                ACTAPPL.ActFramework.Fields.Save(fd8)

                Dim fd6 As FieldDescriptor = GetNewFieldDescriptor(MCCampaigns.CampaignNameField, MCCampaignsCE)
                fd6.AllowEmpty = False
                fd6.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(100)
                ACTAPPL.ActFramework.Fields.Save(fd6)

                Dim fd7 As FieldDescriptor = GetNewFieldDescriptor(MCCampaigns.CampaignDateField, MCCampaignsCE)
                ACTAPPL.ActFramework.Fields.Save(fd7)

                Dim fd5 As FieldDescriptor = GetNewFieldDescriptor(MCCampaigns.ListIDField, MCCampaignsCE)
                fd5.AllowEmpty = False
                fd5.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(20)
                ACTAPPL.ActFramework.Fields.Save(fd5)

                ' Returning from inside the Try still runs the Finally, so the lock is released
                ' before the caller sees True.
                Return True

            End If


        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        Finally
            ' An unlock failure is caught so it never escapes the Finally; on that path the
            ' function name is set to False.
            Try
                ACTAPPL.ActFramework.Database.UnlockDatabase()
            Catch ex As Exception
                CreateCampaignTable = False
            End Try
        End Try


    End Function

    ''' <summary>
    ''' Adds the four campaign fields to the entity held in MCCampaignCustomEntity, with the same
    ''' lengths and required flags as CreateCampaignTable. result starts True and any caught failure
    ''' flips it to False, so True means every save succeeded.
    ''' </summary>
    Function AddFieldsToTheCampaignTable() As Boolean

        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", ThisAddon.Name, MessageBoxButtons.OK)
            Return False
        End If

        Dim result As Boolean

        result = True

        ' Without an entity no lock is taken, and False is returned after a message.
        If Not MCCampaignCustomEntity Is Nothing Then
            ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)

            Try

                Dim fd12 As FieldDescriptor = GetNewFieldDescriptor(MCCampaigns.CampaignIDField, MCCampaignCustomEntity)
                fd12.AllowEmpty = False
                fd12.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(20)
                ACTAPPL.ActFramework.Fields.Save(fd12)

            Catch ex As Exception
                MessageBox.Show("Unable to create the CampaignID field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try

                Dim fd10 As FieldDescriptor = GetNewFieldDescriptor(MCCampaigns.CampaignNameField, MCCampaignCustomEntity)
                fd10.AllowEmpty = False
                fd10.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(100)
                ACTAPPL.ActFramework.Fields.Save(fd10)

            Catch ex As Exception
                MessageBox.Show("Unable to create the Campaign Name field" + vbNewLine & ex.Message)
                result = False
            End Try

            ' Date and list ID share one Try. If the date save throws, the list ID field is not
            ' attempted, and a list ID failure shows the same date message.
            Try

                Dim fd11 As FieldDescriptor = GetNewFieldDescriptor(MCCampaigns.CampaignDateField, MCCampaignCustomEntity)
                ACTAPPL.ActFramework.Fields.Save(fd11)

                Dim fd9 As FieldDescriptor = GetNewFieldDescriptor(MCCampaigns.ListIDField, MCCampaignCustomEntity)
                fd9.AllowEmpty = False
                fd9.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(20)
                ACTAPPL.ActFramework.Fields.Save(fd9)

            Catch ex As Exception
                MessageBox.Show("Unable to create the Campaign Date field" + vbNewLine & ex.Message)
                result = False
            End Try

            ' Every save above is wrapped, so a save failure cannot skip this unlock.
            ACTAPPL.ActFramework.Database.UnlockDatabase()

        Else

            MessageBox.Show("The MCCampaignCustomEntity does not exist.")
            Return False

        End If

        Return result
    End Function
#End Region

#Region "Campaign Result Table"
    ''' <summary>
    ''' Creates the results sub-entity with thirteen fields. List ID and campaign ID (20), campaign
    ''' name and email (100) are required. The sent, soft bounce, hard bounce and open count fields
    ''' and the four history fields allow empty, and the date keeps framework defaults. Lock and
    ''' error handling follow CreateCampaignTable, but errors show with an error icon.
    ''' </summary>
    Function CreateResultsTable() As Boolean
        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", ThisAddon.Name, MessageBoxButtons.OK)
            Return False
        End If

        Try

            ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)

            Dim MCResultsCE As CustomEntityDescriptor = ACTAPPL.ActFramework.CustomEntities.CreateCustomSubEntity("EXPO_MCRESULTS", "MC Campaign Results", ParentEntity.Database, True, "MailChimp Campaign Results")

            If Not MCResultsCE Is Nothing Then

                ' List ID and campaign ID use length 20, the same as the ID fields of the lists
                ' and campaigns tables, so IDs copied from those tables fit.
                Dim fd19 As FieldDescriptor = GetNewFieldDescriptor(MCResults.ListIDField, MCResultsCE)
                fd19.AllowEmpty = False
                fd19.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(20)
                ACTAPPL.ActFramework.Fields.Save(fd19)


                Dim fd18 As FieldDescriptor = GetNewFieldDescriptor(MCResults.CampaignIDField, MCResultsCE)
                fd18.AllowEmpty = False
                fd18.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(20)
                ACTAPPL.ActFramework.Fields.Save(fd18)

                Dim fd16 As FieldDescriptor = GetNewFieldDescriptor(MCResults.CampaignNameField, MCResultsCE)
                fd16.AllowEmpty = False
                fd16.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(100)
                ACTAPPL.ActFramework.Fields.Save(fd16)

                Dim fd17 As FieldDescriptor = GetNewFieldDescriptor(MCResults.CampaignDateField, MCResultsCE)
                ACTAPPL.ActFramework.Fields.Save(fd17)

                Dim fd13 As FieldDescriptor = GetNewFieldDescriptor(MCResults.EmailField, MCResultsCE)
                fd13.AllowEmpty = False
                fd13.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(100)
                ACTAPPL.ActFramework.Fields.Save(fd13)


                ' The fields from here on are created with AllowEmpty True, so a result row can be
                ' saved with any of them left blank.
                Dim fd14 As FieldDescriptor = GetNewFieldDescriptor(MCResults.EmailSentField, MCResultsCE)
                fd14.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd14)

                Dim fd15 As FieldDescriptor = GetNewFieldDescriptor(MCResults.EmailSoftBouncedField, MCResultsCE)
                fd15.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd15)

                Dim fd12 As FieldDescriptor = GetNewFieldDescriptor(MCResults.EmailHardBouncedField, MCResultsCE)
                fd12.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd12)

                Dim fd20 As FieldDescriptor = GetNewFieldDescriptor(MCResults.EmailOpenedCountField, MCResultsCE)
                fd20.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd20)


                Dim fd24 As FieldDescriptor = GetNewFieldDescriptor(MCResults.HistorySentCreatedField, MCResultsCE)
                fd24.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd24)

                Dim fd23 As FieldDescriptor = GetNewFieldDescriptor(MCResults.HistoryHardCreatedField, MCResultsCE)
                fd23.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd23)

                Dim fd25 As FieldDescriptor = GetNewFieldDescriptor(MCResults.HistorySoftCreatedField, MCResultsCE)
                fd25.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd25)

                Dim fd22 As FieldDescriptor = GetNewFieldDescriptor(MCResults.HistoryOpenedCreatedField, MCResultsCE)
                fd22.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd22)

                Return True

            End If

        Catch ex As Exception

            ' Fields saved before the throw stay in place, and the Finally still unlocks.
            MessageBox.Show(String.Format("Error while creating MailChimp Results table.{0}{1}", vbNewLine, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            Try
                ACTAPPL.ActFramework.Database.UnlockDatabase()
            Catch ex As Exception
                CreateResultsTable = False
            End Try
        End Try


    End Function

    ''' <summary>
    ''' Adds all thirteen results fields to the entity held in MCResultsCustomEntity. Each field has
    ''' its own Try, so every failure is reported separately and the remaining fields are still
    ''' attempted. Returns True only if all thirteen saves succeeded.
    ''' </summary>
    Function AddFieldsToTheResultsTable() As Boolean

        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", ThisAddon.Name, MessageBoxButtons.OK)
            Return False
        End If

        Dim result = True

        If Not MCResultsCustomEntity Is Nothing Then
            ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)

            Try
                Dim fd5 As FieldDescriptor = GetNewFieldDescriptor(MCResults.ListIDField, MCResultsCustomEntity)
                fd5.AllowEmpty = False
                fd5.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(20)
                ACTAPPL.ActFramework.Fields.Save(fd5)
            Catch ex As Exception
                MessageBox.Show("Unable to create the List ID field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd6 As FieldDescriptor = GetNewFieldDescriptor(MCResults.CampaignIDField, MCResultsCustomEntity)
                fd6.AllowEmpty = False
                fd6.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(20)
                ACTAPPL.ActFramework.Fields.Save(fd6)
            Catch ex As Exception
                MessageBox.Show("Unable to create the Campaign ID field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd1 As FieldDescriptor = GetNewFieldDescriptor(MCResults.CampaignNameField, MCResultsCustomEntity)
                fd1.AllowEmpty = False
                fd1.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(100)
                ACTAPPL.ActFramework.Fields.Save(fd1)
            Catch ex As Exception
                MessageBox.Show("Unable to create the Campaign Name field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd2 As FieldDescriptor = GetNewFieldDescriptor(MCResults.CampaignDateField, MCResultsCustomEntity)
                ACTAPPL.ActFramework.Fields.Save(fd2)
            Catch ex As Exception
                MessageBox.Show("Unable to create the Campaign Date field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd3 As FieldDescriptor = GetNewFieldDescriptor(MCResults.EmailField, MCResultsCustomEntity)
                fd3.AllowEmpty = False
                fd3.Attributes(Database.FieldProperty.MaximumLength) = New LengthAttribute(100)
                ACTAPPL.ActFramework.Fields.Save(fd3)
            Catch ex As Exception
                MessageBox.Show("Unable to create the Email field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd4 As FieldDescriptor = GetNewFieldDescriptor(MCResults.EmailSentField, MCResultsCustomEntity)
                fd4.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd4)
            Catch ex As Exception
                MessageBox.Show("Unable to create the Email Sent field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd10 As FieldDescriptor = GetNewFieldDescriptor(MCResults.EmailSoftBouncedField, MCResultsCustomEntity)
                fd10.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd10)
            Catch ex As Exception
                MessageBox.Show("Unable to create the Email Soft Bounced field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd11 As FieldDescriptor = GetNewFieldDescriptor(MCResults.EmailHardBouncedField, MCResultsCustomEntity)
                fd11.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd11)
            Catch ex As Exception
                MessageBox.Show("Unable to create the Email Hard Bounced field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd12 As FieldDescriptor = GetNewFieldDescriptor(MCResults.EmailOpenedCountField, MCResultsCustomEntity)
                fd12.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd12)
            Catch ex As Exception
                MessageBox.Show("Unable to create the Email Opened Count field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd3a As FieldDescriptor = GetNewFieldDescriptor(MCResults.HistorySentCreatedField, MCResultsCustomEntity)
                fd3a.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd3a)
            Catch ex As Exception
                MessageBox.Show("Unable to create the History Sent field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd4a As FieldDescriptor = GetNewFieldDescriptor(MCResults.HistoryHardCreatedField, MCResultsCustomEntity)
                fd4a.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd4a)
            Catch ex As Exception
                MessageBox.Show("Unable to create the History Hard field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd10a As FieldDescriptor = GetNewFieldDescriptor(MCResults.HistorySoftCreatedField, MCResultsCustomEntity)
                fd10a.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd10a)
            Catch ex As Exception
                MessageBox.Show("Unable to create the History Soft field" + vbNewLine & ex.Message)
                result = False
            End Try

            Try
                Dim fd12a As FieldDescriptor = GetNewFieldDescriptor(MCResults.HistoryOpenedCreatedField, MCResultsCustomEntity)
                fd12a.AllowEmpty = True
                ACTAPPL.ActFramework.Fields.Save(fd12a)
            Catch ex As Exception
                MessageBox.Show("Unable to create the History Opened field" + vbNewLine & ex.Message)
                result = False
            End Try


            ' Reached whether or not any save failed, since each one is wrapped.
            ACTAPPL.ActFramework.Database.UnlockDatabase()

            Return result

        Else

            MessageBox.Show("The MCListCustomEntity does not exist.")
            Return False

        End If

    End Function
#End Region

    ''' <summary>
    ''' Deletes the results, lists and campaigns sub-entities in that order, each found by its
    ''' internal name. A table that is absent is skipped silently. A failed delete is shown, and the
    ''' next table is still tried.
    ''' </summary>
    Sub DeleteMailChimpTables()

        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", ThisAddon.Name, MessageBoxButtons.OK)
            Return
        End If

        ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)
        ' css is read once, after locking, and reused by all three loops.
        Dim css = ACTAPPL.ActFramework.CustomEntities.GetCustomSubEntities

        For Each cs In css
            ' Exit For stops at the first entity with this name. A failed delete also leaves the
            ' loop without retrying.
            If cs.Name = "EXPO_MCRESULTS" Then
                Try
                    ACTAPPL.ActFramework.CustomEntities.DeleteCustomEntity(cs)
                Catch ex As Exception
                    MessageBox.Show(String.Format("Error while deleting MailChimp '{0}' table.{1}{2}", cs.DisplayName, vbNewLine, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Exit For

            End If

        Next

        For Each cs In css

            If cs.Name = "EXPO_MCLISTS" Then
                Try
                    ACTAPPL.ActFramework.CustomEntities.DeleteCustomEntity(cs)
                Catch ex As Exception
                    MessageBox.Show(String.Format("Error while deleting MailChimp '{0}' table.{1}{2}", cs.DisplayName, vbNewLine, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Exit For

            End If

        Next

        For Each cs In css

            If cs.Name = "EXPO_MCCAMPAIGNS" Then
                Try
                    ACTAPPL.ActFramework.CustomEntities.DeleteCustomEntity(cs)
                Catch ex As Exception
                    MessageBox.Show(String.Format("Error while deleting MailChimp '{0}' table.{1}{2}", cs.DisplayName, vbNewLine, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Exit For

            End If

        Next

        ' Unlock errors are swallowed, so the Sub ends quietly even when unlocking fails.
        Try
            ACTAPPL.ActFramework.Database.UnlockDatabase()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Deletes only the results sub-entity, with the same lock, name lookup and error reporting as
    ''' DeleteMailChimpTables.
    ''' </summary>
    Sub DeleteResultTable()

        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", ThisAddon.Name, MessageBoxButtons.OK)
            Return
        End If

        ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)
        Dim css = ACTAPPL.ActFramework.CustomEntities.GetCustomSubEntities

        For Each cs In css
            If cs.Name = "EXPO_MCRESULTS" Then
                Try
                    ACTAPPL.ActFramework.CustomEntities.DeleteCustomEntity(cs)
                Catch ex As Exception
                    MessageBox.Show(String.Format("Error while deleting MailChimp '{0}' table.{1}{2}", cs.DisplayName, vbNewLine, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Exit For

            End If

        Next

        Try
            ACTAPPL.ActFramework.Database.UnlockDatabase()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Deletes only the lists sub-entity, matched by EXPO_MCLISTS, with the same handling as
    ''' DeleteMailChimpTables.
    ''' </summary>
    Sub DeleteListTable()

        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", ThisAddon.Name, MessageBoxButtons.OK)
            Return
        End If

        ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)
        Dim css = ACTAPPL.ActFramework.CustomEntities.GetCustomSubEntities


        For Each cs In css
            If cs.Name = "EXPO_MCLISTS" Then
                Try
                    ACTAPPL.ActFramework.CustomEntities.DeleteCustomEntity(cs)
                Catch ex As Exception
                    MessageBox.Show(String.Format("Error while deleting MailChimp '{0}' table.{1}{2}", cs.DisplayName, vbNewLine, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Exit For

            End If

        Next

        Try
            ACTAPPL.ActFramework.Database.UnlockDatabase()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Deletes only the campaigns sub-entity, matched by EXPO_MCCAMPAIGNS, with the same handling
    ''' as DeleteMailChimpTables.
    ''' </summary>
    Sub DeleteCampaignTable()

        If Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", ThisAddon.Name, MessageBoxButtons.OK)
            Return
        End If

        ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)
        Dim css = ACTAPPL.ActFramework.CustomEntities.GetCustomSubEntities

        For Each cs In css

            If cs.Name = "EXPO_MCCAMPAIGNS" Then
                Try
                    ACTAPPL.ActFramework.CustomEntities.DeleteCustomEntity(cs)
                Catch ex As Exception
                    MessageBox.Show(String.Format("Error while deleting MailChimp '{0}' table.{1}{2}", cs.DisplayName, vbNewLine, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                Exit For

            End If

        Next

        Try
            ACTAPPL.ActFramework.Database.UnlockDatabase()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Turns off tracking for every tracked column in the add-on's tables by editing TBL_SYSCOLUMN
    ''' directly. It works in two steps on one command: collect the column IDs, then update them all
    ''' in one statement. Unlike the other routines it makes no administrator check. Every SQL error
    ''' is swallowed, so a failure leaves columns unchanged with no message.
    ''' </summary>
    Sub MakeAllFieldNotTracked()

        ACTAPPL.ActFramework.Database.LockDatabase(DatabaseLockReason.Storing)
        Dim cmd As New SqlClient.SqlCommand
        Dim cnt As New DirectAccess.ACTConnection
        Dim dr As SqlClient.SqlDataReader = Nothing

        Dim tIDs As New List(Of String)

        Try
            ' StartSession supplies the SqlConnection that both the SELECT and the UPDATE run on.
            cmd.Connection = cnt.StartSession(ACTAPPL)
            ' The LIKE pattern takes in every table whose name starts with CUST_EXPO_MC. Only
            ' COLUMNID, field 0, is collected below.
            cmd.CommandText = "SELECT TBL_SYSCOLUMN.COLUMNID, TBL_SYSCOLUMN.COLUMNNAME, TBL_SYSCOLUMN.ISTRACKED, TBL_SYSTABLE.TABLENAME FROM TBL_SYSCOLUMN INNER JOIN TBL_SYSTABLE ON TBL_SYSTABLE.TABLEID = TBL_SYSCOLUMN.TABLEID WHERE     (TBL_SYSTABLE.TABLENAME LIKE 'CUST_EXPO_MC%') AND (TBL_SYSCOLUMN.ISTRACKED = 'True') "
            dr = cmd.ExecuteReader

            If (dr.HasRows) Then

                While (dr.Read())
                    tIDs.Add(dr.Item(0).ToString)

                End While

            End If


        Catch ex As Exception
        Finally
            ' The reader must be closed before the same command and connection run the UPDATE.
            ' SqlClient allows only one open reader per connection unless multiple active result
            ' sets are enabled.
            If (Not dr Is Nothing) Then
                dr.Close()

            End If

        End Try

        ' With no tracked columns, or if the SELECT failed, the list is empty and no UPDATE runs.
        If (tIDs.Count > 0) Then

            Dim paramNames As New List(Of String)

            Try
                ' Each ID gets its own parameter, @id0, @id1 and so on. For three IDs the
                ' statement becomes UPDATE TBL_SYSCOLUMN SET ISTRACKED='False' WHERE COLUMNID
                ' IN(@id0,@id1,@id2). The values are passed as the strings read above and are
                ' never spliced into the SQL text.
                For idx As Integer = 0 To tIDs.Count - 1
                    paramNames.Add("@id" & idx)
                    cmd.Parameters.AddWithValue("@id" & idx, tIDs(idx))
                Next
                Dim res = Join(paramNames.ToArray, ",")
                cmd.CommandText = String.Format("UPDATE TBL_SYSCOLUMN SET ISTRACKED='False' WHERE COLUMNID IN({0})", res)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
            End Try

        End If

        ' As in the delete routines, an unlock failure is ignored.
        Try
            ACTAPPL.ActFramework.Database.UnlockDatabase()
        Catch ex As Exception
        End Try

    End Sub

End Module
