' Part of the stand-in for the host's Act.UI: a detail view's Documents tab ("libraryTab"). Its tool
' strip's Add Document button ("addDocumentButton", File... attaches a file to the record as a Library
' Document history), its grid of the record's attached documents (read again when the tab is chosen or
' the view shown), and the grid's context menu (&Open, &Remove: deletes the document's history).
Namespace Act.UI
    Friend Class DocumentsTab
        Private ReadOnly View As DetailView
        Private ReadOnly Grid As Act.Shared.Windows.Forms.ActFlexGrid

        Friend Sub New(ByVal view As DetailView)
            Me.View = view
            Dim page = view.Tabs.TabPages("libraryTab")
            Grid = CType(page.Controls.Find("grid", True)(0), Act.Shared.Windows.Forms.ActFlexGrid)
            Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            For Each c In {"AttachmentDisplayName:Name", "AttachmentFileSizeDisplay:Size", "AttachmentFileType:Type", "AttachmentLastModified:Modified", "AttachmentFileName:File"}
                Grid.Columns.Add(c.Split(":"c)(0), c.Split(":"c)(1))
            Next
            Dim add As New ToolStripDropDownButton("Add Document") With {.Name = "addDocumentButton"}
            add.DropDownItems.Add("File...", Nothing, AddressOf AddFile)
            CType(page.Controls.Find("toolStrip", True)(0), ToolStrip).Items.Add(add)
            Grid.ContextMenu = New ContextMenu({New MenuItem("&Open", Sub() If Selected() IsNot Nothing Then Process.Start(CStr(Selected()("AttachmentFileName")))),
                                                New MenuItem("&Remove", AddressOf Remove)})
            AddHandler view.Tabs.SelectedIndexChanged, Sub() If view.Tabs.SelectedTab Is page Then Fill()
            AddHandler view.VisibleChanged, Sub() If view.Visible Then Fill()
        End Sub

        Private Function Record() As Act.Framework.MutableEntities.MutableEntity
            If ActApplication.Instance Is Nothing Then Return Nothing
            Return TryCast(CallByName(ActApplication.Instance.ApplicationState, "Current" & View.RecordType, CallType.Get), Act.Framework.MutableEntities.MutableEntity)
        End Function

        Private Function Selected() As DataRowView
            Return If(Grid.SelectedRows.Count = 1, TryCast(CType(Grid.SelectedRows(0), C1.Win.C1FlexGrid.Row).DataSource, DataRowView), Nothing)
        End Function

        ''' <summary>Reads the record's documents: the attachments of its histories.</summary>
        Friend Sub Fill()
            Dim table As New DataTable()
            For Each c In {"AttachmentDisplayName", "AttachmentFileSizeDisplay", "AttachmentFileType", "AttachmentLastModified", "AttachmentFileName", "AttachmentFileSize", "HISTORYID"}
                table.Columns.Add(c)
            Next
            Dim current = Record()
            If current IsNot Nothing Then
                For Each h In ActApplication.Instance.ActFramework.Histories.GetHistories(Nothing, current, Nothing, True).Where(Function(x) x.Attachment IsNot Nothing)
                    Dim file As New IO.FileInfo(h.Attachment.FileName)
                    Dim size = If(file.Exists, file.Length, 0L)
                    table.Rows.Add(h.Attachment.DisplayName, Math.Ceiling(size / 1024) & " KB", file.Extension, If(file.Exists, file.LastWriteTime.ToString(), ""), file.FullName, size, h.ID.ToString())
                Next
            End If
            Grid.DataSource = table.DefaultView
        End Sub

        Private Sub AddFile(ByVal sender As Object, ByVal e As EventArgs)
            Using dialog As New OpenFileDialog With {.Title = "Attach File"}
                If dialog.ShowDialog() <> DialogResult.OK Then Return
                Dim fw = ActApplication.Instance.ActFramework
                Dim history = fw.Histories.CreateHistory()
                history.StartTime = Now
                history.EndTime = history.StartTime
                history.Regarding = IO.Path.GetFileName(dialog.FileName)
                history.Attachment = fw.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.History, dialog.FileName, history.Regarding, False)
                history.HistoryType = New Act.Framework.Histories.HistoryType(Act.Framework.Histories.SystemHistoryType.LibraryDocument)
                CallByName(history, View.RecordType & "List", CallType.Let, CallByName(CallByName(fw, If(View.RecordType = "Company", "Companies", View.RecordType & "s"), CallType.Get), If(View.RecordType = "Company", "GetCompanies", "Get" & View.RecordType & "s") & "ByID", CallType.Method, Nothing, {Record().ID}))
                history.Update()
            End Using
            Fill()
        End Sub

        Private Sub Remove(ByVal sender As Object, ByVal e As EventArgs)
            Dim row = Selected()
            If row Is Nothing Then Return
            Dim fw = ActApplication.Instance.ActFramework
            fw.Histories.DeleteHistory(fw.Histories.GetHistories(Nothing, Record(), Nothing, True).First(Function(h) h.ID.ToString() = CStr(row("HISTORYID"))))
            Fill()
        End Sub
    End Class
End Namespace
