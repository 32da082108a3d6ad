' Pairs one AutoForm with its list of form results and a kind, Result or Validation; Label shows
' the form name and result count, e.g. "Signup (3)", or Nothing without a form.
Imports System.Collections.Generic
Imports Fenmelix.AutomaticWebForms.AutoForms

Public Class ResultNotification

  Property Form As AutoForm
  Property Type As ResultNotificationType
  Property lstResults As List(Of FormResult)

  Public ReadOnly Property Label As String
    Get
      If Form IsNot Nothing Then
        Return String.Format("{0} ({1})", Form.Name, lstResults.Count)
      End If
      Return Nothing
    End Get
  End Property

  Public Sub New(f As AutoForm, lstFormResults As List(Of FormResult), t As ResultNotificationType)
    Form = f
    lstResults = lstFormResults
    Type = t
  End Sub

  Public Enum ResultNotificationType
    Result
    Validation
  End Enum

End Class
