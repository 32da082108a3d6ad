' Fills a template by replacing each bracketed field display name, such as [Phone], with that
' field's value from a record, then drops lines left blank. GetTitle and GetContent fetch the
' title or content stored in Plugin.Templates for a table type and pass it to GetData.
' ActivityTemplate redeclares all three so its calls route through GetActivityData, which resolves
' activity field descriptors instead of database ones.
Imports Act.Framework
Imports Fenmelix.ActExpo
Imports Fenmelix.ActExpo.ACTFunctions
Imports Fenmelix.ActExpo.Syntax

Public Class Template
  Public Property Title As String
  Public Property Content As String

  Public Sub New(ByVal title As String, ByVal content As String)
    Me.Title = title
    Me.Content = content
  End Sub

  Friend Shared Function GetTitle(tt As TableType, record As Object) As String
    Return GetData(Plugin.Templates(tt).Title, record)
  End Function

  Friend Shared Function GetContent(tt As TableType, record As Object) As String
    Return GetData(Plugin.Templates(tt).Content, record)
  End Function

  Friend Shared Function GetData(ByVal syntax As String, ByVal [record] As Object) As String
    Dim s As String = syntax
    Dim fields As List(Of ComponentModel.DBFieldDescriptor) = Nothing
    ' Descriptors come from the bracketed names in the syntax, resolved against the table
    ' GetTableFromRecord gives for this record.
    fields = SyntaxManager.Extract_DisplayNamesInBetweenBrackets(Act.UI.ActApplication.Instance, syntax, GetTableFromRecord(record, Plugin.ACTAPPL))

    If s <> String.Empty Then
      If fields IsNot Nothing Then
        For Each fld As ComponentModel.DBFieldDescriptor In fields
          ' A Nothing value compares equal to String.Empty in VB, so its placeholder is just
          ' removed.
          Dim value As String = CStr(fld.GetValue(record))
          If value <> String.Empty Then
            s = s.Replace("[" & fld.DisplayName & "]", value)
          Else
            s = s.Replace("[" & fld.DisplayName & "]", "")
          End If
        Next
      End If

      ' This section removes the single lines which start by an empty field
      s = s.Replace(vbLf & vbLf, vbLf)
      ' Example: the lines Name: Ann, [Phone] and City with no phone leave an empty middle line,
      ' which is dropped after splitting on vbLf, so the rest rejoin as two lines. Lines of only
      ' spaces are dropped as well.
      s = s.Replace(vbCrLf, vbLf)
      If s.StartsWith(vbLf) Then s = s.Substring(1)
      Dim lns As New List(Of String)
      For Each ln As String In s.Split(vbLf)
        If ln.Trim <> String.Empty Then lns.Add(ln)
      Next
      s = Join(lns.ToArray, vbCrLf)
    End If
    Return s
  End Function

End Class


Public Class ActivityTemplate
  Inherits Template


  Public Sub New(ByVal title As String, ByVal content As String)
    MyBase.New(title, content)
  End Sub


  ''' <summary>
  ''' Unqualified GetData here binds to the ActivityTemplate overload, so activity templates use
  ''' GetActivityData.
  ''' </summary>
  Friend Overloads Shared Function GetTitle(tt As TableType, record As Object) As String
    Return GetData(Plugin.Templates(tt).Title, record)
  End Function

  Friend Overloads Shared Function GetContent(tt As TableType, record As Object) As String
    Return GetData(Plugin.Templates(tt).Content, record)
  End Function

  Friend Overloads Shared Function GetData(ByVal syntax As String, record As Object) As String
    Return GetActivityData(syntax, record)
  End Function

  Private Shared Function GetActivityData(ByVal syntax As String, ByVal [record] As Object) As Object
    Dim s As String = syntax
    Dim fields As List(Of ActivityFieldDescriptor) = Nothing
    ' Only an Activity gets descriptors, so any other record keeps its placeholders but still has
    ' its blank lines removed.
    If TypeOf record Is Activities.Activity Then fields = SyntaxManager.Extract_ActivityDisplayNamesInBetweenBrackets(Act.UI.ActApplication.Instance, syntax)
    If s <> String.Empty Then
      If fields IsNot Nothing Then
        For Each fld As ActivityFieldDescriptor In fields
          Dim value As Object = fld.GetValue(record)
          If value IsNot Nothing AndAlso value.ToString <> String.Empty Then
            s = s.Replace("[" & fld.DisplayName & "]", value.ToString)
          Else
            s = s.Replace("[" & fld.DisplayName & "]", "")
          End If
        Next
      End If

      ' This section removes the single lines which start by an empty field
      s = s.Replace(vbLf & vbLf, vbLf)
      s = s.Replace(vbCrLf, vbLf)
      If s.StartsWith(vbLf) Then s = s.Substring(1)
      Dim lns As New List(Of String)
      For Each ln As String In s.Split(vbLf)
        If ln.Trim <> String.Empty Then lns.Add(ln)
      Next
      s = Join(lns.ToArray, vbCrLf)
    End If

    Return s
  End Function
End Class
