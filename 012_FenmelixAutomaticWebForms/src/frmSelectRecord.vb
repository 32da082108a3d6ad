''' <summary>
''' Lets the user pick one record from the ACT host's current view to serve as a parent, and hands
''' it back to the frmResultsWithoutParent that opened it. The constructor stores the caller form
''' and an index, and shows a reference value that can be copied to the clipboard. Button1 checks
''' the kind of view, then checks that the view's main entity type matches the parent table type
''' required by the caller's _curForm. Only an accepted record closes the form. On every close,
''' FormClosed hands the record, the stored index and whether the close came from an accepted pick
''' back to the caller.
''' </summary>
Public Class frmSelectRecord
    Private _frmResultsWithoutParent As frmResultsWithoutParent
    Private _selectedIndex As Integer
    ''' <summary>
    ''' Set only when Button1 has accepted a record, so FormClosed can tell an accepted pick from
    ''' any other close.
    ''' </summary>
    Private buttonClicked As Boolean

    ''' <summary>
    ''' Stays Nothing until Button1 accepts a record, so a close without a pick passes Nothing to
    ''' the caller.
    ''' </summary>
    Private selectedRecord As Object = Nothing


    Public Sub New(frm As frmResultsWithoutParent, selectedIndex As Integer, referenceFieldValue As String)
        
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        _frmResultsWithoutParent = frm
        ' Not used here except to be handed back unchanged to AssignCurrentRecord when the form
        ' closes.
        _selectedIndex = selectedIndex
        lbReferenceFieldValue.Text = referenceFieldValue
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Select Case ACTExpo.ACTFunctions.GetCurrentViewGenericMainEntitiesOnlyType(Plugin.ACTAPPL)
            Case ACTExpo.ACTFunctions.GenericViewType.Single

                ' Despite the names, reqParentType is the entity type shown in the view, and
                ' parentType is the type the caller's form requires.
                Dim reqParentType = ACTExpo.ACTFunctions.GetMainEntityTypeFromView(Plugin.ACTAPPL)
                Dim parentType = Data.GetFormParentTableType(_frmResultsWithoutParent._curForm)
                If reqParentType <> parentType Then
                    ' Any table type other than Company, Group or Opportunity keeps the "a
                    ' Contact" wording, for both strings.
                    Dim reqParentTypeString As String = "a Contact"
                    Dim parentTypeString As String = "a Contact"
                    Select Case parentType
                        Case ACTExpo.ACTFunctions.TableType.Company
                            parentTypeString = "a Company"
                        Case ACTExpo.ACTFunctions.TableType.Group
                            parentTypeString = "a Group"
                        Case ACTExpo.ACTFunctions.TableType.Opportunity
                            parentTypeString = "an Opportunity"
                    End Select
                    Select Case reqParentType
                        Case ACTExpo.ACTFunctions.TableType.Company
                            reqParentTypeString = "a Company"
                        Case ACTExpo.ACTFunctions.TableType.Group
                            reqParentTypeString = "a Group"
                        Case ACTExpo.ACTFunctions.TableType.Opportunity
                            reqParentTypeString = "an Opportunity"
                    End Select


                    ' {0} is the form's required type and {1} is the view's type. For example, a
                    ' Company view where a Contact is required reads "select a Contact, not a
                    ' Company".
                    MessageBox.Show(String.Format("Sorry but you need to select {0}, not {1}!", parentTypeString, reqParentTypeString), "Wrong parent type", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Leaves selectedRecord as Nothing, so the form stays open for another try.
                    Exit Sub
                End If

                selectedRecord = ACTExpo.ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL)

            Case ACTExpo.ACTFunctions.GenericViewType.List

                Dim lst = ACTExpo.ACTFunctions.GetCurrentSelectedRecordInListview(Plugin.ACTAPPL)

                ' Zero or several selected rows are rejected, and only exactly one row goes on to
                ' the type check.
                If lst.Count = 0 Then
                    MessageBox.Show("No record is currently selected in this view!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    If lst.Count > 1 Then
                        MessageBox.Show("Please make sure you only select one record!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    ElseIf ACTExpo.ACTFunctions.GetMainEntityTypeFromView(Plugin.ACTAPPL) <> Data.GetFormParentTableType(_frmResultsWithoutParent._curForm) Then
                        MessageBox.Show("Sorry but the selected record is not of the required parent type!", "Wrong parent type", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        Me.selectedRecord = lst(0)
                    End If
                End If

            Case ACTExpo.ACTFunctions.GenericViewType.Unknown
                ' No record is taken, so the form stays open.
                MessageBox.Show("This is not a valid screen for choosing a parent record!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select

        ' Because the form closes only after a record is set, buttonClicked is true solely for
        ' accepted picks.
        If Not selectedRecord Is Nothing Then
            buttonClicked = True
            Me.Close()
        End If
    End Sub

    Private Sub frmSelectRecord_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The third argument is True whenever the form closes without an accepted pick, such as
        ' from the title bar.
        _frmResultsWithoutParent.AssignCurrentRecord(Me.selectedRecord, _selectedIndex, Not buttonClicked)
    End Sub

    Private Sub mnuCopyToClipboard_Click(sender As Object, e As EventArgs) Handles mnuCopyToClipboard.Click
        Clipboard.SetText(lbReferenceFieldValue.Text)
    End Sub
End Class
