''' <summary>
''' Edits the relationship list for one control, identified by the index passed to the constructor.
''' On load the list is read through clsRelationshipFile and shown one entry per line. OK writes the
''' text back with line breaks turned into tabs, and Cancel discards it. Button1 opens
''' frmPreferences to choose the folder for relationship files and stores the choice in
''' Preferences.ini under the application path.
''' </summary>
Public Class frmRelations
    Inherits System.Windows.Forms.Form

    Dim Relation() As String
    Dim m_ControlIndex As String

    Dim RelFile As clsRelationshipFile

    Public Sub New(ByVal ControlIndex As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_ControlIndex = ControlIndex
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' RelFile is created in Load, so this guard matters only if Load never ran.
        If Not RelFile Is Nothing Then
            RelFile.SetRelations = txtRelations.Text.Replace(vbCrLf, vbTab)
        End If
        Me.Close()
    End Sub

    Private Sub frmRelations_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CInt throws if the index text is not numeric.
        RelFile = New clsRelationshipFile(CInt(m_ControlIndex))

        Relation = RelFile.Relations

        If Not Relation Is Nothing Then
            For i As Integer = 0 To UBound(Relation)
                ' Empty entries are dropped, so {"a", "", "b"} becomes the two lines a and b.
                If Relation(i) <> "" Then
                    If txtRelations.Text = "" Then
                        txtRelations.Text = Relation(i)
                    Else
                        txtRelations.Text &= vbCrLf & Relation(i)
                    End If
                End If
            Next i
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim PrefFile As FileInfoExt = New FileInfoExt(Plugin.cAppPath & "\Preferences.ini")
        Dim Reader As IniReader
        Dim PrefLocation As String
        If PrefFile.Exists Then
            Reader = New IniReader(PrefFile.Fullname, True)
            PrefLocation = Reader.GetKeyValue(clsRelationshipFile.cSection, clsRelationshipFile.cFolderKey, "")
        End If

        ' PrefLocation is still Nothing when the file is absent, and Nothing compares equal to
        ' String.Empty in VB, so both cases fall back to the application path.
        If PrefLocation = String.Empty Then PrefLocation = Plugin.cAppPath

        Dim frmPref As frmPreferences = New frmPreferences("Options", PrefLocation, "Please select the folder where you want your relationship files to be located.")

        If frmPref.ShowDialog() = DialogResult.OK Then
            If PrefLocation <> frmPref.ReturnedLocation Then
                ' The reader is created here only when Preferences.ini did not exist earlier, so
                ' the new value is written to that same path.
                If Reader Is Nothing Then
                    Reader = New IniReader(PrefFile.Fullname, True)
                End If

                Reader.SetKeyValue(clsRelationshipFile.cSection, clsRelationshipFile.cFolderKey, frmPref.ReturnedLocation, False)
            End If
        End If
        ' ShowDialog does not dispose the form, so it is released here.
        frmPref.Dispose()
    End Sub

End Class
