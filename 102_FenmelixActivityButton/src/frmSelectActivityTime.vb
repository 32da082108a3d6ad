''' <summary>
''' A dialog window for the selection of time.
''' </summary>
''' <remarks></remarks>
Public Class frmSelectActivityTime
    ''' <summary>
    ''' This is untyped. It holds the picker's DateTime, which the editor converts with CDate.
    ''' </summary>
    Friend returnedValue
    Dim _btn As Component.ActivityButton

    ''' <summary>
    ''' Initializes a new instance of the <see cref="frmSelectActivityTime"/> form.
    ''' </summary>
    ''' <param name="btn">The button from which the call was made.</param>
    ''' <remarks></remarks>
    Sub New(ByVal btn As Component.ActivityButton)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _btn = btn

    End Sub

    Private Sub frmSelectActivityTime_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DateTimePicker1.Format = DateTimePickerFormat.Custom
        ' The picker shows only the current culture's short time pattern, which replaces the empty
        ' CustomFormat set by the designer.
        DateTimePicker1.CustomFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern

        ' With no stored time, the picker keeps its default value.
        If Not _btn.Time Is Nothing Then
            ' A time-only string is parsed with the current culture and gets today's date. An
            ' unparsable string throws.
            DateTimePicker1.Value = Convert.ToDateTime(_btn.Time)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.returnedValue = DateTimePicker1.Value
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
