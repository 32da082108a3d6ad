' Fills an empty ID field with each record's own ID across a whole record list, on a worker thread
' that reports to a progress form. The caller sets frm, curViewType, RecordList and IDField, then
' calls Go. Go waits for the worker while pumping messages. Start runs the loop and then resets
' the form's cursor and relabels its button "Close".
Imports ACTFct = Fenmelix.ACTExpo.ACTFunctions

Friend Class ThreadCalc
    Private thread As System.Threading.Thread
    Public frm As frmProgressBar
    Public curViewType As ACTFct.ViewType
    Public RecordList As Object
    Public IDField As Act.Framework.MutableEntities.MutableEntityFieldDescriptor

    Sub New()
    End Sub

    Public Sub Go()
        Dim threadstart As New Threading.ThreadStart(AddressOf Start)
        thread = New Threading.Thread(threadstart)
        thread.Start()
        ' Returns once the job is done; meanwhile the worker's Invoke calls are let through.
        Do Until thread.Join(50)
            Application.DoEvents()
        Loop
    End Sub

    Private Sub Start()
        TreatCurrentList()
        frm.ResetMouseIcon()
        frm.UpdateCancelButton("Close")
    End Sub

    Private Sub TreatCurrentList()
        'Variables declaration
        If RecordList Is Nothing Then Exit Sub
        Dim IntRowNb As Integer
        ' RecordList is an Object, so Count, indexing, ID and Update are all resolved at run time.
        Dim count As Integer = RecordList.count

        frm.TopMost = True
        frm.UpdateCancelButton("Cancel")

        Dim msg As String = Nothing
        ' View types not listed leave msg as Nothing, so the label shows only the two numbers.
        Select Case curViewType
            Case ACTFct.ViewType.Contacts
                msg = " contacts processed out of "
            Case ACTFct.ViewType.Companies
                msg = " companies processed out of "
            Case ACTFct.ViewType.Groups
                msg = " groups processed out of "
            Case ACTFct.ViewType.Opportunities
                msg = " opportunities processed out of "
        End Select

        For IntRowNb = 0 To count - 1
            Try
                ' Only empty field values are filled, and a failure on one record is skipped so
                ' the loop goes on.
                Dim id As String = IDField.GetValue(RecordList(IntRowNb))
                If id = String.Empty Then
                    IDField.SetValue(RecordList(IntRowNb), RecordList(IntRowNb).ID.ToString)
                    Debug.Print(RecordList(IntRowNb).ID.ToString)
                End If
            Catch ex As Exception
                'Do nothing
            End Try
            ' For example, with 10 records, after index 4 the bar shows 100*5/10 = 50.
            frm.UpdateProgressBar(CInt(100 * (IntRowNb + 1) / count))
            frm.UpdateLabel(IntRowNb + 1 & msg & count)
            RecordList(IntRowNb).Update()
            ' Cancellation is checked after each record is saved, and Start still resets the form
            ' afterwards.
            If frm.OperationCancelled = True Then Exit Sub
        Next
    End Sub

End Class
