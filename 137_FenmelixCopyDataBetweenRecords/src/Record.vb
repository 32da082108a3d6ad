''' <summary>
''' Holds one listed record's ID, display name and second-column text. Its default indexed property
''' loads the full entity with that ID from the Act framework for a given record type. The lookup
''' returns the first entity found, or Nothing when the type matches no case, the call fails or
''' nothing is found.
''' </summary>
Public Class Record

    Private _ID As Guid
    Private _Name As String
    Private _SecondColumnText As String

    Public Sub New(ID As Guid, Name As String, SecondColumnText As String)
        _Name = Name
        _ID = ID
        _SecondColumnText = SecondColumnText
    End Sub

    Public ReadOnly Property ID As Guid
        Get
            Return _ID
        End Get
    End Property

    Public ReadOnly Property name As String
        Get
            Return _Name
        End Get
    End Property

    Public ReadOnly Property SecondColumnText As String
        Get
            Return _SecondColumnText
        End Get
    End Property

    ''' <summary>
    ''' Wraps the ID in a one-element array for the type's GetXByID call, passing Nothing as the
    ''' first argument. Exceptions are swallowed, so a failed lookup gives Nothing rather than an
    ''' error.
    ''' </summary>
    Default Public ReadOnly Property g(t As Component.CopyDataBetweenRecords.TypeOfRecord, ACTAPPL As Act.UI.ActApplication) As Object
        Get
            Dim result As Object = Nothing
            Dim ent As Object = Nothing
            Dim idList(0) As Guid
            idList(0) = ID
            Select Case t
                Case Component.CopyDataBetweenRecords.TypeOfRecord.Contact
                    Try
                        ent = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, idList)
                    Catch ex As Exception

                    End Try
                Case Component.CopyDataBetweenRecords.TypeOfRecord.Company
                    Try
                        ent = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, idList)
                    Catch ex As Exception

                    End Try
                Case Component.CopyDataBetweenRecords.TypeOfRecord.Group
                    Try
                        ent = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, idList)
                    Catch ex As Exception

                    End Try
                Case Component.CopyDataBetweenRecords.TypeOfRecord.Opportunity
                    Try
                        ent = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, idList)
                    Catch ex As Exception

                    End Try
            End Select

            ' ent is typed Object, so count and the indexer are resolved at run time against
            ' whatever list the call returned.
            If Not ent Is Nothing Then
                If ent.count > 0 Then
                    result = ent(0)
                End If
            End If

            Return result

        End Get
    End Property

End Class
