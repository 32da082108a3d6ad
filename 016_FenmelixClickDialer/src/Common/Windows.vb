' Wraps user32 calls to read the title of the foreground window, and holds the path of the
' all-users application data folder.
Imports System.Text

Namespace Common
Friend Module Windows
    Private hwnd As Integer
    Public UserApplicationFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    Public Declare Auto Function GetWindowText Lib "user32" (ByVal hWnd As IntPtr, ByVal lpString As System.Text.StringBuilder, ByVal cch As Integer) As Integer
    ''' <summary>
    ''' Reads up to 255 characters of the foreground window's title into a 256-character buffer,
    ''' widening the Integer handle to an IntPtr for GetWindowText.
    ''' </summary>
    Public Function GetTopWindowText() As String
        ' Create lpString.
        Dim lpString As New StringBuilder(256)
        ' Get text of Active window.
        GetWindowText(New IntPtr(GetForegroundWindow()), lpString, lpString.Capacity)
        ' Return text of Active window.
        GetTopWindowText = lpString.ToString()
    End Function
    Private Declare Function GetForegroundWindow Lib "user32" () As Integer
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer
End Module
End Namespace
