' Turns a parsed merge-field dictionary into a MailingField by copying its entries.
Imports Act.Framework
Imports Act.Framework.Enumerations

Public Class MailingFields

    Public Shared Function GetFieldFromDictionary(ByVal dic As Dictionary(Of String, Object)) As MailingField
        Dim mlF As MailingField = Nothing

        ' A missing key or failed conversion is swallowed: before construction it yields Nothing,
        ' afterwards a partly filled field.
        Try
            mlF = New MailingField(dic.Item("tag"), dic.Item("name"))

            mlF.IsRequired = dic.Item("req")
            mlF.IsPublic = dic.Item("public")
            mlF.Order = dic.Item("order")

            mlF.FieldType = GetFieldTypeFromString(dic.Item("field_type"))
        Catch ex As Exception

        End Try

        Return mlF
    End Function

End Class
