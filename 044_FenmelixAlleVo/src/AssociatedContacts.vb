' Finds the contacts linked to a given contact through the CONTACT_CONTACT table, queried over the
' OLE DB connection that ActOLE opens. Both overloads select the rows where the contact appears on
' either side and collect the Guid from the other side through AddID. They then load those
' contacts by ID from the application's contact manager. The second overload also records each
' linked contact's role, keyed by ID. Nothing is returned when the connection does not open or no
' rows match.
Imports Act.Shared.Collections, Act.Framework.Contacts, Act.UI

Public Class AssociatedContacts
    Public Shared Function GetAssociatedContacts(ByVal c As Contact, ByVal ACTAPPL As ActApplication) As ContactList

        Dim rValue As ContactList = Nothing
        Dim dr As System.Data.OleDb.OleDbDataReader = Nothing
        Dim AC As New ActOLE(ACTAPPL)


        If AC.OpenConnection = ConnectionState.Open Then


            AC.Command.CommandText = "SELECT CONTACT_CONTACT.CONTACTID1, CONTACT_CONTACT.CONTACTID2 " & _
                                " FROM CONTACT_CONTACT " & _
                                "WHERE (CONTACT_CONTACT.CONTACTID1 = '" & c.ID.ToString & "') OR (CONTACT_CONTACT.CONTACTID2 = '" & c.ID.ToString & "')"

            ' CloseConnection makes the dr.Close call below close the connection as well.
            dr = AC.Command.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Dim ContactID() As Guid = Nothing
                Do While dr.Read
                    Dim ID1 As String = dr(0).ToString
                    Dim ID2 As String = dr(1).ToString
                    ' Takes whichever side is not the given contact; a row that links the contact
                    ' to itself adds nothing, and a contact linked by several rows is added once
                    ' per row.
                    If ID1 <> c.ID.ToString Then
                        AddID(ContactID, ID1)
                    ElseIf ID2 <> c.ID.ToString Then
                        AddID(ContactID, ID2)
                    End If
                Loop
                rValue = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, ContactID)

            End If
            dr.Close()


        End If

        Return rValue


    End Function

    ''' <summary>
    ''' A new dictionary is created when Nothing is passed. Keys are the linked contact's Guid text
    ''' as the reader returns it, and a later row for the same contact overwrites the earlier role.
    ''' </summary>
    Public Shared Function GetAssociatedContacts(ByVal c As Contact, ByVal ACTAPPL As ActApplication, ByRef dictID_RelationShip As Dictionary(Of String, String)) As ContactList

        Dim rValue As ContactList = Nothing
        Dim dr As System.Data.OleDb.OleDbDataReader = Nothing

        If dictID_RelationShip Is Nothing Then dictID_RelationShip = New Dictionary(Of String, String)

        Dim AC As New ActOLE(ACTAPPL)


        If AC.OpenConnection = ConnectionState.Open Then


            AC.Command.CommandText = "SELECT CONTACT_CONTACT.CONTACTID1, CONTACT_CONTACT.CONTACTID2, CONTACT_CONTACT.CONTACT1_ROLE, CONTACT_CONTACT.CONTACT2_ROLE " & _
                                " FROM CONTACT_CONTACT " & _
                                "WHERE (CONTACT_CONTACT.CONTACTID1 = '" & c.ID.ToString & "') OR (CONTACT_CONTACT.CONTACTID2 = '" & c.ID.ToString & "')"

            dr = AC.Command.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Dim ContactID() As Guid = Nothing
                Do While dr.Read
                    Dim ID1 As String = dr(0).ToString
                    Dim ID2 As String = dr(1).ToString
                    If ID1 <> c.ID.ToString Then
                        AddID(ContactID, ID1)
                        ' CONTACT1_ROLE belongs to CONTACTID1, so the stored role is the linked
                        ' contact's role, not the role of the contact passed in.
                        dictID_RelationShip(ID1) = dr(2).ToString
                    ElseIf ID2 <> c.ID.ToString Then
                        AddID(ContactID, ID2)
                        dictID_RelationShip(ID2) = dr(3).ToString
                    End If
                Loop
                rValue = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, ContactID)

            End If
            dr.Close()


        End If

        Return rValue


    End Function

    ''' <summary>
    ''' Grows the array by one element per call with ReDim Preserve and puts the parsed Guid last; a
    ''' Nothing array becomes a one-element array. New Guid throws FormatException for text that is
    ''' not a Guid.
    ''' </summary>
    Private Shared Sub AddID(ByRef ID() As Guid, ByVal newID As String)
        'Add the new Guid at the end of the list.
        If ID Is Nothing Then
            ReDim ID(0)
            ID(0) = New Guid(newID)
        Else
            ReDim Preserve ID(ID.GetUpperBound(0) + 1)
            ID(ID.GetUpperBound(0)) = New Guid(newID)
        End If

    End Sub



End Class
