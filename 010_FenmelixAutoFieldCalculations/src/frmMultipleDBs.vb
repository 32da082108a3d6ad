''' <summary>
''' The databases of the table's calculations and series: each is for this database, for all
''' databases, or for another database, which the user logs on to first (clsLogon).
''' </summary>
Friend Class frmMultipleDBs
    Inherits Form

    ''' <summary>
    ''' Each row's Tag holds the CalculationFile that the row shows, and Selected hands it back to
    ''' the button handlers.
    ''' </summary>
    Friend WithEvents lvFiles As New ListView With {.Name = "lvFiles", .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .Location = New Point(12, 12), .Size = New Size(400, 200)}
    Friend WithEvents btnThisDB As New Button With {.Name = "btnThisDB", .Text = "This database", .Location = New Point(12, 222), .Width = 100}
    Friend WithEvents btnAllDBs As New Button With {.Name = "btnAllDBs", .Text = "All databases", .Location = New Point(118, 222), .Width = 100}
    Friend WithEvents btnOtherDB As New Button With {.Name = "btnOtherDB", .Text = "Other database...", .Location = New Point(224, 222), .Width = 110}
    ''' <summary>
    ''' Only the calculation and series files of this table are listed.
    ''' </summary>
    Private ReadOnly _Table As ACTExpo.ACTFunctions.TableType

    Public Sub New(ByVal Table As ACTExpo.ACTFunctions.TableType)
        _Table = Table
        Text = "Multiple Databases"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False
        ClientSize = New Size(424, 290)
        Dim close As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel, .Location = New Point(337, 256)}
        lvFiles.Columns.Add("Calculation or series", 220)
        lvFiles.Columns.Add("Database", 170)
        Controls.AddRange(New Control() {lvFiles, btnThisDB, btnAllDBs, btnOtherDB, close})
        CancelButton = close
        Populate()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from every file in DataPath. Each file is wrapped in a CalculationFile and
    ''' kept only when its TypeOfFile isn't Neither and its Table matches. The second column reads
    ''' "All databases" for the ForAllDBs scope and the file's DatabaseName otherwise. The list is
    ''' cleared first, so the selection is lost after each rebuild.
    ''' </summary>
    Private Sub Populate()
        lvFiles.Items.Clear()
        For Each sFile In IO.Directory.GetFiles(DataPath)
            Dim cf As New CalculationFile(New AFCFile(sFile))
            If cf.TypeOfFile <> TypeOfFile.Neither AndAlso cf.Table = _Table Then
                lvFiles.Items.Add(New ListViewItem({cf.File.DisplayName, If(cf.Scope = CalculationFile.ScopeType.ForAllDBs, "All databases", cf.DatabaseName)}) With {.Tag = cf})
            End If
        Next
    End Sub

    Private Function Selected() As CalculationFile
        ' MultiSelect is off, so at most one row is selected; with none, Nothing tells the
        ' handlers to do nothing.
        If lvFiles.SelectedItems.Count = 0 Then Return Nothing
        Return lvFiles.SelectedItems(0).Tag
    End Function

    Private Sub btnScope_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnThisDB.Click, btnAllDBs.Click
        If Selected() Is Nothing Then Return
        ' One handler serves both buttons, and the sender decides the scope. Selected still finds
        ' the same row here because the list is only rebuilt on the next line.
        Selected.Scope = If(sender Is btnAllDBs, CalculationFile.ScopeType.ForAllDBs, CalculationFile.ScopeType.ForThisDB)
        Populate()
    End Sub

    Private Sub btnOtherDB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOtherDB.Click
        If Selected() Is Nothing Then Return
        Using dlg As New OpenFileDialog With {.Filter = "Database (*.pad)|*.pad"}
            ' Cancelling the file dialog returns before Populate, so the list stays as it was.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            ' The selection's DatabaseFile is set only when the logon to the chosen file succeeds,
            ' after which ACTFM.LogOff is called. A failed logon changes nothing, but the list is
            ' still rebuilt afterwards.
            If clsLogon.LogonFM(New AFCFileInfoExt(dlg.FileName), dlg.FileName, ACTAPPL.ActFramework.CurrentUser.UserLogOn, "") Then
                Selected.DatabaseFile = New ACTExpo.FileInfoExt(dlg.FileName)
                ACTFM.LogOff()
            End If
        End Using
        Populate()
    End Sub
End Class
