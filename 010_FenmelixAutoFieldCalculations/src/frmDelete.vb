''' <summary>
''' Dialog that lists the calculation files, or the calculation series files, of one table that are
''' not scoped to another database, and deletes the chosen one after the user confirms. The
''' constructor fixes which kind of file is shown. Load and every later rebuild scan Plugin.DataPath
''' through Populate, which fills the combo box with AFCFile objects. Deleting a calculation is
''' refused while any series still includes it; otherwise the file is deleted, its assignments are
''' removed and all assignments are saved.
''' </summary>
Friend Class frmDelete

    Dim m_sItem As String
    Dim m_sExtension As String
    Dim m_FileType As Plugin.TypeOfFile
    Dim m_default As AFCFile
    Private m_FieldType As ACTExpo.ACTFunctions.TableType

    ''' <summary>
    ''' CalcSeries selects series files, labelled "Calculation series", instead of single
    ''' calculations. defaultfile is preselected on load when its Fullname matches a listed file.
    ''' </summary>
    Public Sub New(ByVal FieldType As ACTExpo.ACTFunctions.TableType, ByVal CalcSeries As Boolean, ByVal defaultfile As AFCFile)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_FieldType = FieldType
        If CalcSeries Then
            'series
            m_sItem = "Calculation series"
            m_sExtension = ".trg"
            m_FileType = Plugin.TypeOfFile.Series
        Else
            m_sItem = "Calculation"
            m_sExtension = ".cal"
            m_FileType = Plugin.TypeOfFile.Calc
        End If
        m_default = defaultfile

    End Sub

    Private Sub frmDelete_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "Delete " & m_sItem & "s"
        gbSelect.Text = "Select the " & m_sItem & " you want to delete:"
        Populate(m_FieldType, m_default)

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        If cboItems.SelectedIndex > -1 Then

            Dim tmpfi As AFCFile
            tmpfi = cboItems.Items(cboItems.SelectedIndex)
            ' Button2 makes No the default, so pressing Enter does not delete.
            If MessageBox.Show("Are you sure you want to delete '" & tmpfi.DisplayName & "'?" & vbCr _
                & "NOTE: if you assigned this calculation or calculation series to one or more fields, these assignments will be automatically deleted.", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) _
                = DialogResult.Yes Then
                ' The selected file is wrapped again to read its type; series files go straight to
                ' deletion without a membership check.
                Dim clc As New CalculationFile(tmpfi)
                If clc.TypeOfFile = Plugin.TypeOfFile.Series Then
                ElseIf clc.TypeOfFile = Plugin.TypeOfFile.Calc Then
                    Dim tmpChtAry As ArrayList, N As Integer
                    ' Gets the display names of the series that contain this calculation. If there
                    ' are any, they are listed one per line and the handler exits, leaving the
                    ' file and its assignments in place.
                    tmpChtAry = modCalcAndTriggers.GetDisplayNameOfSeriesContainingCalc(clc.File, m_FieldType)
                    If tmpChtAry.Count > 0 Then
                        Dim strMsg As String
                        strMsg = "This calculation cannot be deleted as it is included in the following calculation series:"
                        For N = 0 To tmpChtAry.Count - 1
                            strMsg = strMsg & (vbCrLf & tmpChtAry.Item(N))
                        Next
                        MessageBox.Show(strMsg, Plugin.ThisAddon.Name, MessageBoxButtons.OK)
                        Exit Sub
                    End If
                End If
                Try
                    ' The file is deleted first, then its assignments are removed and saved.
                    ' Failures are reported to the user, and the list is rebuilt either way.
                    clc.File.Delete()
                    Plugin.AssignmentMgr.Remove(clc.File)
                    Plugin.AssignmentMgr.SaveAllAssignments()
                Catch ex As Exception
                    MessageBox.Show("'" & tmpfi.DisplayName & "' could not be deleted completely:" & vbCrLf & ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                ' The list is rebuilt from disk with nothing preselected, so it shows what remains
                ' whether or not the deletion succeeded.
                Populate(m_FieldType, Nothing)
                cboItems.Items.Remove(cboItems.SelectedItem)
                cboItems.Text = ""
            End If
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' A file is added only when its type matches m_FileType, its table equals FieldType and its
    ''' scope is this database or any database. For example, a calculation for the same table that
    ''' is scoped ForAnotherDB is left out.
    ''' </summary>
    Private Sub Populate(ByVal FieldType As ACTExpo.ACTFunctions.TableType, ByVal defaultfi As AFCFile)

        cboItems.Items.Clear()
        Dim clc As CalculationFile, sfile As String, N As Integer
        For Each sfile In System.IO.Directory.GetFiles(Plugin.DataPath)
            clc = New CalculationFile(New AFCFile(sfile))
            If clc.TypeOfFile = m_FileType Then ' Same type of file (series or calc)
                If clc.Table = FieldType Then ' Same Table
                    If clc.Scope <> CalculationFile.ScopeType.ForAnotherDB Then ' Specific to this or any DB.
                        N = (cboItems.Items.Add(clc.File))
                        If Not defaultfi Is Nothing Then
                            If clc.File.Fullname = defaultfi.Fullname Then
                                cboItems.SelectedIndex = N
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' The items are AFCFile objects, so the combo box shows each item's DisplayName property;
        ' btnDelete_Click casts the selected item back to AFCFile.
        cboItems.DisplayMember = "DisplayName"

    End Sub

    Private Sub chkSpecific_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Rebuilds the list with nothing preselected.
        Populate(m_FieldType, Nothing)

    End Sub

End Class
