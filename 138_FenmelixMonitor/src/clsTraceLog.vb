' Writes a timestamped trace log to a file, starting with a header of database and installation
' details read from the registry. Every write is flushed at once, and all errors are swallowed so
' that tracing never interrupts the caller.
Option Explicit On

Imports System.IO

Public Class clsTraceLog
  Private _sw As StreamWriter

  Public Sub New(ByVal File As String)
    Try
      ' CreateText overwrites any existing file. If it fails, _sw stays Nothing and each later
      ' Write fails silently.
      _sw = System.IO.File.CreateText(File)
      Me.Write("Database: " & ACTAPP.PADFileToOpen)
      Me.Write("ACT Version: " & Me.GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"))
      Me.Write("ACT Path: " & Me.GetInfoFromACTReg("Install", "InstallPath"))
      Me.Write("Product: " & Me.GetInfoFromACTReg("Install", "ProductID"))
      Me.Write("Product type: " & Me.GetInfoFromACTReg("Install", "Type"))
      Me.Write("Language: " & Me.GetInfoFromACTReg("Install", "Language"))
      ' The separator is written directly, so it carries no timestamp.
      _sw.WriteLine("-------------------------------------")
      _sw.Flush()

    Catch ex As Exception

    End Try
  End Sub

  Public Sub Write(ByVal Text As String)
    Try

      _sw.WriteLine("(" & Now & "): " & Text)
      _sw.Flush()
    Catch ex As Exception

    End Try
  End Sub

  Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
    Dim subkey As Microsoft.Win32.RegistryKey
    Dim ret As String
    Try
      ' The result is the LocalMachine value, else the CurrentUser value. A failure returns Nothing.
      subkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
      If subkey IsNot Nothing Then
        ret = CType(subkey.GetValue(ValueName), String)
        subkey.Close()
      End If
      ' ret starts as Nothing, which VB's = treats as equal to "". A missing LocalMachine key or
      ' value therefore falls through to CurrentUser.
      If ret = "" Then
        subkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName)
        If subkey IsNot Nothing Then
          ret = CType(subkey.GetValue(ValueName), String)
          subkey.Close()
        End If
      End If

    Catch ex As Exception

    End Try
    Return ret
  End Function

End Class
