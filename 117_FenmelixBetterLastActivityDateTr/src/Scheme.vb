''' <summary>
''' Holds one history-type rule: which date field to update on contact, company, group and
''' opportunity records, where the date comes from, and when an existing date may be replaced. The
''' field names are stored as text and are looked up in the Act! framework each time a descriptor is
''' read, so the lookup always reflects the current database. Name comes from the history type and
''' is used as the key for the scheme. The two enums are stored as their integer values.
''' </summary>
Public Class Scheme
    Public Property HistoryType As Act.Framework.Histories.HistoryType
    Public Property DisableDateFields As Boolean
    Public Property ContactDateFieldName As String
    Public Property CompanyDateFieldName As String
    Public Property GroupDateFieldName As String
    Public Property OppDateFieldName As String

    Public Property DateRecordType As DateRecordTypeEnum
    Public Property IsActive As Boolean
    Public Property Overwrite As OverwriteEnum

    ''' <summary>
    ''' A new list is built on every read. Slot 0 is Nothing, so the contact field sits at index 1,
    ''' company at 2, group at 3 and opportunity at 4.
    ''' </summary>
    Public ReadOnly Property DateFieldList As List(Of Act.Framework.ComponentModel.DBFieldDescriptor)
        Get
            Return New List(Of Act.Framework.ComponentModel.DBFieldDescriptor) From {
                Nothing, ContactDateField, CompanyDateField, GroupDateField, OppDateField}
        End Get
    End Property

    Public ReadOnly Property ContactDateField As Act.Framework.ComponentModel.DBFieldDescriptor
        Get
            ' Any exception from the lookup, for example a name that doesn't resolve, gives
            ' Nothing instead of an error, so callers must check each descriptor for Nothing.
            Try
                Return Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(ContactDateFieldName, True)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property CompanyDateField As Act.Framework.ComponentModel.DBFieldDescriptor
        Get
            Try
                Return Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(CompanyDateFieldName, True)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property GroupDateField As Act.Framework.ComponentModel.DBFieldDescriptor
        Get
            Try
                Return Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(GroupDateFieldName, True)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property OppDateField As Act.Framework.ComponentModel.DBFieldDescriptor
        Get
            Try
                Return Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(OppDateFieldName, True)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            ' If HistoryType is Nothing, reading its Name throws, and the catch turns that into a
            ' Nothing name.
            Try
                Return HistoryType.Name
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' These numeric values are written to and parsed from the settings file, so changing them
    ''' changes what saved files mean.
    ''' </summary>
    Public Enum DateRecordTypeEnum
        ActivityClosedDate = 0
        Timestamp = 1
    End Enum

    ''' <summary>
    ''' Saved as 0, 1 or 2 under the Overwrite key, and a missing key reads back as OnlyWhenOlder.
    ''' </summary>
    Public Enum OverwriteEnum
        OnlyWhenOlder = 0
        Always = 1
        Never = 2
    End Enum

End Class
