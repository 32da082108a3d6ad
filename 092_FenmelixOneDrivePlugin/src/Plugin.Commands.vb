Imports Act.Framework
Imports Act.UI

Partial Module Plugin

    ''' <summary>
    ''' Returns the event args whether the form is confirmed or cancelled, and Nothing after an
    ''' error has been logged and shown.
    ''' </summary>
    Public Function OnOneDriveConfigClick(ByVal s As Object, ByVal e As WidgetEventArgs) As Object
        Try
            
            Dim frmOptions = New frmMain()

            If frmOptions.ShowDialog() = DialogResult.OK Then
                ' The chosen default folder is read for the next loads.
                Initialize_DefaultUploadFolder()
            End If

            Return e
        Catch ex As Exception
            ShowExceptionMessage("OnOneDriveConfigClick", ex)
            Return Nothing
        End Try
    End Function


    Public Function OnOneDriveLoadClick(ByVal s As Object, ByVal e As WidgetEventArgs) As Object
        Try

            Dim viewContext As FileBrowserContext = New FileBrowserContext

            viewContext.CurrentRemotePath = DefaultUploadFolder.Path

            'choose view between the remote files or stream file associated to the contact
            viewContext.CurrentMode = FileBrowserMode.Browse


            Dim oneDriveBP = New LoadFilesBP(viewContext)
            Dim previouslySelectedFolder = oneDriveBP.Run(ActiveOwner)

            'the ok button wasn't triggered or files weren't selected
            If viewContext.UserRejectedSelection OrElse _
                Not viewContext.SelectedFiles AndAlso viewContext.LinkedFiles.Count <= 0 Then


                'refresh the view if the one drive options were changed through the default UI right click or
                'if the user import a mailside file
                If viewContext.RefreshView Then
                    ' Reopens the browser by calling itself; its result is ignored, so this call
                    ' still returns e.
                    OnOneDriveLoadClick(Nothing, Nothing)
                End If

                Return e
            End If

            'import all the linked file (not on the remote yet) and upload them in one step untyl you clear the collection
            While viewContext.LinkedFiles.Count > 0

                ' Entry 0 is read on each pass, so the loop ends only once LinkedFiles is empty.
                Dim linkedFile = viewContext.LinkedFiles(0)

                ' An entry whose file is gone from disk is neither imported nor uploaded.
                If System.IO.File.Exists(linkedFile.FullName) Then

                    Dim uploadString = iniSettings.GetKeyValue("OneDrive", "UploadOption")

                    ' Upload happens only when UploadOption is exactly "2"; a missing key or any
                    ' other value, such as "1", imports instead.
                    If IsNothing(uploadString) OrElse uploadString <> "2" Then
                        'don't upload, just import the files
                        linkedFile.ImportAttachment(CurrentContact, viewContext.CurrentRemotePath)

                    Else
                        ' Nothing comes back when the upload raised a OneDriveException, and then
                        ' no document is recorded for the contact.
                        Dim remoteFile = UploadFile(linkedFile.FullName, viewContext.CurrentRemotePath)
                        If Not IsNothing(remoteFile) Then
                            'only undestructive non dirty field (the Linked property)
                            Act.CurrentContact.Document.Insert(remoteFile.Name, _
                                            remoteFile.Id, _
                                            remoteFile.Size, _
                                            CurrentContact.ContactId, _
                                            remoteFile.Path, _
                                            remoteFile.UpdatedDate, _
                                            Nothing, _
                                            remoteFile.LastModified, _
                                            "OneDrive")
                        End If

                        ' Disposed only on the upload branch, whether or not a remote file came
                        ' back.
                        linkedFile.Dispose()

                    End If

                Else
                    viewContext.LinkedFiles.Remove(linkedFile)
                End If

            End While


            'the view context refresh the browser only if the futur upload fail
            If viewContext.SelectedFiles Then
                ' Reopens the browser so the view shows the state after this batch.
                OnOneDriveLoadClick(Nothing, Nothing)
            End If

            Return e
        Catch ex As Exception
            ShowExceptionMessage("OnOneDriveLoadClick", ex)
            Return Nothing
        End Try

    End Function

  

End Module
