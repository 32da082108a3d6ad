' Polls the desktop to report when a window whose title starts with "Layout Designer" or "Define
' Fields" opens and closes, raising the matching paired events. Two 50 ms WinForms timers
' alternate, with only one enabled at a time. TimerOpen checks the foreground window's title until
' a match is found, stores its handle and hands over to TimerClose. TimerClose polls that stored
' handle until its title reads empty, then switches back. Polling starts as soon as the object is
' constructed.
Imports System.Windows.Forms
Public Class LayoutDesignerMonitor

    Public Event LayoutDesignerOpen()
    Public Event LayoutDesignerClose()
    Public Event DefineFieldOpen()
    Public Event DefineFieldClose()

    Declare Function GetForegroundWindow Lib "user32" () As IntPtr
    Declare Auto Function GetWindowText Lib _
      "user32" (ByVal hWnd As IntPtr,
       ByVal lpString As System.Text.StringBuilder,
       ByVal cch As Integer) As Integer

    Private Enum MonitorState
        Open
        Close
    End Enum

    Private hWndLayoutDesigner As IntPtr
    Private hWndDefineFields As IntPtr
    Private WithEvents TimerOpen As New System.Windows.Forms.Timer
    Private WithEvents TimerClose As New System.Windows.Forms.Timer

    Public Sub New()
        TimerOpen.Interval = 50
        TimerClose.Interval = 50
        StartTimer(MonitorState.Open)
    End Sub

    Private Sub StartTimer(ByVal State As MonitorState)
        If State = MonitorState.Open Then
            TimerClose.Enabled = False
            TimerOpen.Enabled = True
        Else
            TimerOpen.Enabled = False
            TimerClose.Enabled = True
        End If
    End Sub

    Private Sub TimerOpen_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerOpen.Tick
        Dim hWnd As IntPtr = GetForegroundWindow()
        If IsWindowLayoutDesigner(hWnd) Then
            hWndLayoutDesigner = hWnd
            StartTimer(MonitorState.Close)
            RaiseEvent LayoutDesignerOpen()
        ElseIf IsWindowDefineField(hWnd) Then
            hWndDefineFields = hWnd
            StartTimer(MonitorState.Close)
            RaiseEvent DefineFieldOpen()
        End If
    End Sub

    Private Sub TimerClose_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerClose.Tick
        ' A zero designer handle means the watched window is the Define Fields one; whichever
        ' handle is set is cleared on close so the next open starts fresh.
        If hWndLayoutDesigner = 0 Then
            Dim title As String = GetWindowTitle(hWndDefineFields)
            If title = String.Empty Then
                hWndDefineFields = 0
                StartTimer(MonitorState.Open)
                RaiseEvent DefineFieldClose()
            End If
        Else
            Dim title As String = GetWindowTitle(hWndLayoutDesigner)
            If title = String.Empty Then
                hWndLayoutDesigner = 0
                StartTimer(MonitorState.Open)
                RaiseEvent LayoutDesignerClose()
            End If
        End If
    End Sub

    Private Function GetWindowTitle(ByVal hwnd As Object) As String
        ' Titles longer than the 256-character buffer are cut off, which leaves the prefix checks
        ' unaffected; a window that no longer exists yields an empty string.
        Dim text As New System.Text.StringBuilder(256)
        Dim retcode As Integer
        retcode = GetWindowText(CType(hwnd, IntPtr), _
          text, text.Capacity)
        Return text.ToString()
    End Function

    Private Function IsWindowLayoutDesigner(ByVal hWnd As IntPtr)
        Try
            ' Matches only when the lower-cased title begins with the phrase, so "Layout Designer
            ' - Contact" counts but a title that merely contains it does not; an exception counts
            ' as no match.
            Return GetWindowTitle(hWnd).ToString.ToLower.IndexOf("layout designer") = 0
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function IsWindowDefineField(ByVal hWnd As IntPtr)
        Try
            Return GetWindowTitle(hWnd).ToString.ToLower.IndexOf("define fields") = 0
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
