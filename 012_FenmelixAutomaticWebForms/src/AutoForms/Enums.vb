Imports System.Runtime.Serialization

Namespace AutoForms

    ''' <summary>
    ''' What an import does with a result that matches existing records on the duplicate-check
    ''' fields: ask for each one, import it as a new record anyway, or update the record when
    ''' exactly one matches.
    ''' </summary>
    <DataContract(Name:="DuplicateManagementAction", [Namespace]:="fenmelix")>
    Public Enum DuplicateManagementAction
        <EnumMember()> AlwaysPrompt = 0
        <EnumMember()> AlwaysIgnore = 1
        <EnumMember()> UpdateIfOneMatch = 2
    End Enum

    ''' <summary>
    ''' The program a software update is for (GetSoftwareUpdates' SoftwareID: "1" for this add-on).
    ''' </summary>
    <DataContract(Name:="SoftType", [Namespace]:="fenmelix")>
    Public Enum SoftType
        <EnumMember()> AutomaticWebForms = 1
    End Enum

    ''' <summary>
    ''' How urgent a software update is; the values follow NewNotifier.SoftStatus, which the server
    ''' check compares them with.
    ''' </summary>
    <DataContract(Name:="UpdateType", [Namespace]:="fenmelix")>
    Public Enum UpdateType
        <EnumMember()> None = 0
        <EnumMember()> RecommendedUpdate = 1
        <EnumMember()> CriticalUpdate = 2
    End Enum

    ''' <summary>The kinds of records uploaded for pre-filled validation forms.</summary>
    <DataContract(Name:="RecordType", [Namespace]:="fenmelix")>
    Public Enum RecordType
        <EnumMember()> Contact = 1
        <EnumMember()> Company = 2
        <EnumMember()> Group = 3
        <EnumMember()> Opportunity = 4
    End Enum

    ''' <summary>The answer of the permission operations of IAutoForm.</summary>
    <DataContract(Name:="ServiceReturnResult", [Namespace]:="fenmelix")>
    Public Class ServiceReturnResult
    End Class

End Namespace
