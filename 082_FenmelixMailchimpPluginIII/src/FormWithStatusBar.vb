Imports Fenmelix.MailchimpConnectIII

Public Class FormWithStatusBar

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' http://msdn.microsoft.com/en-us/library/ayfty9x4.aspx
        Dim MethodInfo As Reflection.MethodInfo = GetType(Control).GetMethod("SetStyle", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' SetStyle is protected on Control, so it is called through reflection on the hosted
        ' ProgressBar. UserPaint makes the bar raise Paint, so the drawing below replaces the
        ' themed bar and uses ForeColor.
        Dim Parameters() As Object = {ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True}
        MethodInfo.Invoke(Me.FormProgressBar.ProgressBar, Parameters)
        AddHandler Me.FormProgressBar.ProgressBar.Paint, AddressOf ProgressBar_Paint
        Me.FormStatusStrip.Visible = False
    End Sub

    ''' <summary>
    ''' The fill width scales with Value/Maximum; for example, Value 50 of 100 on a 300-pixel bar
    ''' fills 150 pixels.
    ''' </summary>
    Private Sub ProgressBar_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs)

        ' Get the current value of the progress bar
        ' as a percent of the total progress
        Dim percent As Single = CSng(Me.FormProgressBar.ProgressBar.Value) / CSng(Me.FormProgressBar.ProgressBar.Maximum)

        ' Calculate the total progress indicator width
        Dim width As Single = percent * Me.FormProgressBar.ProgressBar.Width

        ' Create the progress indicator rectangle
        Dim rect As New RectangleF(2.0F, 2.0F, width, Me.FormProgressBar.ProgressBar.Height - 4)

        ' Draw the rectangle to the screen
        Using brush As New SolidBrush(FormProgressBar.ForeColor)
            e.Graphics.FillRectangle(brush, rect)
        End Using

        ' Draw a border around the control
        ControlPaint.DrawBorder3D(e.Graphics, Me.FormProgressBar.ProgressBar.ClientRectangle, Border3DStyle.SunkenOuter)


    End Sub

    Public Event StatusStripHidden(sender As Object, e As EventArgs)
    Public Event StatusStripShown(sender As Object, e As EventArgs)

    Public Event OperationCancelledByUser(sender As Object, e As EventArgs)

    Public Event ReportingStopped(sender As Object, e As EventArgs)


    Private Sub FormWithStatusBar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub FormCancelButton_ButtonClick(sender As Object, e As EventArgs) Handles FormCancelButton.ButtonClick
        Me.FormReporting.SendCancelCurrentOperationMessage()
    End Sub

    Private Sub FormWithStatusBar_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Gives the bar 40% of the form width; a 700-pixel form gets 280 pixels.
        Me.FormProgressBar.Width = Me.Width * 0.4
        Me.Refresh()
    End Sub

    Private Sub FormReporting_OperationCancelled(sender As Object, e As EventArgs) Handles FormReporting.OperationCancelled
        Me.Cursor = Me.DefaultCursor
    End Sub

    Private Sub FormReporting_ProgressChanged(ByVal sender As Object, ByVal e As MailchimpConnectIII.ReportingEventArgs) Handles FormReporting.ProgressChanged
        If Not e.Report.Description Is Nothing Then Me.FormStatusLabel.Text = e.Report.Description
        ' A null Percent keeps the previous value, and a value outside the bar's Minimum to
        ' Maximum range throws.
        If e.Report.Percent IsNot Nothing Then Me.FormProgressBar.Value = e.Report.Percent
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Acts only on a real change of the strip's visibility or of the cancel button, so the shown
    ''' and hidden events fire once per transition.
    ''' </summary>
    Private Sub ToggleStatusStrip(ByVal Show As Boolean)
        Me.FormStatusLabel.ForeColor = Color.Black
        If Show AndAlso (Not Me.FormStatusStrip.Visible OrElse Not Me.FormCancelButton.Available) Then
            Me.FormStatusStrip.Visible = True
            Me.FormCancelButton.Visible = True
            Me.Cursor = Cursors.WaitCursor
            RaiseEvent StatusStripShown(Me, EventArgs.Empty)
        ElseIf Not Show AndAlso Me.FormStatusStrip.Visible Then
            Me.FormStatusStrip.Visible = False
            Me.Cursor = Cursors.Default
            RaiseEvent StatusStripHidden(Me, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' The strip is hidden before listeners are told.
    ''' </summary>
    Private Sub FormReporting_ReportingStopped(ByVal sender As Object, ByVal e As System.EventArgs) Handles FormReporting.ReportingStopped
        ToggleStatusStrip(False)
        RaiseEvent ReportingStopped(sender, e)
    End Sub

    Private Sub FormReporting_ReportingStarted(ByVal sender As Object, ByVal e As System.EventArgs) Handles FormReporting.ReportingStarted
        ToggleStatusStrip(True)
    End Sub

    ''' <summary>
    ''' This shows the strip directly, with no wait cursor and no StatusStripShown; a later
    ''' ReportingStarted still shows the cancel button, sets the wait cursor and raises StatusStripShown.
    ''' </summary>
    Public Sub DisplayNonProgressMessage(message As String, foreColor As Color)

        FormStatusStrip.Visible = True
        FormCancelButton.Visible = False
        FormStatusLabel.Text = message
        FormStatusLabel.ForeColor = foreColor
    End Sub


    Private Sub FormStatusLabel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FormStatusLabel.TextChanged
    End Sub


End Class
