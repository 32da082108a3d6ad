' Test helper: Xvfb runs no window manager, so nothing marks a window of the program as the active one
' on the display, and Mono's SendKeys sends keys to the focused control only while one is.
Public Module ActiveMark
    ''' <summary>Marks a window of the program as the active one on the X display, as a window manager
    ''' does.</summary>
    Public Sub MarkActive(ByVal f As Form)
        Dim display = XOpenDisplay(IntPtr.Zero)
        Dim window = f.Handle
        XChangeProperty(display, XDefaultRootWindow(display), XInternAtom(display, "_NET_ACTIVE_WINDOW", 0), New IntPtr(33), 32, 0, window, 1)
        XCloseDisplay(display)
    End Sub

    ''' <summary>Takes the mark off again (a test's Dispose). The display serves the later test projects
    ''' too, whose windows get the same X ids: Mono would take one of them for the active window and
    ''' ignore a close of every other modal one.</summary>
    Public Sub UnmarkActive()
        Dim display = XOpenDisplay(IntPtr.Zero)
        XDeleteProperty(display, XDefaultRootWindow(display), XInternAtom(display, "_NET_ACTIVE_WINDOW", 0))
        XCloseDisplay(display)
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XInternAtom Lib "libX11" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Integer) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11" (ByVal display As IntPtr) As IntPtr
    Private Declare Function XChangeProperty Lib "libX11" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal [property] As IntPtr, ByVal type As IntPtr, ByVal format As Integer, ByVal mode As Integer, ByRef data As IntPtr, ByVal count As Integer) As Integer
    Private Declare Function XDeleteProperty Lib "libX11" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal [property] As IntPtr) As Integer
    Private Declare Function XCloseDisplay Lib "libX11" (ByVal display As IntPtr) As Integer
End Module
