' Stand-in for the host's Act.Framework.MutableEntities.MutableEntityManager: the common base of the
' record managers (contacts, companies, groups, opportunities), whose fields are found by name.
Namespace Act.Framework.MutableEntities
    Public MustInherit Class MutableEntityManager
        ''' <summary>The field with this name ("TABLE.COLUMN") or display name; Nothing when none.</summary>
        Public MustOverride Function GetFieldDescriptor(ByVal name As String, Optional ByVal isName As Boolean = False) As ComponentModel.DBFieldDescriptor
        ''' <summary>The field of the record's manager (the user it belongs to).</summary>
        Public MustOverride Function GetRecordManagerFieldDescriptor() As ComponentModel.DBFieldDescriptor
        ''' <summary>The records' fields whose type is one of the types (every field when none are given).</summary>
        Public MustOverride Function GetFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As ComponentModel.DBFieldDescriptor()
    End Class
End Namespace
