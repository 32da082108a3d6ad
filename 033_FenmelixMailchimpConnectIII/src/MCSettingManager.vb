Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Fenmelix.ACTExpo.CustomDatabase

''' <summary>
''' The fields of the EXPO_MCSETTINGS custom table (a campaign's last import date, by action and resource
''' id), whose column names the direct SQL of SupraCampaign uses. Construction throws unless the table
''' exists and holds every field.
''' </summary>
Public Class MCSettingManager

    Friend Const TableName As String = "EXPO_MCSETTINGS"

    Public Enum FieldNamesEnum
        ActionField
        ResourceIdField
        Summary
        NotesField
    End Enum

    Public Shared ReadOnly Fields As New Dictionary(Of FieldNamesEnum, CustomField) From {
        {FieldNamesEnum.ActionField, New CustomField("ACTION", "Action", "Action", FieldDataType.Text)},
        {FieldNamesEnum.ResourceIdField, New CustomField("RESOURCE_ID", "Resource ID", "ResourceID", FieldDataType.Text)},
        {FieldNamesEnum.Summary, New CustomField("SUMMARY", "Summary", "Summary", FieldDataType.DateTime)},
        {FieldNamesEnum.NotesField, New CustomField("NOTES", "Notes", "Notes", FieldDataType.Memo)}}

    Private ReadOnly _descriptors As DBFieldDescriptor()

    Public Sub New(ByVal actFM As ActFramework)
        If actFM Is Nothing Then actFM = Act.UI.ActApplication.Instance.ActFramework
        Dim ced As CustomEntityDescriptor = Nothing
        Try
            ced = actFM.CustomEntities.GetCustomEntityDescriptor(TableName)
        Catch ex As Exception
        End Try
        If ced Is Nothing Then Throw New Exception("Can't initialize the MCSettingManager. Unable to get manager.")
        _descriptors = actFM.CustomEntities.GetSubEntityManager(Of CustomSubEntity)(ced).GetFieldDescriptors()
        If Fields.Values.Any(Function(cf) GetFieldDescriptor(cf) Is Nothing) Then Throw New Exception("The table exists but it is not complete.")
    End Sub

    Private Function GetFieldDescriptor(ByVal cf As CustomField) As DBFieldDescriptor
        Return _descriptors.FirstOrDefault(Function(fd) fd.DisplayName.ToLower = cf.DisplayName.ToLower)
    End Function

    ''' <summary>The column of a field in the table.</summary>
    Public Function RealFieldNames(ByVal field As FieldNamesEnum) As String
        Return GetFieldDescriptor(Fields(field)).ColumnName
    End Function

End Class
