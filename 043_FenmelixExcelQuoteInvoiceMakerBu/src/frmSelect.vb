''' <summary>
''' Modal picker that lists the numbering schemes found by AutonumberManager after a None entry, and
''' preselects the one whose name matches the scheme passed in. The table given to the constructor
''' goes to AutonumberManager when the form loads. On OK, the chosen name, or String.Empty for None,
''' is left in ReturnedValue for the caller to read after ShowDialog.
''' </summary>
Public Class frmSelect
    Public ReturnedValue As Object
    Private Plugin As System.Reflection.Assembly
    Private PluginComponent As Object
    Private _Table As ACTExpo.ACTFunctions.TableType
    Private _SelectedScheme As String

    Public Sub New(ByVal Table As ACTExpo.ACTFunctions.TableType, ByVal SelectedScheme As String)
        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez du code d'initialisation après l'appel à InitializeComponent()
        _Table = Table
        _SelectedScheme = SelectedScheme
    End Sub

    Private Sub frmSelect_Load(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles MyBase.Load
        cboAutoNumber.Items.Clear()
        ' With DisplayMember set to Name, scheme objects show their Name, while the plain None
        ' string shows as itself.
        cboAutoNumber.DisplayMember = "Name"
        Dim nAutoNumber As Integer
        Dim liAutoNumbers As List(Of Autonumber) = AutonumberManager.GetAutonumbers(_Table)
        ' The None entry is always first, so the count check below always passes and index 0 is
        ' always available as the fallback.
        cboAutoNumber.Items.Add(" None")
        If Not liAutoNumbers Is Nothing Then
            For Each AutoNumberItem As Autonumber In liAutoNumbers
                If AutoNumberItem.Name <> "" Then
                    cboAutoNumber.Items.Add(AutoNumberItem)
                End If
            Next
        End If
        If cboAutoNumber.Items.Count > 0 Then
            For nAutoNumber = 0 To cboAutoNumber.Items.Count - 1
                If TypeOf cboAutoNumber.Items.Item(nAutoNumber) Is Autonumber Then
                    Dim TestScheme As Autonumber = cboAutoNumber.Items.Item(nAutoNumber)
                    If TestScheme.Name = _SelectedScheme Then
                        cboAutoNumber.SelectedIndex = nAutoNumber
                        Exit For
                    End If
                End If
            Next
            ' If nothing matches, including when the name is empty or unknown, the selection falls
            ' back to None.
            If cboAutoNumber.SelectedIndex = -1 Then cboAutoNumber.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles btnOK.Click
        With Me
            ' Only a scheme object yields a name. The None entry or no selection yields
            ' String.Empty.
            If .cboAutoNumber.SelectedIndex <> -1 Then
                If TypeOf .cboAutoNumber.SelectedItem Is Autonumber Then
                    Me.ReturnedValue = .cboAutoNumber.SelectedItem.Name
                Else
                    Me.ReturnedValue = String.Empty
                End If
            Else
                Me.ReturnedValue = String.Empty
            End If
            ' Setting DialogResult closes the modal form and makes ShowDialog return OK.
            Me.DialogResult = DialogResult.OK
        End With

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
