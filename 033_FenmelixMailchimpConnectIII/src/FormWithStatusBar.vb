''' <summary>
''' Base form whose status strip reports progress that its ProgressReporting instance publishes. A
''' start event shows the strip, the cancel button and a wait cursor. Progress events update the
''' label and the bar. A stop event hides the strip and then passes the stop on through this form's
''' own ReportingStopped event. Clicking cancel sends a cancel message back through the same
''' reporting object. The form draws the progress bar itself, and the strip starts hidden.
''' </summary>
Public Class FormWithStatusBar

    Sub New()
        InitializeComponent()

        ' Enable user painting of the ProgressBar using reflection
        ' in order to avoid subclassing of ProgressBar
        GetType(Control).GetMethod("SetStyle", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(FormProgressBar.ProgressBar, New Object() {ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True})
        ' With UserPaint set, the native bar draws nothing itself, so this handler does all of its
        ' rendering; OptimizedDoubleBuffer avoids flicker on each Refresh.
        AddHandler FormProgressBar.ProgressBar.Paint, AddressOf ProgressBar_Paint

        ' The program can start without that toolstrip being shown
        FormStatusStrip.Visible = False
    End Sub

    Private Sub ProgressBar_Paint(sender As Object, e As PaintEventArgs)
        Dim percent As Single = CSng(FormProgressBar.ProgressBar.Value) / CSng(FormProgressBar.ProgressBar.Maximum)
        ' The fill width scales with the value ratio: Value 30 of Maximum 100 on a 200-pixel bar
        ' fills 60 pixels, inset 2 pixels from the top and bottom.
        Dim rect As RectangleF = New RectangleF(2, 2, percent * FormProgressBar.ProgressBar.Width, FormProgressBar.ProgressBar.Height - 4)
        Using brush As New SolidBrush(FormProgressBar.ForeColor)
            e.Graphics.FillRectangle(brush, rect)
        End Using
        ' The border is drawn after the fill so that it stays visible on top.
        ControlPaint.DrawBorder3D(e.Graphics, FormProgressBar.ProgressBar.ClientRectangle, Border3DStyle.SunkenOuter)
    End Sub

    Public Event StatusStripHidden As StatusStripHiddenEventHandler
    Public Delegate Sub StatusStripHiddenEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    Public Event StatusStripShown As StatusStripShownEventHandler
    Public Delegate Sub StatusStripShownEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    Public Event OperationCancelledByUser As OperationCancelledByUserEventHandler
    Public Delegate Sub OperationCancelledByUserEventHandler(sender As Object, e As EventArgs)

    ''' <summary>
    ''' WithEvents lets the Handles clauses below subscribe to this instance's events.
    ''' </summary>
    Public WithEvents FormReporting As New ProgressReporting

    Private Sub FormWithStatusBar_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ' Actions
#Region "Actions"

    ' Cancel Button pressed
    Private Sub FormCancelButton_ButtonClick(sender As Object, e As EventArgs) Handles FormCancelButton.ButtonClick
        FormReporting.SendCancelCurrentOperationMessage()
    End Sub

    Private Sub FormWithStatusBar_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Keeps the bar at 40% of the form width, so an 800-pixel form gives a 320-pixel bar.
        FormProgressBar.Width = CInt(Me.Width * 0.4)
        Refresh()
    End Sub

#End Region
    ' Reporting Events
#Region "Reporting"

    Private Sub FormReporting_OperationCancelled(sender As Object, e As EventArgs) Handles FormReporting.OperationCancelled
        Cursor = DefaultCursor
    End Sub

    Private Sub FormReporting_ProgressChanged(sender As Object, e As ReportingEventArgs) Handles FormReporting.ProgressChanged
        ' A report field left Nothing keeps the current label text or bar value.
        If Not e.Report.Description Is Nothing Then
            FormStatusLabel.Text = e.Report.Description
        End If
        If Not e.Report.Percent Is Nothing Then
            FormProgressBar.Value = e.Report.Percent
        End If
        Refresh()
    End Sub

    Private Sub ToggleStatusStrip(Show As Boolean)
        ' Resets any colour that DisplayNonProgressMessage set, before a start or a stop.
        FormStatusLabel.ForeColor = Color.Black
        ' Acts only when the visibility or the cancel button actually changes, so repeated starts
        ' or stops raise no duplicate events.
        If Show And (Not FormStatusStrip.Visible Or Not FormCancelButton.Available) Then
            FormStatusStrip.Visible = True
            FormCancelButton.Visible = True
            Cursor = Cursors.WaitCursor
            RaiseEvent StatusStripShown(Me, EventArgs.Empty)
        ElseIf Not Show And FormStatusStrip.Visible Then
            FormStatusStrip.Visible = False
            Cursor = Cursors.Default
            RaiseEvent StatusStripHidden(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub FormReporting_ReportingStopped(sender As Object, e As EventArgs) Handles FormReporting.ReportingStopped
        ToggleStatusStrip(False)
        ' Forwarded with the reporting object as sender, after the strip has been hidden.
        RaiseEvent ReportingStopped(sender, e)
    End Sub

    Private Sub FormReporting_ReportingStarted(sender As Object, e As EventArgs) Handles FormReporting.ReportingStarted
        ToggleStatusStrip(True)
    End Sub

#End Region
    ' Miscellaneous methods
#Region "Misc"
    ''' <summary>
    ''' Shows the strip with no wait cursor and no StatusStripShown. A later start still shows the
    ''' cancel button, sets the wait cursor and raises StatusStripShown.
    ''' </summary>
    Public Sub DisplayNonProgressMessage(message As String, foreColor As Color)
        FormStatusStrip.Visible = True
        ' Hiding the button makes Available false, so the next start still passes the condition in
        ' ToggleStatusStrip even though the strip is already visible.
        FormCancelButton.Visible = False
        FormStatusLabel.Text = message
        FormStatusLabel.ForeColor = foreColor
    End Sub

    Private Sub FormStatusLabel_TextChanged(sender As Object, e As EventArgs) Handles FormStatusLabel.TextChanged
        Dim gf As Integer = 2
    End Sub
#End Region

    Public Event ReportingStopped As ReportingStoppedEventHandler
    Public Delegate Sub ReportingStoppedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

End Class
