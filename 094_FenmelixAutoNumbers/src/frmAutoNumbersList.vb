' Shows the autonumber schemes defined for one table and lets the user add, edit or delete them.
' Populate_List rebuilds the list from AutonumberManager.GetAutonumbers after every successful
' change and reselects the affected scheme by name. Add and Edit open frmAutoNumbersEdit modally
' and use its ReturnedValue when it returns OK, while Delete refreshes with nothing preselected.
' bChanged and the count taken at load decide whether a restart notice is shown, and closing the
' form re-initializes automation for the table.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions

Friend Class frmAutoNumbersList

    Private _curTable As TableType
    ''' <summary>
    ''' Item count after the first load, so the close check can tell whether the table started with
    ''' no schemes.
    ''' </summary>
    Private OriginalSchemeCount As Integer
    Private bChanged As Boolean
    ''' <summary>
    ''' Scheme to preselect when the form loads; Nothing selects the first item instead.
    ''' </summary>
    Private _curAn As Autonumber

    Public Sub New(ByVal curTable As TableType, ByVal curAn As Autonumber)
	
        MyBase.New
        InitializeComponent
        Me._curTable = curTable
        Me._curAn = curAn
		
    End Sub

    Private Sub frmAutoNumbersList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		
        Me.Text = (Me._curTable.ToString + " Autonumbers List")
        Me.Populate_List(Me._curAn)
        Me.OriginalSchemeCount = Me.lstAutoNumbers.Items.Count
        Me.lstAutoNumbers.Focus
        Me.ToggleButtons
		
    End Sub

    Private Sub lstAutoNumbers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstAutoNumbers.SelectedIndexChanged
		
        Me.ToggleButtons
		
    End Sub

    Private Sub ToggleButtons()
		
        ' Edit and Delete work on a single scheme, so both need exactly one selected item.
        Me.btnEdit.Enabled = (Me.lstAutoNumbers.SelectedItems.Count = 1)
        Me.btnDelete.Enabled = (Me.lstAutoNumbers.SelectedItems.Count = 1)
		
    End Sub

    Private Sub Populate_List(ByVal SelectedValue As Autonumber)
		
        Dim num As Integer
        Dim j As Integer
        Dim sel As Autonumber
        Me.lstAutoNumbers.DisplayMember = "Name"
        Me.lstAutoNumbers.DataSource = AutonumberManager.GetAutonumbers(Me._curTable)
        ' Matching is by Name, not by object reference; if no name matches, whatever selection the
        ' binding left stays in place.
        If (Not SelectedValue Is Nothing) Then
            num = 0
            j = (Me.lstAutoNumbers.Items.Count - 1)
            Do While (num <= j)
                sel = CType(Me.lstAutoNumbers.Items.Item(num), Autonumber)
                If (sel.Name = SelectedValue.Name) Then
                    Me.lstAutoNumbers.SelectedIndex = num
                    Exit Do
                End If
                num = (num + 1)
            Loop
        ElseIf (Me.lstAutoNumbers.Items.Count > 0) Then
            Me.lstAutoNumbers.SelectedIndex = 0
            Me.btnDelete.Enabled = (Not Me.lstAutoNumbers.Items.Item(0) Is Nothing)
            Me.btnEdit.Enabled = (Not Me.lstAutoNumbers.Items.Item(0) Is Nothing)
        ElseIf (Me.lstAutoNumbers.Items.Count = 0) Then
            Me.btnDelete.Enabled = False
            Me.btnEdit.Enabled = False
        End If
		
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
		
        Dim frmEdit As frmAutoNumbersEdit
        ' Passes Nothing where Edit passes the selected scheme.
        frmEdit = New frmAutoNumbersEdit(Nothing, Me._curTable)
        Select Case frmEdit.ShowDialog
            Case DialogResult.OK
                Me.bChanged = True
                Me.Populate_List(frmEdit.ReturnedValue)
                Exit Select
        End Select
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        frmEdit.Dispose
        Me.lstAutoNumbers.Focus
		
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
		
        Dim frmEdit As frmAutoNumbersEdit
        frmEdit = New frmAutoNumbersEdit(CType(Me.lstAutoNumbers.SelectedItem, Autonumber), Me._curTable)
        Select Case frmEdit.ShowDialog
            Case DialogResult.OK
                Me.bChanged = True
                Me.Populate_List(frmEdit.ReturnedValue)
                Exit Select
        End Select
        frmEdit.Dispose
        Me.lstAutoNumbers.Focus
		
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
		
        Dim sel As Autonumber
        sel = CType(Me.lstAutoNumbers.SelectedItem, Autonumber)
        If (MessageBox.Show(("Are you sure you want to delete '" + sel.Name + "'?"), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes) Then
            ' On success the list reloads with no preselection, so the first remaining scheme, if
            ' any, gets selected.
            If sel.Delete Then
                Me.Populate_List(Nothing)
            Else
                MessageBox.Show("Unable to delete the selected Autonumber!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
            End If
        End If
        Me.lstAutoNumbers.Focus
		
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
		
        ' For example, if the form opened with 0 schemes and one was added, the count is 1 and
        ' OriginalSchemeCount is 0, so the notice appears. Opening with 2 schemes and adding a
        ' third shows nothing.
        If (Me.bChanged AndAlso (Me.lstAutoNumbers.Items.Count > 0) AndAlso (Me.OriginalSchemeCount = 0)) Then
            MessageBox.Show("You need to close ACT! for the changes to take effect.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
        Me.Close
		
    End Sub

    Private Sub frmAutoNumbersList_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
		
        ' Runs however the form is closed, including the title bar button, not just through
        ' btnClose.
        AutomationManager.InitializeAutomation(Me._curTable)
		
    End Sub

End Class
