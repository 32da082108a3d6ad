''' <summary>
''' Dialog that enters or edits one record for a clsScheme. It has a reference text box plus one
''' generated label and text box for each target field display name, laid out in columns of ten. The
''' constructor builds and positions these controls, sizes the group and the form, and then fills in
''' any existing clsDataSet. Load moves the focus to the first empty box. OK packs the reference and
''' the field texts into ReturnedDS, joining the field texts with Plugin.SEPARATOR in display-name
''' order.
''' </summary>
Public Class frmInput

    Private _Scheme As clsScheme
    Public ReturnedDS As clsDataSet
    ''' <summary>
    ''' Starts with no slots and is resized to one slot per display name. Slot i holds the box for
    ''' DisplayNames(i), and that same position is used to load values and to return them.
    ''' </summary>
    Private _txtBoxes() As System.Windows.Forms.TextBox = New System.Windows.Forms.TextBox() {}
    Private _ds As clsDataSet

    ''' <summary>
    ''' Layout values are in pixels. The row pitch is interval, so row n of a column sits at 18 + (n
    ''' - 1) * 25.
    ''' </summary>
    Private LeftPos As Integer = 15
    Private TopPos As Integer = 18
    Private interval As Integer = 25
    Private LabelWidth As Integer = 117
    Private LabelHeight As Integer = 26
    Private TextBoxWidth As Integer = 138

    Public Sub New(ByVal scheme As clsScheme, ByVal ds As clsDataSet)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _Scheme = scheme

        Dim i As Integer
        Dim DisplayNames() As String = _Scheme.GetTargetFieldDisplayNames

        'Reference Label and Textbox
        If _Scheme.ReferenceField.DisplayName <> String.Empty Then
            lblRef.Left = LeftPos : lblRef.Width = LabelWidth : lblRef.Height = LabelHeight
            lblRef.TextAlign = ContentAlignment.MiddleRight : lblRef.Text = _Scheme.ReferenceField.DisplayName
            lblRef.ForeColor = Color.Red
            txtRef.Left = lblRef.Left + lblRef.Width + 5 : txtRef.Width = TextBoxWidth : txtRef.ForeColor = Color.Red
            GroupBox1.Controls.Add(txtRef)
            GroupBox1.Controls.Add(lblRef)
        End If

        'Create labels and text boxes
        If DisplayNames IsNot Nothing Then
            ' If DisplayNames is Nothing, no slots are made. The load and OK loops then touch no
            ' field boxes.
            ReDim Preserve _txtBoxes(0 To DisplayNames.GetUpperBound(0))

            Dim txtbx As System.Windows.Forms.TextBox
            ' An upper bound below 10 means up to ten names, which fit in one column. Below 20
            ' gives two columns, and anything more gives three. For example, 15 names have an
            ' upper bound of 14, so indexes 0 to 9 fill column one and 10 to 14 fill column two.
            If DisplayNames.GetUpperBound(0) < 10 Then

                For i = 0 To DisplayNames.GetUpperBound(0)
                    AddTextBox1ereCol(i + 1, DisplayNames(i))
                Next
                txtbx = _txtBoxes(_txtBoxes.GetUpperBound(0))

            ElseIf DisplayNames.GetUpperBound(0) < 20 Then
                ' Each column needs 280 px, so the group is doubled here and tripled in the
                ' three-column branch.
                GroupBox2.Width = GroupBox2.Width * 2
                For i = 0 To 9
                    AddTextBox1ereCol(i + 1, DisplayNames(i))
                Next

                For i = 10 To DisplayNames.GetUpperBound(0)
                    AddTextBox2emeCol(i + 1, DisplayNames(i))
                Next

                ' With two columns, the first column always holds 10 rows, so its tenth box
                ' sets the group height. That box's top is 18 + 9 * 25 + 3 = 246.
                txtbx = _txtBoxes(9)
                Me.Width = GroupBox2.Left * 2 + GroupBox2.Width + 10


            Else
                GroupBox2.Width = GroupBox2.Width * 3
                For i = 0 To 9
                    AddTextBox1ereCol(i + 1, DisplayNames(i))
                Next

                For i = 10 To 19
                    AddTextBox2emeCol(i + 1, DisplayNames(i))
                Next

                For i = 20 To DisplayNames.GetUpperBound(0)
                    AddTextBox3emeCol(i + 1, DisplayNames(i))
                Next

                ' The third column can grow past ten rows. When it holds more than ten entries,
                ' the last box is the lowest one; otherwise the tenth box is. For example, 35
                ' names give 34 - 20 = 14 > 9, so box 34 is chosen; 25 names give 4, so box 9 is
                ' chosen.
                txtbx = _txtBoxes(If(DisplayNames.GetUpperBound(0) - 20 > 9, DisplayNames.GetUpperBound(0), 9))
                Me.Width = GroupBox2.Left * 2 + GroupBox2.Width + 10

            End If

            ' The group ends 15 px below the lowest box, and the form is kept 140 px taller than
            ' the group.
            GroupBox2.Height = txtbx.Top + txtbx.Height + 15
            Me.Height = GroupBox2.Height + 140
        End If

        'In case of updating an existing record --> Display data
        If ds IsNot Nothing Then
            txtRef.Text = ds.ReferenceValue
            Dim values() As String = ds.GetAssociatedValues

            If values IsNot Nothing Then
                ' Values are matched to boxes by position. A value with no matching box raises an
                ' error that the empty Catch ignores, so surplus values are simply not shown.
                For i = 0 To values.GetUpperBound(0)
                    Try
                        _txtBoxes(i).Text = values(i)
                    Catch ex As Exception
                    End Try
                Next
            End If
        End If

    End Sub

    Private Sub AddTextBox1ereCol(ByVal pos As Integer, ByVal FieldName As String)

        Dim txtbx As New TextBox, lbl As New Label

        lbl.Left = LeftPos
        ' pos is 1-based, so pos 3 gives a top of 18 + 2 * 25 = 68. The text box sits 3 px lower
        ' than its label.
        lbl.Top = TopPos + (pos - 1) * interval
        lbl.Width = LabelWidth
        lbl.Height = LabelHeight
        lbl.TextAlign = ContentAlignment.MiddleRight
        lbl.Text = FieldName

        txtbx.Left = lbl.Left + lbl.Width + 5
        txtbx.Top = lbl.Top + 3
        txtbx.Width = TextBoxWidth
        ' Using pos as the TabIndex makes the tab order follow the field order.
        txtbx.TabIndex = pos
        GroupBox2.Controls.Add(txtbx)
        GroupBox2.Controls.Add(lbl)


        _txtBoxes(pos - 1) = txtbx

    End Sub

    Private Sub AddTextBox2emeCol(ByVal pos As Integer, ByVal FieldName As String)

        Dim txtbx As New TextBox, lbl As New Label

        ' The second column is shifted 280 px to the right, and its rows restart at the top from
        ' pos 11. The third column does the same at 560 px from pos 21.
        lbl.Left = LeftPos + 280
        lbl.Top = TopPos + (pos - 11) * interval
        lbl.Width = LabelWidth
        lbl.Height = LabelHeight
        lbl.TextAlign = ContentAlignment.MiddleRight
        lbl.Text = FieldName

        txtbx.Left = lbl.Left + lbl.Width + 5
        txtbx.Top = lbl.Top + 3
        txtbx.Width = TextBoxWidth
        txtbx.TabIndex = pos
        GroupBox2.Controls.Add(txtbx)
        GroupBox2.Controls.Add(lbl)


        _txtBoxes(pos - 1) = txtbx

    End Sub
    Private Sub AddTextBox3emeCol(ByVal pos As Integer, ByVal FieldName As String)

        Dim txtbx As New TextBox, lbl As New Label

        lbl.Left = LeftPos + 560
        lbl.Top = TopPos + (pos - 21) * interval
        lbl.Width = LabelWidth
        lbl.Height = LabelHeight
        lbl.TextAlign = ContentAlignment.MiddleRight
        lbl.Text = FieldName

        txtbx.Left = lbl.Left + lbl.Width + 5
        txtbx.Top = lbl.Top + 3
        txtbx.Width = TextBoxWidth
        txtbx.TabIndex = pos
        GroupBox2.Controls.Add(txtbx)
        GroupBox2.Controls.Add(lbl)


        _txtBoxes(pos - 1) = txtbx

    End Sub

    Private Sub frmInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Focus goes to the reference box if it is empty. Otherwise it goes to the first empty
        ' field box; when every box is filled, no box is selected.
        If txtRef.Text = String.Empty Then
            txtRef.Select()
        Else
            Dim i As Integer
            For i = 0 To _txtBoxes.GetUpperBound(0)
                If _txtBoxes(i).Text = "" Then
                    _txtBoxes(i).Select()
                    Exit Sub
                End If
            Next
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel

    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ReturnedDS = New clsDataSet()
        ReturnedDS.ReferenceValue = txtRef.Text
        Dim i As Integer
        For i = 0 To _txtBoxes.GetUpperBound(0)
            ' When AssociatedValues starts as Nothing, the first box's text begins the string and
            ' each later box is appended after Plugin.SEPARATOR. Empty boxes therefore keep their
            ' position: texts a, empty, c give a, SEPARATOR, SEPARATOR, c.
            If ReturnedDS.AssociatedValues Is Nothing Then
                ReturnedDS.AssociatedValues = _txtBoxes(i).Text
            Else
                ReturnedDS.AssociatedValues &= Plugin.SEPARATOR & _txtBoxes(i).Text
            End If
        Next

        Me.DialogResult = DialogResult.OK

    End Sub

End Class
