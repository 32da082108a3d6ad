Public Class frmCalendar

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Load and Activated read these, so set them before showing the form. OK replaces them with
    ''' the parsed text.
    ''' </summary>
    Public datFromDate As Date
    Public datToDate As Date

    Private blnCalendarsSet As Boolean

    Private Sub Calendar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtFrom.Text = datFromDate.ToShortDateString
        txtTo.Text = datToDate.ToShortDateString

    End Sub

    Private Sub MonthCalendar1_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged

        txtFrom.Text = MonthCalendar1.SelectionStart

    End Sub

    Private Sub MonthCalendar2_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar2.DateChanged

        txtTo.Text = MonthCalendar2.SelectionStart

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If IsDate(txtFrom.Text) Then
            ' From is stored before To is checked, so an invalid To leaves datFromDate already
            ' changed while the dialog stays open.
            datFromDate = CDate(txtFrom.Text)
        Else
            MessageBox.Show("The From Date is not a valid date!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If IsDate(txtTo.Text) Then
            datToDate = CDate(txtTo.Text)
        Else
            MessageBox.Show("The To Date is not a valid date!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Activated fires each time the form regains focus, so both calendars, and through DateChanged
    ''' both text boxes, are set to the stored dates only on the first activation after each showing.
    ''' </summary>
    Private Sub frmCalendar_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        If blnCalendarsSet Then Exit Sub
        blnCalendarsSet = True
        MonthCalendar1.SelectionStart = datFromDate
        MonthCalendar2.SelectionStart = datToDate

    End Sub

    Private Sub frmCalendar_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        blnCalendarsSet = False

    End Sub

End Class
