''' <summary>
''' Lets the user choose which autonumber is the default for one ExpoPDF. On load it fills the combo
''' box with a blank entry followed by every autonumber from AutonumberManager, then preselects the
''' one whose name matches the saved default. OK writes the chosen name, or an empty string for the
''' blank entry, to the settings and saves them to file. Cancel leaves the settings untouched, and
''' the caller reads DialogResult to learn the outcome.
''' </summary>
Public Class frmDefaultAutoNumber

#Region "Attributes"
    ''' <summary>
    ''' Set only by the constructor; the load handler reads its saved default and the OK handler
    ''' writes it.
    ''' </summary>
    Private _currentExpoPDF As ExpoPDF
#End Region

#Region "Constructors"
    Public Sub New(ByVal expoPDF As ExpoPDF)
        InitializeComponent()
        _currentExpoPDF = expoPDF
    End Sub
#End Region

#Region "Event Handlers"

    Private Sub frmDefaultAutoNumber_Load(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) Handles Me.Load
        lbPDFName.Text = _currentExpoPDF.Name
        Dim theAutoNumbers = AutonumberManager.GetAutonumbers
        cboAutoNumbers.DisplayMember = "Name"
        ' The blank entry is a String, so TryCast to Autonumber gives Nothing for it, both in the
        ' search below and on OK.
        cboAutoNumbers.Items.Add("")
        If theAutoNumbers.Count > 0 Then
            cboAutoNumbers.Items.AddRange(theAutoNumbers.ToArray)
            If _currentExpoPDF.Settings.SavedSettings.DefaultAutoNumber <> String.Empty Then
                For i As Integer = 0 To cboAutoNumbers.Items.Count - 1
                    Dim currentAutonumber As Autonumber
                    currentAutonumber = TryCast(cboAutoNumbers.Items(i), Autonumber)
                    If currentAutonumber IsNot Nothing Then
                        ' The match ignores case, so a saved "invoice" selects an item named
                        ' "Invoice". If nothing matches, the selection stays at -1.
                        If currentAutonumber.Name.ToLower = _currentExpoPDF.Settings.SavedSettings.DefaultAutoNumber.ToLower Then
                            cboAutoNumbers.SelectedIndex = i
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object,
                                ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object,
                            ByVal e As System.EventArgs) Handles btnOK.Click
        ' Index 0 (blank) clears the saved default; -1 (no selection) leaves it and the settings
        ' file unchanged.
        If cboAutoNumbers.SelectedIndex >= 0 Then
            Dim selectedAutonumber As Autonumber = TryCast(cboAutoNumbers.SelectedItem, Autonumber)
            _currentExpoPDF.Settings.SavedSettings.DefaultAutoNumber = If(selectedAutonumber Is Nothing, String.Empty, selectedAutonumber.Name)
            ' This saves to file at once, on every OK with a selection, even when the value is
            ' unchanged.
            _currentExpoPDF.Settings.SaveToFile()
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#End Region

End Class
