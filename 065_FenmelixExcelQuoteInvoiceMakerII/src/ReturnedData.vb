''' <summary>
''' Carries a finished document's details as one caret-delimited string, built by ToString and read
''' back by GetReturnedData.
''' </summary>
Public Class ReturnedData

    Public Enum TypeOfMainSourceRecord

        Other
        Contact
        Company
        Group
        Opportunity

    End Enum

    Public Enum TypeOfReturn

        HistoryOnly
        ValuesOnly
        HistoryAndValues

    End Enum

    Public Property ReturnType As TypeOfReturn
    Public Property MainSourceRecordType As TypeOfMainSourceRecord
    Public Property MainRecordID As String
    Public Property Attach As Boolean
    Public Property CreateHistory As Boolean
    Public Property Regarding As String
    Public Property AttachmentPath As String
    Public Property DataFileName As String
    ' This is the name of the xml data file that was saved by ExcelQIM inside the res temp directory

    Public Sub New()

        '   Not much to do here as we simply create a default object with no properties filled in.

    End Sub

    ''' <summary>
    ''' The field order here must match the indexes read back in GetReturnedData, since the values
    ''' are joined with "^" and split by position.
    ''' </summary>
    Public ReadOnly Property ToString As String

        Get

            Return String.Format("{0}^{1}^{2}^{3}^{4}^{5}^{6}^{7}",
                                 ReturnType,
                                 MainSourceRecordType,
                                 MainRecordID,
                                 Attach,
                                 CreateHistory,
                                 Regarding,
                                 AttachmentPath,
                                 DataFileName)

        End Get

    End Property

    Public Shared Function GetReturnedData(stringValue As String) As ReturnedData

        Dim vReturnedData As New ReturnedData
        ' The string must split into at least eight parts, or the reads at indexes 0 to 7 below
        ' throw.
        Dim aPartsToConvert() As String = Split(stringValue, "^")
        vReturnedData.ReturnType = CType([Enum].Parse(GetType(ReturnedData.TypeOfReturn), aPartsToConvert(0)), ReturnedData.TypeOfReturn)
        vReturnedData.MainSourceRecordType = CType([Enum].Parse(GetType(ReturnedData.TypeOfMainSourceRecord), aPartsToConvert(1)), ReturnedData.TypeOfMainSourceRecord)
        vReturnedData.MainRecordID = aPartsToConvert(2)

        '   If the main record ID is not found then use the current record.  
        If vReturnedData.MainRecordID = String.Empty Then

            Dim v = Fenmelix.ACTExpo.ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL)
            If v IsNot Nothing Then

                vReturnedData.MainRecordID = v.ID.ToString

                ' The record type read from the string is replaced only when the current record is
                ' one of these four types. Otherwise it stays as parsed.
                If TypeOf (v) Is Act.Framework.Contacts.Contact Then

                    '   The current record is a contact record,  so want to use this contact even though it 
                    '   may no longer be associated with the company in the quote.
                    vReturnedData.MainSourceRecordType = ReturnedData.TypeOfMainSourceRecord.Contact

                ElseIf TypeOf (v) Is Act.Framework.Companies.Company Then

                    vReturnedData.MainSourceRecordType = TypeOfMainSourceRecord.Company

                ElseIf TypeOf (v) Is Act.Framework.Groups.Group Then

                    vReturnedData.MainSourceRecordType = TypeOfMainSourceRecord.Group

                ElseIf TypeOf (v) Is Act.Framework.Opportunities.Opportunity Then

                    vReturnedData.MainSourceRecordType = TypeOfMainSourceRecord.Opportunity

                End If

            End If

        End If

        ' The Boolean fields expect the text ToString produces, such as "True" or "False".
        vReturnedData.Attach = CType(aPartsToConvert(3), Boolean)
        vReturnedData.CreateHistory = CType(aPartsToConvert(4), Boolean)
        vReturnedData.Regarding = aPartsToConvert(5)
        vReturnedData.AttachmentPath = aPartsToConvert(6)
        vReturnedData.DataFileName = aPartsToConvert(7)

        Return vReturnedData

    End Function

End Class
