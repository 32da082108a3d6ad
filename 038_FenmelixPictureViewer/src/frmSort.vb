''' <summary>
''' A dialog for reordering pictures. On Load it lists every non-Nothing entry of the module-wide
''' vImages by its Name. The up and down buttons move the selected entry, and OK copies the list's
''' order into ReturnedValues. The constructor that takes an array writes it into the shared field,
''' which replaces the list seen by all other code. Cancel leaves ReturnedValues as it was.
''' </summary>
Public Class frmSort
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>The sort window over the pictures a viewer hands it.</summary>
    Public Sub New(ByVal images As clsImage())
        Me.New()
        vImages = images
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer
        ' An empty list gives ReDim (-1), which is an empty array. Because Nothing entries were
        ' skipped, the result can be shorter than vImages.
        ReDim ReturnedValues(Me.lstImages.Items.Count - 1)
        For i = 0 To ReturnedValues.GetUpperBound(0)
            ReturnedValues(i) = Me.lstImages.Items(i)
        Next

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    Public ReturnedValues() As Object
    Private Sub frmSort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As integer
        Me.lstImages.DisplayMember = "Name"
        For i = 0 To vImages.GetUpperBound(0)
            If Not vImages(i) Is Nothing Then
                Me.lstImages.Items.Add(vImages(i))
            End If
        Next
        If Me.lstImages.Items.Count > 0 Then
            ' Selecting the first entry gives the buttons an entry to move.
            Me.lstImages.SetSelected(0, True)
        End If
        RefreshButtons()
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim i As Integer
        Dim objTmp As Object
        objTmp = Me.lstImages.SelectedItem
        i = Me.lstImages.SelectedIndex
        Me.lstImages.Items.Remove(objTmp)
        ' The entry is removed and reinserted one slot higher: an entry at index 2 lands at 1 and
        ' stays selected. RefreshButtons disables this button at index 0.
        Me.lstImages.Items.Insert(i - 1, objTmp)
        Me.lstImages.SelectedIndex = i - 1
        RefreshButtons()
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim i As Integer
        Dim objTmp As Object
        objTmp = Me.lstImages.SelectedItem
        i = Me.lstImages.SelectedIndex
        Me.lstImages.Items.Remove(objTmp)
        Me.lstImages.Items.Insert(i + 1, objTmp)
        Me.lstImages.SelectedIndex = i + 1
        RefreshButtons()
    End Sub
    Private Sub RefreshButtons()
        ' Up is disabled at the top and Down at the bottom, and both are disabled for an empty
        ' list or a single entry.
        Me.btnUp.Enabled = (Me.lstImages.Items.Count > 0) AndAlso (Me.lstImages.SelectedIndex <> 0)
        Me.btnDown.Enabled = (Me.lstImages.Items.Count > 0) AndAlso (Me.lstImages.SelectedIndex <> Me.lstImages.Items.Count - 1)
        Me.lstImages.Focus()
    End Sub

    Private Sub lstImages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstImages.SelectedIndexChanged
        RefreshButtons()
    End Sub

End Class
