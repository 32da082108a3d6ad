Imports System.IO

''' <summary>
''' Trace log of the control: timestamped lines in one file, written only while tracing is on.
''' </summary>
Public Class clsTraceLog
    Private ReadOnly _FileName As String
    Private ReadOnly _TracingOn As Boolean

    Public Sub New(ByVal FileName As String, ByVal TracingOn As Boolean)
        _FileName = FileName
        _TracingOn = TracingOn
    End Sub

    Public Sub Write(ByVal Text As String)
        If Not _TracingOn Then Return
        Try
            File.AppendAllText(_FileName, "(" & Now & "): " & Text & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub
End Class
