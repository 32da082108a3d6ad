Option Strict On
Option Explicit On 

Imports System.Threading

Public Class clsThread

    ' Define the new thread.
    Dim workerThread As Thread

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Each call starts a new thread and overwrites workerThread, so only the most recent thread
    ''' stays referenced.
    ''' </summary>
    Public Sub Go()
        Dim threadStartDelegate As New ThreadStart(AddressOf Start)
        workerThread = New Thread(threadStartDelegate)
        ' Start a new thread.
        workerThread.Start()
    End Sub
    ' This method is called when the thread is started
    Private Sub Start()
        GOForit()
    End Sub


    Private Sub GOForit()

    End Sub
End Class
