' 012's e-mail editor, for the second generation's forms (AutoFormV2).
''' <summary>
''' The editor of an e-mail's subject or message: the
''' text with the form's fields (unless the message may not hold them) and the given
''' placeholders offered for merging, as the label editor frmEditLabel2 does.
''' </summary>
Public Class frmEmailEditor
    Inherits frmEditLabel2

    Public Enum EmailPart
        Subject
        Message
    End Enum

    Public Sub New(ByVal txt As String, ByVal form As AutoForms.AutoFormV2, ByVal part As EmailPart, ByVal placeholders As List(Of String), ByVal showFields As Boolean)
        MyBase.New(txt, If(part = EmailPart.Subject, "Edit the E-mail Subject", "Edit the E-mail Message"), MergeFields(form, placeholders, showFields))
    End Sub

    ''' <summary>The fields' labels and the placeholders' names, which the editor writes in brackets.</summary>
    Private Shared Function MergeFields(ByVal form As AutoForms.AutoFormV2, ByVal placeholders As List(Of String), ByVal showFields As Boolean) As List(Of String)
        Dim lst As New List(Of String)
        If showFields AndAlso form IsNot Nothing AndAlso form.FieldDetailsAndSchemas IsNot Nothing Then
            lst.AddRange(form.FieldDetailsAndSchemas.Select(Function(f) f.DisplayName))
        End If
        If placeholders IsNot Nothing Then lst.AddRange(placeholders.Select(Function(p) p.Trim("["c, "]"c)))
        Return lst
    End Function
End Class
