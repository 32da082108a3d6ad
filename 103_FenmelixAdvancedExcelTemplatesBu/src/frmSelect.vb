' Dialog that lets the user choose one of a table's AutoNumber schemes, or none. Load fills the
' combo box and preselects the scheme passed to the constructor. OK stores the choice in
' ReturnedValue and closes with DialogResult.OK, which callers check before reading the value.
Imports Fenmelix.AlleVo

Public Class frmSelect
    Private _Table As ACTFunctions.TableType
    Private _SelectedScheme As String
    ''' <summary>
    ''' Holds the chosen scheme name, or an empty string for none. It is set only when OK is
    ''' clicked.
    ''' </summary>
    Public ReturnedValue As Object
    Private Plugin As System.Reflection.Assembly
    Private PluginComponent As Object

    Public Sub New(ByVal Table As ACTFunctions.TableType, ByVal SelectedScheme As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Table = Table
        _SelectedScheme = SelectedScheme

    End Sub

    Private Sub frmSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboAutoNumber.Items.Clear()
        ' Autonumber items display their Name property. The " None" entry is a plain string at
        ' index 0 and serves as the fallback selection.
        cboAutoNumber.DisplayMember = "Name"
        Dim Autonumbers As Generic.List(Of Autonumber) = AutonumberManager.GetAutonumbers(_Table)
        cboAutoNumber.Items.Add(" None")
        If Not Autonumbers Is Nothing Then
            For Each Autonumber As Autonumber In Autonumbers
                cboAutoNumber.Items.Add(Autonumber)
            Next
        End If
        If cboAutoNumber.Items.Count > 0 Then
            Dim index As Integer
            For index = 0 To cboAutoNumber.Items.Count - 1
                If TypeOf cboAutoNumber.Items(index) Is Autonumber Then
                    Dim CurrentAutoNumber As Autonumber = CType(cboAutoNumber.Items(index), Autonumber)
                    ' Stops at the first scheme whose name equals the passed value. If none
                    ' matches, including when the value is empty, index 0 (" None") is selected.
                    If CurrentAutoNumber.Name = _SelectedScheme Then
                        cboAutoNumber.SelectedIndex = index
                        Exit For
                    End If
                End If
            Next
            If cboAutoNumber.SelectedIndex = -1 Then
                cboAutoNumber.SelectedIndex = 0
            End If
        End If
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If cboAutoNumber.SelectedIndex <> -1 Then
            ' The " None" string is not an Autonumber, so choosing it returns an empty string.
            If TypeOf cboAutoNumber.SelectedItem Is Autonumber Then
                Me.ReturnedValue = cboAutoNumber.SelectedItem.Name
            Else
                Me.ReturnedValue = ""
            End If
        Else
            Me.ReturnedValue = ""
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
