''' <summary>
''' The indicator's settings (written here: the part opens it and holds its sort and its add/edit
''' window): the links of TimeZones.txt, one row a first reference value and second criteria with its
''' time zone, sorted by ListViewComparer; Add, Edit (the zone only) and Delete write the file at once.
''' </summary>
Public Class frmSettings

    Private _clt As Component.CurrentLocalTimeIndicator

    Public Sub New(ByVal clt As Component.CurrentLocalTimeIndicator)
        InitializeComponent()
        _clt = clt
    End Sub

    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If _clt.FirstReferenceField() IsNot Nothing Then colFirstValue.Text = _clt.FirstReferenceField().DisplayName
        lvTimeZones.ListViewItemSorter = New ListViewComparer
        FillList()
    End Sub

    Private Sub FillList()
        lvTimeZones.Items.Clear()
        If _clt.ini Is Nothing OrElse Not IO.File.Exists(_clt.ini.Filename) Then Return
        For Each section As String In _clt.ini.GetSectionNames()
            For Each key As String In _clt.ini.GetSectionKeys(section)
                ' A line with nothing before its "=" gives an empty name.
                If key = "" Then Continue For
                Dim id As String = _clt.ini.GetKeyValue(section, key)
                Dim tzi As TimeZoneInfo = FindZone(id)
                Dim item As New ListViewItem(New String() {section, key, If(tzi Is Nothing, id, tzi.DisplayName)})
                item.Tag = tzi
                lvTimeZones.Items.Add(item)
            Next
        Next
    End Sub

    Private Shared Function FindZone(ByVal id As String) As TimeZoneInfo
        Try
            Return TimeZoneInfo.FindSystemTimeZoneById(id)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim frm As New frmAddTimeZone(_clt, "", "", Nothing)
        If frm.ShowDialog = DialogResult.OK Then
            _clt.ini.SetKeyValue(frm.cboFirstField.Text, frm.SecondValue, DirectCast(frm.cboTimeZone.SelectedItem, TimeZoneInfo).Id)
            FillList()
        End If
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click, lvTimeZones.DoubleClick
        If lvTimeZones.SelectedItems.Count = 0 Then Return
        Dim item As ListViewItem = lvTimeZones.SelectedItems(0)
        Dim frm As New frmAddTimeZone(_clt, item.Text, item.SubItems(1).Text, DirectCast(item.Tag, TimeZoneInfo))
        If frm.ShowDialog = DialogResult.OK Then
            If frm.cboFirstField.Text <> item.Text Then _clt.ini.DeleteKey(item.Text, item.SubItems(1).Text)
            _clt.ini.SetKeyValue(frm.cboFirstField.Text, item.SubItems(1).Text, DirectCast(frm.cboTimeZone.SelectedItem, TimeZoneInfo).Id)
            FillList()
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If lvTimeZones.SelectedItems.Count = 0 Then Return
        _clt.ini.DeleteKey(lvTimeZones.SelectedItems(0).Text, lvTimeZones.SelectedItems(0).SubItems(1).Text)
        FillList()
    End Sub

End Class
