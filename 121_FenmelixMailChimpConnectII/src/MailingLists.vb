' Fetches the account's mailing lists from the API, newest created first, and wraps each entry in
' a MailingList that shares the same key, framework, ini file and log. The first request asks for
' page 0 with up to 100 entries, and further pages are requested only when the reported total is
' above 100.
Imports Act.Framework
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.MailChimpConnectII.Lists
Imports Fenmelix.MailChimpConnectII.MailChimp

Public Class MailingLists

    Public Shared Function GetMailingLists(ApiKey As String, actFramework As ActFramework, dbSpecificFile As OldIniFile, log As TraceLog, Optional ByRef exception As Exception = Nothing) As List(Of MailingList)

        Dim lst As List(Of MailingList)
        lst = New List(Of MailingList)()
        Dim api As New MailChimpManager(ApiKey, Nothing)
        Dim r As ListResult
        r = Nothing

        Try
            r = api.GetLists(Nothing, 0, 100, "created", "DESC")

        Catch ex As Exception
            exception = ex
            ' A failure on the first request returns Nothing rather than an empty list, and the
            ' error goes back through the ByRef exception.
            Return Nothing

        End Try

        If r IsNot Nothing AndAlso r.Data IsNot Nothing Then

            Dim total As Integer
            total = r.Total

            For i As Integer = 0 To r.Data.Count - 1

                Dim ml As New MailingList(r.Data(i), ApiKey, actFramework, dbSpecificFile, log)
                lst.Add(ml)

            Next

            If total > 100 Then
                'GO for more data !!
                Dim nPages As Integer
                ' With a total of 250, Int(2.5) + 1 gives 3, so pages 1 through 3 are requested
                ' after page 0.
                nPages = CInt(Int(total / 100) + 1)

                For ix As Integer = 1 To nPages

                    ' An error on a later page is dropped and that page is skipped, so the list
                    ' can come back partial with no exception reported.
                    Try
                        r = api.GetLists(Nothing, ix, 100, "created", "DESC")

                    Catch ex As Exception
                        'Ignore the error for this page.
                        r = Nothing
                    End Try

                    If r IsNot Nothing AndAlso r.Data IsNot Nothing Then

                        For id As Integer = 0 To r.Data.Count - 1
                            Dim ml As New MailingList(r.Data(id), ApiKey, actFramework, dbSpecificFile, log)
                            lst.Add(ml)
                        Next

                    End If

                Next

            End If

        End If

        Return lst

    End Function


End Class
