''' <summary>
''' Shows or hides a form's status strip as a busy indicator during MailChimp calls, growing the
''' form to make room. The first Toggle call looks up the form's existing StatusStrip with its label
''' and split button, and records the form height at that moment. Later calls resize relative to
''' that stored height.
''' </summary>
Public Class FormWithStatusStrip

    Public Property StatusStrip As StatusStrip
    Public Property StatusLabel As ToolStripStatusLabel
    Public Property StatusButton As ToolStripSplitButton

    Private _form As Form
    Private originalHeight As Integer

    Public Sub New(ByVal form As Form)
        _form = form
        _form.SizeGripStyle = SizeGripStyle.Hide
    End Sub

    ''' <summary>
    ''' True adds 24 pixels, e.g. a 300-pixel form becomes 324 with the wait cursor; False restores
    ''' 300, discarding any resize made in between.
    ''' </summary>
    Public Sub Toggle(show As Boolean)
        ' Without a StatusStrip, lookup and height capture repeat on every call and only Refresh
        ' has effect.
        If StatusStrip Is Nothing Then
            Initialize()
            originalHeight = _form.Height
        End If
        If StatusStrip IsNot Nothing Then
            If show Then
                _form.Height = originalHeight + 24
                StatusStrip.Visible = True
                _form.Cursor = Cursors.WaitCursor
                If StatusLabel IsNot Nothing Then
                    StatusLabel.Text = "Communicating with MailChimp Servers. Please wait..."
                End If
                If StatusButton IsNot Nothing Then
                    StatusButton.Visible = True
                End If
            Else
                _form.Height = originalHeight
                StatusStrip.Visible = False
                _form.Cursor = Cursors.Default
                If StatusLabel IsNot Nothing Then
                    StatusLabel.Text = ""
                End If
                If StatusButton IsNot Nothing Then
                    StatusButton.Visible = False
                End If
            End If
        End If

        _form.Refresh()
    End Sub

    Private Sub Initialize()
        ' Only top-level controls are searched, and the first StatusStrip found is used.
        For Each ctrl As Control In _form.Controls
            ' Only one statusStrip per form
            If TypeOf ctrl Is StatusStrip Then
                StatusStrip = CType(ctrl, StatusStrip)
                Exit For
            End If
        Next

        If StatusStrip IsNot Nothing Then
            ' If several split buttons or labels exist, the last of each kind wins.
            For Each itm As Object In StatusStrip.Items
                If TypeOf (itm) Is ToolStripSplitButton Then
                    StatusButton = CType(itm, ToolStripSplitButton)
                ElseIf TypeOf (itm) Is ToolStripStatusLabel Then
                    StatusLabel = CType(itm, ToolStripStatusLabel)
                End If
            Next
        End If
    End Sub

End Class
