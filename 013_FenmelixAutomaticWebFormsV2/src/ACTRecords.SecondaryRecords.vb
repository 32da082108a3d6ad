' Picks the record that one secondary import entry attaches to, then passes it with the entry's
' data to CreateSecondaryRecord and returns the result. The table named by the entry's key decides
' the path. Non-Opportunity entries attach to the primary record. Opportunity entries attach to an
' Opportunity found or made in a fixed order, and the summary is passed on by reference.
Imports Act.Framework
Imports Act.Framework.Actions
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.SchemaProperties
Imports Act.Framework.Users
Imports Act.Shared
Imports Fenmelix.ACTExpo
Imports Fenmelix.Json
Imports System.Diagnostics.Eventing.Reader
Imports System.Text.RegularExpressions

Partial Public Class ACTRecords

    ''' <summary>
    ''' secondaryRecords may be Nothing, since it is only searched when the entry is an Opportunity
    ''' and the primary record is not one.
    ''' </summary>
    Public Shared Function TreatSecondaryRecord(kvp As KeyValuePair(Of String, List(Of SingleRecordImportData)), ByVal primaryRecord As Object, ByVal secondaryRecords As List(Of Object), importdata As MultipleRecordImportData, importSettingsData As AutoForms.FormImportSettingsData, ByRef summary As ImportSummary) As Object
        Dim secondaryRecord As Object = Nothing
        Dim secondaryRecordPrimaryRecord As Object = Nothing

        Dim tableTypeSecondary = ACTFunctions.GetTableTypeFromTableFriendlyName(kvp.Key) '.Key = table of the contact to create or modify.
        If tableTypeSecondary = ACTFunctions.TableType.Opportunity Then
            'In case the secondary record is an Opportunity, we need an Opportunity record to attach it to. If the primary record is not one, get the first from the other secondary records, else create one linked to the primary record.
            Dim alternativeRecord As Object = Nothing
            If TypeOf primaryRecord Is Act.Framework.Opportunities.Opportunity Then
                alternativeRecord = primaryRecord
            End If
            ' The first Opportunity in list order wins, so any later Opportunities in the list are
            ' never chosen here.
            If alternativeRecord Is Nothing AndAlso secondaryRecords IsNot Nothing Then
                For Each record In secondaryRecords
                    If TypeOf record Is Act.Framework.Opportunities.Opportunity Then
                        alternativeRecord = record
                        Exit For
                    End If
                Next
            End If
            If alternativeRecord Is Nothing Then
                alternativeRecord = Plugin.ACTAPPL.ActFramework.Opportunities.CreateOpportunity()

                'Alternative record has been created.
                Dim RecordManager = ACTRecords.GetRecordManagerAccordingToImportSettings(importdata.MainRecordImportData, importSettingsData, Nothing)
                ' When the lookup returns Nothing, no record manager is set here.
                If RecordManager IsNot Nothing Then
                    alternativeRecord.SetRecordManager(RecordManager)
                End If
                'Linking alt. record with primary record:.
                Dim primaryRecordIds As Guid() = {primaryRecord.ID}
                ' Only Contact, Company and Group primary records get linked. Any other type
                ' leaves the new Opportunity unlinked, though it is still saved below.
                If TypeOf primaryRecord Is Contact Then
                    CType(alternativeRecord, Act.Framework.Opportunities.Opportunity).UpdateContacts(primaryRecordIds, Nothing)
                ElseIf TypeOf primaryRecord Is Company Then
                    CType(alternativeRecord, Act.Framework.Opportunities.Opportunity).UpdateCompanies(primaryRecordIds, Nothing)
                ElseIf TypeOf primaryRecord Is Act.Framework.Groups.Group Then
                    CType(alternativeRecord, Act.Framework.Opportunities.Opportunity).UpdateGroups(primaryRecordIds, Nothing)
                End If
                alternativeRecord.Update()

            End If
            ' This is the point where every Opportunity branch ends, so the entry is created
            ' against this Opportunity instead of the primary record.
            secondaryRecordPrimaryRecord = alternativeRecord

        Else
            secondaryRecordPrimaryRecord = primaryRecord
        End If

        secondaryRecord = CreateSecondaryRecord(tableTypeSecondary, importSettingsData, kvp.Value, secondaryRecordPrimaryRecord, summary)

        Return secondaryRecord
    End Function

End Class
