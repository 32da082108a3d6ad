' Wraps user32 calls to read the title of the foreground window, and exposes the path of the
' machine-wide common application data folder.
Imports System.Runtime.InteropServices
Imports Fenmelix.Shared

Namespace Common
    Module Windows
        Public Declare Auto Function GetWindowText Lib "user32" (ByVal hWnd As IntPtr, _
                               ByVal lpString As System.Text.StringBuilder, _
                               ByVal cch As Integer) As Integer
        Private Declare Function GetForegroundWindow Lib "user32" Alias _
            "GetForegroundWindow" () As Integer
        Private Declare Function SetForegroundWindow Lib "user32" Alias _
            "SetForegroundWindow" (ByVal hwnd As Integer) As Integer
        Private hwnd As Integer
        ''' <summary>
        ''' The path is computed once, when the module is first used.
        ''' </summary>
        Public UserApplicationFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)

        Public Function GetTopWindowText() As String
            ' The buffer holds 256 characters and its capacity is passed as the limit, so longer
            ' titles come back truncated.
            Dim title As New System.Text.StringBuilder(256)
            Windows.GetWindowText(Windows.GetForegroundWindow(), title, title.Capacity)
            Return title.ToString
        End Function

    End Module
End Namespace
