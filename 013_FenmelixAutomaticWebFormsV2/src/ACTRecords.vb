' Adds a form result as a record by fetching the form's import settings and passing them, with the
' caller's record references, to the shared AddRecord routine.
Imports Act.Shared.Collections
Imports Fenmelix.ActExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Partial Public Class ACTRecords

#Region "Create Records Sub Functions"
    Friend Shared Function AddRecordWithoutDupChecking(ByVal afr As FormResult, ByVal currentForm As AutoFormV2, ByRef summary As ImportSummary, ByRef childrenResultsToUpdate As List(Of FormResult), ByRef ACTRecord As Object, ByRef parentRecords As Object, ByRef secondaryRecords As List(Of Object)) As AddRecordResult
        ' Settings are fetched by form ID on every call, and only their Data member is passed on.
        Dim importSettings As FormImportSettings = Plugin.ServiceClient.GetImportSettings(currentForm.ID)
        ' Summary and record arguments are passed ByRef, so anything AddRecord assigns to them
        ' reaches this method's caller; the two trailing flags are fixed here.
        Return ACTRecords.AddRecord(afr, currentForm, importSettings.Data, summary, ACTRecord, parentRecords, secondaryRecords, True, False)
    End Function
#End Region

End Class
