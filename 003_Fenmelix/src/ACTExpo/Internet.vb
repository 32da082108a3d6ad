Imports System.Net
Imports System.IO
Namespace ACTExpo
''' <summary>
''' Tests for internet access by opening one HTTP request; any failure at all, including no network
''' or a timeout, gives False.
''' </summary>
Public Class Internet


   ''' <summary>
   ''' Evaluates if internet connection is possible
   ''' </summary>
   ''' <returns>  Returns True or False </returns>
   Public Shared Function IsInternetConnected() As Boolean

      Try

         Using client As New WebClient
            ' Reaching this line means the request was opened; both Using blocks then close the
            ' stream and the client.
            Using response As Stream = client.OpenRead("http://clients3.google.com/generate_204")
               Return True
            End Using
         End Using

      Catch ex As Exception
         Return False
      End Try
   End Function


End Class
End Namespace
