' Holds the add-on's registration object and a module-wide list of indicators, plus a helper that
' reads a time-zone ID from an indicator's ini data with fallback keys.
Option Explicit On
Option Infer Off

Imports Act.Framework.VersioningModel
Imports System.ComponentModel
Imports Fenmelix.AlleVo
Imports Fenmelix.CurrentLocalTimeIndicator.Component

Module modAddon

    Public ThisAddon As New FenmelixAddon("Advanced Layout Tools", 810, "Current local Time", FenmelixAddon.ActVersion.act19, Nothing, "")

    Public Indicators As New List(Of Component.CurrentLocalTimeIndicator)

    ''' <summary>
    ''' Tries Value1 with Value2 (or "Default" if empty), then with Value3 if non-empty, then with
    ''' "Default"; errors and empty or Nothing results move on. With Value2 empty and Value3 "B",
    ''' keys tried are Default, B, Default. Returns Nothing when Value1 is empty or clt.ini is
    ''' Nothing.
    ''' </summary>
    Friend Function GetTimeZoneIDFromFile(clt As Component.CurrentLocalTimeIndicator, Value1 As String, Value2 As String, Value3 As String) As String
        Dim rtn As String = Nothing
        If Value1 <> String.Empty Then
            If Value2 = String.Empty Then Value2 = "Default"
            If clt.ini IsNot Nothing Then
                Try
                    rtn = clt.ini.GetKeyValue(Value1, Value2)
                Catch ex As Exception
                End Try
                If rtn = String.Empty AndAlso Value3 <> String.Empty Then
                    Try
                        rtn = clt.ini.GetKeyValue(Value1, Value3)
                    Catch ex As Exception
                    End Try
                End If
                If rtn = String.Empty Then
                    Try
                        rtn = clt.ini.GetKeyValue(Value1, "Default")
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
        Return rtn
    End Function

End Module
