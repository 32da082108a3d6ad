' Bundles one form's results with a result or validation kind; Label forms the dropdown caption.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class ResultNotification
    Public Enum ResultNotificationType
        Result
        Validation
    End Enum
    Public Property Form As AutoFormV2
    Public Property Type As ResultNotificationType
    Public Property lstResults As List(Of FormResult)
    Public ReadOnly Property Label() As String
        Get
            If Form IsNot Nothing Then
                ' For example, a form named "Orders" with three results gives "Orders (3)"; the
                ' label is Nothing when there is no form.
                Return String.Format("{0} ({1})", Form.Name, lstResults.Count)
            Else
                Return Nothing
            End If

        End Get
    End Property


    Public Sub New(f As AutoFormV2, lstFormResults As List(Of FormResult), t As ResultNotificationType)
        Form = f
        lstResults = lstFormResults
        Type = t
    End Sub

End Class
