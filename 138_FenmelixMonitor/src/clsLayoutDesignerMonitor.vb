' Detects when a window whose title starts with "layout designer" (any case) comes to the
' foreground, then watches it until its title reads empty, raising an open or close event for each
' change. Two one-second timers take turns: the open timer polls the foreground window, and the
' close timer polls the saved handle. Only one timer runs at a time, and StartTimer switches
' between them.
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Threading

Public Class clsLayoutDesignerMonitor

    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function GetForegroundWindow() As IntPtr
    End Function


    <DllImport("user32", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal cch As Integer) As Integer
    End Function

    Public Event LayoutDesignerOpen()
    Public Event LayoutDesignerClose()

    Private WithEvents TimerOpen As Windows.Forms.Timer
    Private WithEvents TimerClose As Windows.Forms.Timer

    ''' <summary>
    ''' Set by the open phase and cleared by the close phase; it is read only by the close timer.
    ''' </summary>
    Private hWndLayoutDesigner As IntPtr

    Private Enum MonitorState
        Open
        Close
    End Enum

    Public Sub New()

        TimerOpen = New Windows.Forms.Timer
        TimerClose = New Windows.Forms.Timer

        TimerOpen.Interval = 1000
        TimerClose.Interval = 1000

        ' Monitoring begins in the open phase, so no close check runs before a handle has been
        ' saved.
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

    Private Sub TimerOpen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerOpen.Tick

        Dim hWnd As IntPtr = clsLayoutDesignerMonitor.GetForegroundWindow

        If IsWindowLayoutDesigner(hWnd) Then

            hWndLayoutDesigner = hWnd

            ' The phase switches before the event is raised, so a handler runs while the close
            ' timer is already active.
            StartTimer(MonitorState.Close)

            RaiseEvent LayoutDesignerOpen()

        End If

    End Sub

    Private Sub TimerClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerClose.Tick

        Dim WindowTitle As String = GetWindowTitle(hWndLayoutDesigner)

        ' An empty title counts as closed, whether the window is gone or its title was only
        ' cleared.
        If WindowTitle = String.Empty Then

            hWndLayoutDesigner = New IntPtr(0)

            StartTimer(MonitorState.Open)

            RaiseEvent LayoutDesignerClose()

        End If

    End Sub

    Private Function GetWindowTitle(ByVal hwnd) As String

        Dim lpString As New StringBuilder(256)
        ' Titles longer than the buffer are cut short, which does not affect the prefix test.
        clsLayoutDesignerMonitor.GetWindowText(hwnd, lpString, lpString.Capacity)
        Return lpString.ToString

    End Function

    Private Function IsWindowLayoutDesigner(ByVal hWnd As IntPtr)

        Try
            Dim Title As String = GetWindowTitle(hWnd)
            ' The title must begin with the phrase: "Layout Designer - Page1" gives 0 and matches,
            ' while "My Layout Designer" gives 3 and does not.
            Return Title.ToLower.IndexOf("layout designer") = 0
        Catch ex As Exception

        End Try

    End Function

End Class
