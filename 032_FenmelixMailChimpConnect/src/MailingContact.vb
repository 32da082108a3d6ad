' Holds one subscriber's merge values as a dictionary keyed by field tag, either taken as given or
' copied from an Act contact through a mailing list's field map.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Lookups
Imports Act.Framework.Contacts

Public Class MailingContact
    Public Sub New(ByVal dic As Dictionary(Of String, Object))
        Me.ToDictionary = dic
    End Sub

    Public Sub New(ByVal c As Contact, ml As MailingList)
        ' Fields mapped to Nothing are skipped, and any error while reading one field is
        ' swallowed, leaving that tag out.
        If ml.FieldMap Is Nothing Then Throw New Exception("No field map provided")

        ToDictionary = New Dictionary(Of String, Object)


        For Each kv As KeyValuePair(Of MailingField, DBFieldDescriptor) In ml.FieldMap
            Dim mlF As MailingField = kv.Key
            Dim d As DBFieldDescriptor = kv.Value

            If d IsNot Nothing Then
                Try
                    Dim val As Object = d.GetValue(c)
                    If val Is Nothing Then
                        val = ""
                    End If
                    ' Phone values lose "(" and turn ")" into "-", so "(555) 123-4567" becomes
                    ' "555- 123-4567"; a null value is already "" by this point.
                    If mlF.FieldType = PerceptiveMCAPI.EnumValues.field_Type.phone Then
                        If Not val Is Nothing Then
                            Dim idx As Integer = 2
                            val = val.ToString.Replace("(", "").Replace(")", "-")
                        End If
                    End If
                    ' Assigning through Item overwrites, so a tag that repeats keeps its last
                    ' value.
                    ToDictionary.Item(mlF.Tag) = val
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub

    Private _ToDictionary As Dictionary(Of String, Object)

    Public Property ToDictionary As Dictionary(Of String, Object)
        Get
            Return _ToDictionary
        End Get
        Set(ByVal value As Dictionary(Of String, Object))
            _ToDictionary = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when there is no "EMAIL" entry; the key is upper-case to match the tags
    ''' MailingField produces.
    ''' </summary>
    Public Function Email() As String
        If Me.ToDictionary.ContainsKey("EMAIL") Then
            Return Me.ToDictionary.Item("EMAIL").ToString
        Else
            Return Nothing
        End If
    End Function
End Class
