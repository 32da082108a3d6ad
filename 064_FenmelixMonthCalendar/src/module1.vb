' Holds the version string that the calendar control reports.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms

Module Module1
    Public Const cVersion As String = "5.5.1"

End Module
