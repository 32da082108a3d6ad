' Shared helpers that turn the control's stored strings into usable values: a comma-separated list
' of record IDs into GUIDs, and the Pairs mapping string into dictionaries from source fields to
' target field descriptors. Field names are resolved against the source or target record type set
' on the control, through GetField, which picks the Act framework entity manager for that type.
' Malformed or unresolvable parts are skipped silently, so callers receive only the entries that
' parsed and resolved.
Imports Fenmelix.CopyDataBetweenRecords.Component.CopyDataBetweenRecords
Imports Act.Shared.Collections
Imports Act.Framework.ComponentModel
Imports Act.UI
Imports Act.Framework.ComponentModel.Core
Imports Act.Framework.MutableEntities
Imports Act.Framework
Imports System.Text.RegularExpressions
Imports Act.UI.GroupCompanyPickerManager

Imports Act.Interfaces.Groups
Imports Act.Interfaces.Companies
Imports Act.Interfaces.Contacts
Imports Act.Interfaces.Opportunities
Imports System.Reflection
Imports System.Windows.Forms
Imports Act.Framework.MutableEntities.BulkUpdate_CodeGenerated

Module modAddon

    Public ThisAddon As New AlleVo.FenmelixAddon("Copy Data Between Records", 174, AlleVo.FenmelixAddon.ActVersion.ACT17, "", "")

    Public Keys As Byte() = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    Public IV As Byte() = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

    ''' <summary>
    ''' Parses comma-separated GUID text, skipping any part that fails to parse or equals
    ''' Guid.Empty, so "id1,xyz,id2" gives two GUIDs. It returns Nothing, not an empty array, when
    ''' no part is valid.
    ''' </summary>
    Public Function GetIDs(ReferenceID As String) As Guid()

        Dim result As Guid() = Nothing

        Dim strID As String() = ReferenceID.Split(",")

        Dim intCount As Integer
        Dim guidID As Guid

        For intCount = 0 To strID.GetUpperBound(0)
            guidID = Guid.Empty
            Try
                guidID = New Guid(strID(intCount))
            Catch ex As Exception

            End Try

            If guidID <> Guid.Empty Then
                If result Is Nothing Then
                    ReDim result(0)
                    result(0) = guidID
                Else
                    ' The array grows by one for each accepted GUID, which keeps the input order.
                    ReDim Preserve result(result.GetUpperBound(0) + 1)
                    result(result.GetUpperBound(0)) = guidID
                End If
            End If

        Next

        Return result

    End Function

    ''' <summary>
    ''' Splits Pairs on | and each entry on =, keeping only entries with exactly one =, so
    ''' "A=B|C|D=E=F" keeps only A=B. Source names resolve against SourceRecordType and target names
    ''' against TargetRecordType. An entry is dropped if either lookup fails or throws. Results are
    ''' keyed by the source field's Name.
    ''' </summary>
    Public Function GetName_FieldPairs(cbo As Component.CopyDataBetweenRecords) As Dictionary(Of String, DBFieldDescriptor)

        Dim result As New Dictionary(Of String, DBFieldDescriptor)

        Dim strPairs As String() = Nothing
        Dim strPair As String()

        Dim SourceField As DBFieldDescriptor = Nothing
        Dim TargetField As DBFieldDescriptor = Nothing

        ' Under VB string comparison, a Pairs of Nothing equals String.Empty, so it also yields an
        ' empty dictionary.
        If cbo.Pairs <> String.Empty Then

            strPairs = cbo.Pairs.Split("|")

            Dim intCount As Integer
            For intCount = 0 To strPairs.GetUpperBound(0)
                strPair = strPairs(intCount).Split("=")
                If strPair.GetUpperBound(0) = 1 Then

                    SourceField = Nothing
                    TargetField = Nothing

                    Try
                        SourceField = GetField(ActApplication.Instance, strPair(0), cbo.SourceRecordType)
                    Catch ex As Exception

                    End Try

                    If Not SourceField Is Nothing Then

                        Try
                            TargetField = GetField(ActApplication.Instance, strPair(1), cbo.TargetRecordType)
                        Catch ex As Exception

                        End Try

                        If Not TargetField Is Nothing Then
                            ' A source field named in two entries makes Add throw, because
                            ' dictionary keys must be unique, and that exception is not caught
                            ' here.
                            result.Add(SourceField.Name, TargetField)
                        End If
                    End If
                End If
            Next

        End If

        Return result

    End Function

    ''' <summary>
    ''' Uses the same parsing and filtering as GetName_FieldPairs, but keys the result by the source
    ''' descriptor object itself instead of its name.
    ''' </summary>
    Public Function GetField_FieldPairs(cbo As Component.CopyDataBetweenRecords) As Dictionary(Of DBFieldDescriptor, DBFieldDescriptor)

        Dim result As New Dictionary(Of DBFieldDescriptor, DBFieldDescriptor)

        Dim strPairs As String() = Nothing
        Dim strPair As String()

        Dim SourceField As DBFieldDescriptor = Nothing
        Dim TargetField As DBFieldDescriptor = Nothing

        If cbo.Pairs <> String.Empty Then

            strPairs = cbo.Pairs.Split("|")

            Dim intCount As Integer
            For intCount = 0 To strPairs.GetUpperBound(0)
                strPair = strPairs(intCount).Split("=")
                If strPair.GetUpperBound(0) = 1 Then

                    SourceField = Nothing
                    TargetField = Nothing

                    Try
                        SourceField = GetField(ActApplication.Instance, strPair(0), cbo.SourceRecordType)
                    Catch ex As Exception

                    End Try

                    If Not SourceField Is Nothing Then

                        Try
                            TargetField = GetField(ActApplication.Instance, strPair(1), cbo.TargetRecordType)
                        Catch ex As Exception

                        End Try

                        If Not TargetField Is Nothing Then
                            result.Add(SourceField, TargetField)
                        End If
                    End If
                End If
            Next

        End If

        Return result

    End Function
    ''' <summary>
    ''' Looks up a field descriptor by name in the entity manager for the record type. A type
    ''' outside the four cases returns Nothing, and lookup errors pass up to the callers, which
    ''' catch them.
    ''' </summary>
    Private Function GetField(ACTAPPL As ActApplication, fieldname As String, t As TypeOfRecord) As DBFieldDescriptor

        Dim result As DBFieldDescriptor = Nothing

        Select Case t
            Case TypeOfRecord.Contact
                result = ACTAPPL.ActFramework.Contacts.GetFieldDescriptor(fieldname, True)
            Case TypeOfRecord.Company
                result = ACTAPPL.ActFramework.Companies.GetFieldDescriptor(fieldname, True)
            Case TypeOfRecord.Group
                result = ACTAPPL.ActFramework.Groups.GetFieldDescriptor(fieldname, True)
            Case TypeOfRecord.Opportunity
                result = ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor(fieldname, True)
        End Select

        Return result

    End Function

End Module
