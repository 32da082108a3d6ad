Imports Act.Framework.ComponentModel

''' <summary>
''' One clearance: when and with which result an activity or a history was done, and the records it
''' concerns. WriteToDatabase stamps the date fields that the active scheme of its history type names
''' on those records (the clearance's date, or now for a timestamp scheme), as the scheme's overwrite
''' rule says: always, only over an older date, or never over a date already there.
''' </summary>
Public Class ClearanceDetails
    Public Property ClearedDate As Date
    Public Property HistoryType As Act.Framework.Histories.HistoryType
    Public ReadOnly Property ContactGuids As New List(Of Guid)
    Public ReadOnly Property CompanyGuids As New List(Of Guid)
    Public ReadOnly Property GroupGuids As New List(Of Guid)
    Public ReadOnly Property OpportunityGuids As New List(Of Guid)

    ''' <summary>False, with the reason in errorMessage, when a record can't be written.</summary>
    Public Function WriteToDatabase(ByRef errorMessage As String) As Boolean
        If HistoryType Is Nothing Then Return True
        Dim scheme = Plugin.CurrentSettings.GetScheme(HistoryType)
        If scheme Is Nothing Then Return True
        Dim value = If(scheme.DateRecordType = Scheme.DateRecordTypeEnum.Timestamp, Now, ClearedDate)
        Dim fm = Plugin.ACTAPPL.ActFramework
        Try
            Stamp(fm.Contacts.GetContactsByID(Nothing, ContactGuids.ToArray()), scheme.ContactDateField, scheme.Overwrite, value)
            Stamp(fm.Companies.GetCompaniesByID(Nothing, CompanyGuids.ToArray()), scheme.CompanyDateField, scheme.Overwrite, value)
            Stamp(fm.Groups.GetGroupsByID(Nothing, GroupGuids.ToArray()), scheme.GroupDateField, scheme.Overwrite, value)
            Stamp(fm.Opportunities.GetOpportunitiesByID(Nothing, OpportunityGuids.ToArray()), scheme.OppDateField, scheme.Overwrite, value)
        Catch ex As Exception
            errorMessage = ex.Message
            Return False
        End Try
        Return True
    End Function

    Private Shared Sub Stamp(ByVal records As IEnumerable, ByVal field As DBFieldDescriptor, ByVal rule As Scheme.OverwriteEnum, ByVal value As Date)
        If field Is Nothing Then Return
        For Each record As Act.Framework.MutableEntities.MutableEntity In records
            Dim old = field.GetValue(record)
            Dim hasDate = old IsNot Nothing AndAlso old IsNot DBNull.Value AndAlso old.ToString() <> ""
            If hasDate AndAlso (rule = Scheme.OverwriteEnum.Never OrElse (rule = Scheme.OverwriteEnum.OnlyWhenOlder AndAlso CDate(old) >= value)) Then Continue For
            field.SetValue(record, value)
            record.Update()
        Next
    End Sub
End Class
