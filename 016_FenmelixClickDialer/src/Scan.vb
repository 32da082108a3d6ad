' Finds controls beneath a parent whose name or type name matches a case-insensitive pattern with
' at most one '*' wildcard. The search walks the Controls tree depth first. A matching control is
' collected and its children are not searched; only non-matching containers are descended into.
' Both public searches return Nothing instead of an empty list when nothing matches. The name
' search swallows errors per child, so it runs Found once beforehand to raise a bad pattern. The
' type search lets errors through and wraps each hit in a FieldControl.
Imports System.Windows.Forms

Public Class Scan

    Public Shared Function ControlsByName(ByVal Name As String, ByVal topControl As Control) As List(Of Object)
        Dim FoundControls As New List(Of Object)
        ' A pattern that Found refuses throws here, not in the per-child search, which ignores errors.
        Found(Name, String.Empty)
        FieldCtrlsByName(Name, topControl, FoundControls)
        If FoundControls.Count = 0 Then
            Return Nothing
        Else
            Return FoundControls
        End If
    End Function

    Private Shared Sub FieldCtrlsByName(ByVal Name As String, ByVal topControl As Control, ByRef FoundControls As List(Of Object))
        Dim i As Int32

        For i = 0 To topControl.Controls.Count - 1
            Try
                ' A match ends the descent into that branch, so a matching container's own
                ' children are never added.
                If Not Found(Name, topControl.Controls(i).Name) Then
                    If topControl.Controls(i).Controls.Count > 0 Then
                        FieldCtrlsByName(Name, topControl.Controls(i), FoundControls)
                    End If
                Else
                    FoundControls.Add(topControl.Controls(i))
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Without a star the test is full equality, a leading star means "ends with", and a trailing
    ''' star means "starts with". A middle star splits the pattern into both tests; for example,
    ''' "btn*Ok" matches "btnSaveOk" because "btn*" and "*Ok" each hold.
    ''' </summary>
    Private Shared Function Found(ByVal SearchedString As String, ByVal CtrlName As String) As Boolean
        Dim StarPos As Integer = SearchedString.IndexOf("*")
        If StarPos = -1 Then
            Return CtrlName.ToLower = SearchedString.ToLower
        ElseIf StarPos = 0 Then
            ' Replace removes every star, not just the leading one.
            SearchedString = SearchedString.Replace("*", "")
            Return CtrlName.ToLower.EndsWith(SearchedString.ToLower)
        ElseIf StarPos = SearchedString.Length - 1 Then
            SearchedString = SearchedString.Replace("*", "")
            Return CtrlName.ToLower.IndexOf(SearchedString.ToLower) = 0
        Else
            ' The star count is the length lost by removing stars; "a*b*c" loses 2 and throws.
            If SearchedString.Length - (SearchedString.Replace("*", "")).Length > 1 Then
                Throw New Exception("Only 1 wildcard accepted")
            End If
            Dim SearchedParts() As String = SearchedString.Split("*"c)
            ' And, unlike AndAlso, evaluates both halves even when the prefix test already failed.
            Return Found(SearchedParts(0) & "*", CtrlName) And Found("*" & SearchedParts(1), CtrlName)
        End If
    End Function

    Public Shared Function FieldControlsByType(ByVal SearchedType As String, ByVal topControl As Control) As List(Of FieldControl)
        Dim FoundControls As New List(Of FieldControl)
        FieldCtrlsByType(SearchedType, topControl, FoundControls)
        If FoundControls.Count = 0 Then
            Return Nothing
        Else
            Return FoundControls
        End If
    End Function
    Private Shared Sub FieldCtrlsByType(ByVal SearchedType As String, ByVal topControl As Control, ByRef FoundControls As List(Of FieldControl))
        Dim i As Int32
        For i = 0 To topControl.Controls.Count - 1
            ' GetType.ToString gives the namespace-qualified name, so a TextBox appears as
            ' "System.Windows.Forms.TextBox" and a bare "TextBox" pattern will not match;
            ' "*TextBox" will.
            If Not Found(SearchedType, topControl.Controls(i).GetType.ToString) Then
                If topControl.Controls(i).Controls.Count > 0 Then
                    FieldCtrlsByType(SearchedType, topControl.Controls(i), FoundControls)
                End If
            Else
                FoundControls.Add(New FieldControl(topControl.Controls(i)))
            End If
        Next
    End Sub

End Class
