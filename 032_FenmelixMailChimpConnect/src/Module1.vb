Imports System.Web.Script.Serialization
Imports Fenmelix.ACTExpo.Files
Imports Perc = PerceptiveMCAPI
Imports Fenmelix.ActExpo.ACT
Module Module1

    ''' <summary>
    ''' A simple compare method between one number one and 0, numbers are negative, zero or positive. This is basically what string.compare do
    ''' </summary>
    Public Enum CompareTo
        EqualsTo
        DifferentFrom
        GreaterThan
        GreaterThanEqualsTo
        LowerThan
        LowerThanEqualsTo
    End Enum

    ''' <summary>
    ''' Input is Object, so its members are bound late: an object lacking api_AccessType,
    ''' api_OutputType or parms fails only at run time.
    ''' </summary>
    Friend Sub InitializeInput(ByVal input As Object, ByVal APIKEY As String) 'http://www.perceptivemcapi.com/reference_guide/lists/lists
        'Mailchimp initialisation
        input.api_AccessType = CType(2, Perc.EnumValues.AccessType)
        input.api_OutputType = CType(3, Perc.EnumValues.OutputType)

        input.parms.apikey = APIKEY
    End Sub

    ''' <summary>
    ''' When there is many objects in the text, some with the same text name, the other
    ''' serialisation methods wont work because the object cant be mapped to a dictionary
    ''' </summary>
    ''' <param name="serializedText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function DeserializeMultipleObjectJSON(ByVal serializedText As String) As List(Of Dictionary(Of String, Object))

        Dim dicts As New List(Of Dictionary(Of String, Object))
        Dim json As New JavaScriptSerializer

        ' A JSON array becomes an object array and a JSON object becomes a Dictionary.
        ' Enumerating a Dictionary yields KeyValuePairs, so a top-level object gives an empty
        ' list. The text null makes the loop throw.
        Dim mid = json.Deserialize(Of Object)(serializedText)
        For Each itm In CType(mid, System.Collections.IEnumerable)
            ' Elements that are not JSON objects are dropped without error.
            If TypeOf itm Is Dictionary(Of String, Object) Then
                dicts.Add(CType(itm, Dictionary(Of String, Object)))
            End If
        Next
        Return dicts
    End Function
    ''' <summary>
    ''' When there is many objects in the text, some with the same text name, the other
    ''' serialisation methods wont work because the object cant be mapped to a dictionary
    ''' </summary>
    ''' <param name="serializedText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function DeserializeMultipleObjectJSON1(ByVal serializedText As String) As List(Of KeyValuePair(Of String, Object))

        Dim dicts As New List(Of KeyValuePair(Of String, Object))
        Dim json As New JavaScriptSerializer

        Dim mid = json.Deserialize(Of Object)(serializedText)
        For Each itm In CType(mid, System.Collections.IEnumerable)
            ' Pairs come only from a top-level JSON object; array elements are never pairs, so
            ' an array gives an empty list.
            If TypeOf itm Is KeyValuePair(Of String, Object) Then
                dicts.Add(CType(itm, KeyValuePair(Of String, Object)))
            End If
        Next
        Return dicts
    End Function

    ''' <summary>
    ''' This is a simple serialisation method used to transform json string into a dictionary
    ''' object, no cast is needed or desired.
    ''' </summary>
    ''' <param name="serializedText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function DeserializeSingleObjectJSON(ByVal serializedText As String) As Dictionary(Of String, Object)
        Dim json As New JavaScriptSerializer
        Dim mid = json.Deserialize(Of Object)(serializedText)
        ' An array or scalar at top level throws InvalidCastException, and the text null
        ' returns Nothing.
        Return CType(mid, Dictionary(Of String, Object))
    End Function

    ''' <summary>
    ''' This method is very important because it'a more robust serialisation method for list of objects
    ''' It uses a collection of objects, not a collection of dictionaries and KeyValuePair to be more high level
    ''' using line of text. It was built to work serialize objetcs like this one:
    ''' "CONTACTS": [
    '''   {
    '''     "New": "Jackson", 
    '''     "Age": "33"
    '''     },
    '''   {
    '''     "New": "Jackson", 
    '''     "Age": "33"
    '''     }
    ''']
    ''' </summary>
    ''' <param name="serializedText">A json string that represent a list of objects with the same properties </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function DeserializeJSONContacts(ByVal serializedText As String) As List(Of MailingContact)
        Dim lst As New List(Of MailingContact)

        Dim json As New JavaScriptSerializer
        Dim mid As Object = json.Deserialize(Of Object)(serializedText)
        For Each itm In CType(mid, System.Collections.IEnumerable)
            ' Unlike DeserializeMultipleObjectJSON, an element that is not an object throws
            ' here instead of being skipped.
            Dim dcts As Dictionary(Of String, Object) = CType(itm, Dictionary(Of String, Object))
            Dim x As MailingContact = New MailingContact(dcts)
            lst.Add(x)
        Next
        Return lst
    End Function

    Friend Function GetFieldTypeFromString(ByVal str As String) As Perc.EnumValues.field_Type
        Select Case str
            Case "text" : Return Perc.EnumValues.field_Type.text
            Case "email" : Return Perc.EnumValues.field_Type.email
            Case "address" : Return Perc.EnumValues.field_Type.address
            Case "date" : Return Perc.EnumValues.field_Type.date
            Case "dropdown" : Return Perc.EnumValues.field_Type.dropdown
            Case "imageurl" : Return Perc.EnumValues.field_Type.imageurl
            Case "number" : Return Perc.EnumValues.field_Type.number
            Case "phone" : Return Perc.EnumValues.field_Type.phone
            Case "radio" : Return Perc.EnumValues.field_Type.radio
            Case "url" : Return Perc.EnumValues.field_Type.url
            ' Nothing becomes the enum's zero value, so an unknown name can't be told apart
            ' from the member whose value is 0.
            Case Else : Return Nothing
        End Select
    End Function

    Friend Sub LogErrors(ByVal log As TraceLog, ByVal lst As List(Of Perc.Types.Api_Error))
        If Not log Is Nothing Then
            For Each item In lst
                Dim linkIndex As Integer = item.error.IndexOf("<a href=")
                ' IndexOf gives -1 when there is no link, and a link at index 0 is also logged
                ' whole. With the marker at index 12, only the first 12 characters are kept.
                If linkIndex > 0 Then
                    log.Write(String.Format("{0}-{1}", item.code, item.error.Substring(0, linkIndex)))
                Else
                    log.Write(String.Format("{0}-{1}", item.code, item.error))
                End If
            Next
        End If
    End Sub

    Function GetDataCenter(ByVal APIKEY As String) As String
        ' 'abc-us2' gives 'us2'. A key with no dash or with more than one dash falls back to
        ' 'us1', and Nothing throws.
        Dim pos As String() = APIKEY.Split(New Char() {"-"c})
        If pos.GetLength(0) = 2 Then
            Return pos(1)
        End If
        Return "us1"
    End Function
End Module
