' Polls the foreground window once a second until its title starts with "layout designer" in any
' case, then keeps that window's handle and polls it until its title reads empty. The open event
' is raised when polling switches to the close timer, and the close event when it switches back.
' StartTimer always disables one timer before enabling the other, so only one polls at a time.
Imports System.Runtime.InteropServices
Imports Act.Framework.Layout.Components


Partial Public Class LayoutDesignerMonitor
	
	Private WithEvents TimerOpen As New System.Windows.Forms.Timer
	Private WithEvents TimerClose As New System.Windows.Forms.Timer
	
	Public Event LayoutDesignerOpen()
	Public Event LayoutDesignerClose()
	
	Private hWndLayoutDesigner As System.IntPtr
	
    Public Declare Function GetForegroundWindow Lib "user32" () As IntPtr
	
    <DllImport("user32", SetLastError:=True, CharSet:=CharSet.Auto)> Public Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As System.Text.StringBuilder, ByVal cch As Integer) As Integer
    End Function


	Public Sub New()
		TimerOpen.Interval = 1000
		TimerClose.Interval = 1000
		' Polling starts as soon as the object is constructed.
		StartTimer(MonitorState.Open)
	End Sub

	Private Enum MonitorState
		Open = 0
		Close = 1
	End Enum
	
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
		Dim wnd As IntPtr = Me.GetForegroundWindow
		
		If Me.IsWindowLayoutDesigner(wnd) Then
			' Keeping the handle makes the close timer follow this window, not whatever later
			' comes to the front.
			hWndLayoutDesigner = wnd
			Me.StartTimer(MonitorState.Close)
           	RaiseEvent LayoutDesignerOpen()
		End If
		
	End Sub
	
	Private Sub TimerClose_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerClose.Tick
		' An empty title means the designer window found by TimerOpen has closed.
		If GetWindowTitle(hWndLayoutDesigner) = String.Empty Then
			hWndLayoutDesigner = IntPtr.Zero
			Me.StartTimer(MonitorState.Open)
			RaiseEvent LayoutDesignerClose()
		End If
	End Sub

       Private Function GetWindowTitle(ByVal hwnd) As String
           Dim Buffer As New System.Text.StringBuilder(256)
           ' At most 255 characters are copied, because the capacity includes the terminating
           ' null.
           GetWindowText(hwnd, Buffer, Buffer.Capacity)

		Return Buffer.ToString
       End Function

	Private Function IsWindowLayoutDesigner(ByVal hWnd As IntPtr)
           Try
               Dim title = GetWindowTitle(hWnd)
               ' A result of 0 means the phrase must start the title: "Layout Designer - Contact"
               ' matches, "Edit Layout Designer" does not.
               Return title.ToString.ToLower.IndexOf("layout designer") = 0
           Catch ex As Exception
               ' TimerOpen_Tick treats Nothing as False.
               Return Nothing
           End Try
		
	End Function
	
End Class
