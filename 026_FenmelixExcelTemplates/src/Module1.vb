' Holds shared state and error reporting. Two exception handlers show the FormError dialog only
' for exceptions whose text contains Fenmelix, while Report_Error shows it for any exception.
' RemoveIllegalCharacters cleans a name using a replacement read through the shared registry Key.
Option Compare Text
Imports Microsoft.VisualBasic
Imports System
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32

Module Module1

    Public ACTAPP1 As Object
    Public cSettingsPathForExcel As String = "Software\VB and VBA Program Settings\ExcelTemplates\Settings"
    ''' <summary>
    ''' GetTempPath is read once, when the module is first used.
    ''' </summary>
    Public sWinTmpDir As String = System.IO.Path.GetTempPath
    ''' <summary>
    ''' Key must be opened before RemoveIllegalCharacters runs, because that method reads its
    ''' Replace value.
    ''' </summary>
    Public Key As RegistryKey   'use this as a global variable
    Public fFileInfo As System.IO.FileInfo

    ''' <summary>
    ''' Only exceptions whose text contains "Fenmelix" are shown. Errors raised elsewhere in the host
    ''' get no dialog from here.
    ''' </summary>
    Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)

        Dim ex As Exception = e.ExceptionObject
        ' Option Compare Text makes this InStr case-insensitive. ToString includes the stack
        ' trace, so a match in any frame counts.
        If InStr(ex.ToString, "Fenmelix") > 0 Then
            Dim FormError As New FormError(Plugin.cAppName, Plugin.cAppVersion, "Unhandled Exception" & Chr(13) & ex.ToString)
            FormError.ShowDialog()

        End If


    End Sub
    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As ThreadExceptionEventArgs)

        Dim ex As Exception = t.Exception
        If InStr(ex.ToString, "Fenmelix") > 0 Then

            Dim FormError As New FormError(Plugin.cAppName, Plugin.cAppVersion, "Global Exception" & Chr(13) & ex.ToString)
            FormError.ShowDialog()


        End If
    End Sub
    Public Sub Report_Error(ByVal ex As Exception)

        Dim FormError As New FormError(Plugin.cAppName, Plugin.cAppVersion, ex.ToString)
        FormError.ShowDialog()

    End Sub

    Public Function RemoveIllegalCharacters(ByVal Name As String)
        Dim strReplace As String
        Dim validateName As String
        strReplace = Key.GetValue("Replace", "")

        ' Each of ? / \ . : > < * | and the double quote becomes the stored Replace value, or is
        ' removed when that value is absent. With Replace set to _, a/b.c gives a_b_c. The dot is
        ' replaced too, so pass names without their extension.
        validateName = Name.Replace("?", strReplace).Replace("/", strReplace).Replace("\", strReplace).Replace(".", strReplace)
        validateName = validateName.Replace(":", strReplace).Replace(">", strReplace).Replace("<", strReplace)
        validateName = validateName.Replace("*", strReplace).Replace("|", strReplace).Replace("""", strReplace)

        RemoveIllegalCharacters = validateName

    End Function
End Module
