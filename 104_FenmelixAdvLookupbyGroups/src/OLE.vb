' Builds SQL text from group and contact selections, runs it on an ActOLE connection, and returns
' the matching contact IDs as a Guid array. The four GetContacts_ functions follow one pattern.
' First they build an include set from groups and listed contacts, then they append exclusion
' clauses for excluded groups and excluded listed contacts. They differ in two ways: whether
' several groups are combined as a union (one IN list) or an intersection (nested subqueries), and
' whether listed contacts widen or narrow the include set. The other functions pass fixed or
' generated query text to GetContacts, which reads the first column of each row and closes the
' connection. Every function returns Nothing, not an empty array, when no row is read or the
' connection fails.
Imports System.Windows.Forms
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Fenmelix.ACTExpo

''' <summary>
''' The module keeps no state between calls; each function creates, opens and closes its own ActOLE,
''' so the functions can be called in any order.
''' </summary>
Friend Module OLE

    ''' <summary>
    ''' Retrieve contacts in the allowed GROUP or NEUTRAL set but NOT in the excluded GROUP or BLACKLISTED set
    ''' </summary>
    ''' <remarks>v112.1.x version</remarks>
    Public Function GetContacts_ADD_ADD(ByVal gpIn() As Group, ByVal InitialContactsIn As ContactList, ByVal gpOut() As Group, ByVal InitialContactsOut As ContactList) As Guid()
        Dim i As Integer
        Dim lstID() As Guid = Nothing
        Dim drow As OleDb.OleDbDataReader = Nothing
        ' The String.Empty tests below decide whether a clause is the first one, so the code
        ' relies on Command.CommandText starting empty on a new ActOLE.
        Dim c As New ActOLE(Plugin.ACTAPPL)

        If c.OpenConnection = ConnectionState.Open Then
            If gpIn IsNot Nothing Then
                For Each grp As Group In gpIn
                    If grp IsNot Nothing Then
                        ' Included groups go into a single IN list, so a contact qualifies if it
                        ' belongs to any of them; for example, groups A and B give SELECT DISTINCT
                        ' CONTACTID FROM GROUP_CONTACT WHERE GROUPID IN('A','B'). Null entries in
                        ' gpIn are skipped.
                        If c.Command.CommandText = String.Empty Then
                            c.Command.CommandText = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID IN('" & grp.ID.ToString & "'"
                        Else
                            c.Command.CommandText &= ",'" & grp.ID.ToString & "'"
                        End If
                    End If
                Next
                ' The closing parenthesis is added only when at least one non-null group opened
                ' the IN list.
                If c.Command.CommandText <> String.Empty Then c.Command.CommandText &= ")"
            End If

            If InitialContactsIn IsNot Nothing Then
                Dim clist As String = Nothing
                ' clist collects the listed contact IDs as an open IN( list; it stays Nothing when
                ' the list is empty or holds only null entries, and then the include set comes
                ' from the groups alone.
                For i = 0 To InitialContactsIn.Count - 1
                    If InitialContactsIn(i) IsNot Nothing Then
                        If clist Is Nothing Then
                            clist = "IN('" & InitialContactsIn(i).ID.ToString & "'"
                        Else
                            clist &= ",'" & InitialContactsIn(i).ID.ToString & "'"
                        End If
                    End If
                Next

                ' With no group clause, the listed contacts alone form the query; otherwise the
                ' next branch joins both sets, so a contact in either set is included.
                If clist IsNot Nothing AndAlso c.Command.CommandText = String.Empty Then
                    c.Command.CommandText &= "SELECT CONTACTID FROM CONTACT WHERE CONTACTID " & clist & ")"
                ElseIf clist IsNot Nothing Then

                    ' The group query and the listed contacts are joined with OR in one outer
                    ' SELECT, so the exclusion clauses below apply to both.
                    c.Command.CommandText = "SELECT CONTACTID FROM CONTACT WHERE (CONTACTID IN(" & c.Command.CommandText & ") OR CONTACTID " & clist & "))"
                End If
            End If

            ' Excluded groups are also joined into one IN list, so membership in any excluded
            ' group removes a contact; for example, X and Y append AND CONTACTID NOT IN( SELECT
            ' CONTACTID FROM GROUP_CONTACT WHERE GROUPID IN('X','Y')).
            If gpOut IsNot Nothing Then
                Dim clist As String = Nothing
                For i = 0 To gpOut.GetUpperBound(0)
                    If gpOut(i) IsNot Nothing Then
                        If clist Is Nothing Then
                            clist = " SELECT CONTACTID FROM GROUP_CONTACT WHERE GROUPID IN('" & gpOut(i).ID.ToString & "'"
                        Else
                            clist &= ",'" & gpOut(i).ID.ToString & "'"
                        End If
                    End If
                Next

                If clist IsNot Nothing Then
                    clist &= ")"
                    ' The clause begins with AND, so it depends on the include part above having
                    ' already produced a WHERE clause.
                    c.Command.CommandText &= " AND CONTACTID NOT IN(" & clist & ")"
                End If
            End If

            ' Excluded listed contacts add one more NOT IN list of literal IDs; it is joined with
            ' AND, so a contact must pass both exclusions to be returned.
            If InitialContactsOut IsNot Nothing Then
                If InitialContactsOut.Count > 0 Then
                    Dim clist As String = Nothing
                    For i = 0 To InitialContactsOut.Count - 1
                        If InitialContactsOut(i) IsNot Nothing Then
                            If clist Is Nothing Then
                                clist = " AND CONTACTID NOT IN('" & InitialContactsOut(i).ID.ToString & "'"
                            Else
                                clist &= ",'" & InitialContactsOut(i).ID.ToString & "'"
                            End If
                        End If
                    Next
                    If clist IsNot Nothing Then
                        clist &= ")"
                        c.Command.CommandText &= clist
                    End If

                End If
            End If

            Try
                Debug.Print(c.Command.CommandText)
                ' Each row's first column is turned into a Guid through its string form, so that
                ' column must hold text that the Guid constructor accepts.
                drow = c.Command.ExecuteReader
                If drow.HasRows = True Then
                    Do While drow.Read = True
                        ' The array is created on the first row and grows by one element per row
                        ' through ReDim Preserve, so it stays Nothing when no row is read.
                        If lstID Is Nothing Then
                            ReDim lstID(0)
                            lstID(0) = New Guid(drow.Item(0).ToString)
                        Else
                            ReDim Preserve lstID(lstID.GetUpperBound(0) + 1)
                            lstID(lstID.GetUpperBound(0)) = New Guid(drow.Item(0).ToString)
                        End If
                    Loop
                End If
            Catch ex As Exception
                ' Errors from the query or from Guid parsing are only printed; any IDs read before
                ' the error stay in lstID and are returned.
                Debug.Print(ex.Message)
            Finally
                ' The reader is closed before the connection, and any error during cleanup is
                ' caught here so it cannot replace the result.
                Try
                    If drow IsNot Nothing Then drow.Close()
                    c.CloseConnection()
                Catch
                End Try
            End Try
        Else
            MessageBox.Show("Unable to establish the OLE/DB connection! Go to Options>Preferences and check the ""Do Not Use OLE/DB"" checkbox then try again.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' The result is Nothing when the connection failed, when no row matched, or when the first
        ' row already failed to parse.
        Return lstID
    End Function

    ''' <summary>
    ''' Retrieve contacts in the allowed GROUP or NEUTRAL set but NOT in the excluded GROUP or BLACKLISTED set
    ''' </summary>
    ''' <remarks>v112.1.3 version.</remarks>
    Public Function GetContacts_ADD_NARROW(ByVal gpIn() As Group, ByVal InitialContactsIn As ContactList, ByVal gpOut() As Group, ByVal InitialContactsOut As ContactList) As Guid()
        ' The include part is built the same way as in GetContacts_ADD_ADD (groups as a union,
        ' listed contacts joined with OR); only the handling of excluded groups differs.
        Dim i As Integer, clist As String
        Dim lstID() As Guid = Nothing
        Dim drow As OleDb.OleDbDataReader = Nothing
        Dim c As New ActOLE(Plugin.ACTAPPL)
        If c.OpenConnection = ConnectionState.Open Then
            If gpIn IsNot Nothing Then
                For Each grp As Group In gpIn
                    If grp IsNot Nothing Then
                        If c.Command.CommandText = String.Empty Then
                            c.Command.CommandText = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID IN('" & grp.ID.ToString & "'"
                        Else
                            c.Command.CommandText &= ",'" & grp.ID.ToString & "'"
                        End If
                    End If
                Next
                If c.Command.CommandText <> String.Empty Then c.Command.CommandText &= ")"
            End If

            If InitialContactsIn IsNot Nothing Then
                clist = Nothing
                For i = 0 To InitialContactsIn.Count - 1
                    If InitialContactsIn(i) IsNot Nothing Then
                        If clist Is Nothing Then
                            clist = "IN('" & InitialContactsIn(i).ID.ToString & "'"
                        Else
                            clist &= ",'" & InitialContactsIn(i).ID.ToString & "'"
                        End If
                    End If
                Next

                If clist IsNot Nothing AndAlso c.Command.CommandText = String.Empty Then
                    c.Command.CommandText &= "SELECT CONTACTID FROM CONTACT WHERE CONTACTID " & clist & ")"
                ElseIf clist IsNot Nothing Then

                    ' Wrapping the group query in an outer SELECT with OR lets the exclusion
                    ' clauses appended later apply to both the group members and the listed
                    ' contacts.
                    c.Command.CommandText = "SELECT CONTACTID FROM CONTACT WHERE (CONTACTID IN(" & c.Command.CommandText & ") OR CONTACTID " & clist & "))"
                End If
            End If

            ' clist2 adds one nested subquery per excluded group, each filtering the one before,
            ' so it yields only contacts in every excluded group; for example, X then Y gives
            ' SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID='Y' AND (CONTACTID
            ' IN(SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID='X')). A contact in X
            ' only is therefore kept.
            Dim clist2 As String = Nothing
            If gpOut IsNot Nothing Then

                For i = 0 To gpOut.GetUpperBound(0)
                    If gpOut(i) IsNot Nothing Then
                        If clist2 Is Nothing Then
                            clist2 = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID='" & gpOut(i).ID.ToString & "'"
                        Else
                            clist2 = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID='" & gpOut(i).ID.ToString & "' AND (CONTACTID IN(" & clist2 & "))"
                        End If
                    End If
                Next
            End If

            ' c2 holds the excluded listed contacts as an open NOT IN( list with no closing
            ' parenthesis; the block below closes it according to which exclusions exist.
            Dim c2 As String = Nothing
            If InitialContactsOut IsNot Nothing Then
                If InitialContactsOut.Count > 0 Then
                    For i = 0 To InitialContactsOut.Count - 1
                        If InitialContactsOut(i) IsNot Nothing Then
                            If c2 Is Nothing Then
                                c2 = " AND CONTACTID NOT IN('" & InitialContactsOut(i).ID.ToString & "'"
                            Else
                                c2 &= ",'" & InitialContactsOut(i).ID.ToString & "'"
                            End If
                        End If
                    Next
                End If

            End If

            ' There are three possible shapes. With both exclusions, they are grouped in one
            ' parenthesis, and the trailing )) closes c2's list and then the group. With only
            ' excluded groups, a single NOT IN subquery is added. With only listed contacts, c2 is
            ' closed with one ).
            If clist2 Is Nothing = False Then
                If c2 IsNot Nothing Then
                    c.Command.CommandText &= " AND ( CONTACTID NOT IN(" & clist2 & ") " & c2 & "))"
                Else
                    c.Command.CommandText &= " AND CONTACTID NOT IN(" & clist2 & ")"
                End If
            Else
                If c2 IsNot Nothing Then
                    c.Command.CommandText &= c2 & ")"
                End If
            End If

            Try
                Debug.Print(c.Command.CommandText)
                ' The reader loop, error printing and cleanup match GetContacts_ADD_ADD, so a
                ' failure part way through returns the IDs read so far.
                drow = c.Command.ExecuteReader
                If drow.HasRows = True Then
                    Do While drow.Read = True
                        If lstID Is Nothing Then
                            ReDim lstID(0)
                            lstID(0) = New Guid(drow.Item(0).ToString)
                        Else
                            ReDim Preserve lstID(lstID.GetUpperBound(0) + 1)
                            lstID(lstID.GetUpperBound(0)) = New Guid(drow.Item(0).ToString)
                        End If
                    Loop
                End If
            Catch ex As Exception
                Debug.Print(ex.Message)
            Finally
                Try
                    If drow IsNot Nothing Then drow.Close()
                    c.CloseConnection()
                Catch
                End Try
            End Try
        Else
            MessageBox.Show("Unable to establish the OLE/DB connection! Go to Options>Preferences and check the ""Do Not Use OLE/DB"" checkbox then try again.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return lstID
    End Function

    ''' <summary>
    ''' Retrieve contacts in the allowed GROUP or NEUTRAL set but NOT in the excluded GROUP or BLACKLISTED set
    ''' </summary>
    ''' <remarks>v112.1.x version</remarks>
    Public Function GetContacts_NARROW_ADD(ByVal gpIn() As Group, ByVal InitialContactsIn As ContactList, ByVal gpOut() As Group, ByVal InitialContactsOut As ContactList) As Guid()
        Dim i As Integer
        Dim lstID() As Guid = Nothing
        Dim drow As OleDb.OleDbDataReader = Nothing
        Dim c As New ActOLE(Plugin.ACTAPPL)

        If c.OpenConnection = ConnectionState.Open Then

            If gpIn IsNot Nothing Then
                ' Included groups are intersected by wrapping the query built so far inside a new
                ' subquery per group, so a contact must belong to every included group; for
                ' example, A then B gives SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE
                ' GROUPID='B' AND (CONTACTID IN(SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE
                ' GROUPID='A')).
                For i = 0 To gpIn.GetUpperBound(0)
                    If gpIn(i) IsNot Nothing Then
                        If c.Command.CommandText = String.Empty Then
                            c.Command.CommandText = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID='" & gpIn(i).ID.ToString & "'"
                        Else
                            c.Command.CommandText = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID='" & gpIn(i).ID.ToString & "' AND (CONTACTID IN(" & c.Command.CommandText & "))"
                        End If
                    End If
                Next
            End If

            If InitialContactsIn IsNot Nothing Then
                Dim clist As String = Nothing
                For i = 0 To InitialContactsIn.Count - 1
                    If InitialContactsIn(i) IsNot Nothing Then
                        If clist Is Nothing Then
                            clist = "IN('" & InitialContactsIn(i).ID.ToString & "'"
                        Else
                            clist &= ",'" & InitialContactsIn(i).ID.ToString & "'"
                        End If
                    End If
                Next

                ' Here the listed contacts narrow the set rather than widen it: when a group
                ' clause exists, a contact must be both in the list and in the group result.
                If c.Command.CommandText = String.Empty Then
                    c.Command.CommandText = "SELECT CONTACTID FROM CONTACT WHERE CONTACTID " & clist & ")"
                Else
                    c.Command.CommandText = "SELECT CONTACTID FROM CONTACT WHERE CONTACTID " & clist & ") AND (CONTACTID IN(" & c.Command.CommandText & "))"
                End If

            End If

            ' Excluded groups and excluded listed contacts are handled as in GetContacts_ADD_ADD,
            ' so membership in any excluded group removes a contact.
            If gpOut IsNot Nothing Then
                Dim clist As String = Nothing
                For i = 0 To gpOut.GetUpperBound(0)
                    If gpOut(i) IsNot Nothing Then
                        If clist Is Nothing Then
                            clist = " SELECT CONTACTID FROM GROUP_CONTACT WHERE GROUPID IN('" & gpOut(i).ID.ToString & "'"
                        Else
                            clist &= ",'" & gpOut(i).ID.ToString & "'"
                        End If
                    End If
                Next

                If clist IsNot Nothing Then
                    clist &= ")"
                    c.Command.CommandText &= " AND CONTACTID NOT IN(" & clist & ")"
                End If
            End If

            If InitialContactsOut IsNot Nothing Then
                If InitialContactsOut.Count > 0 Then
                    Dim clist As String = Nothing
                    For i = 0 To InitialContactsOut.Count - 1
                        If InitialContactsOut(i) IsNot Nothing Then
                            If clist Is Nothing Then
                                clist = " AND CONTACTID NOT IN('" & InitialContactsOut(i).ID.ToString & "'"
                            Else
                                clist &= ",'" & InitialContactsOut(i).ID.ToString & "'"
                            End If
                        End If
                    Next
                    If clist IsNot Nothing Then
                        clist &= ")"
                        c.Command.CommandText &= clist
                    End If

                End If
            End If

            ' Unlike the first two functions, query and parsing errors are caught here without
            ' being printed, but rows read before the error are still returned.
            Try
                Debug.Print(c.Command.CommandText)
                drow = c.Command.ExecuteReader
                If drow.HasRows = True Then
                    Do While drow.Read = True
                        If lstID Is Nothing Then
                            ReDim lstID(0)
                            lstID(0) = New Guid(drow.Item(0).ToString)
                        Else
                            ReDim Preserve lstID(lstID.GetUpperBound(0) + 1)
                            lstID(lstID.GetUpperBound(0)) = New Guid(drow.Item(0).ToString)
                        End If
                    Loop
                End If
            Catch ex As Exception
            Finally
                Try
                    If drow IsNot Nothing Then drow.Close()
                    c.CloseConnection()
                Catch
                End Try
            End Try
        Else
            MessageBox.Show("Unable to establish the OLE/DB connection! Go to Options>Preferences and check the ""Do Not Use OLE/DB"" checkbox then try again.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return lstID
    End Function

    ''' <summary>
    ''' Retrieve contacts in the allowed GROUP or NEUTRAL set but NOT in the excluded GROUP or BLACKLISTED set
    ''' </summary>
    ''' <remarks>v112.1.x version</remarks>
    Public Function GetContacts_NARROW_NARROW(ByVal gpIn() As Group, ByVal InitialContactsIn As ContactList, ByVal gpOut() As Group, ByVal InitialContactsOut As ContactList) As Guid()
        Dim i As Integer, clist As String
        Dim lstID() As Guid = Nothing
        Dim drow As OleDb.OleDbDataReader = Nothing
        Dim c As New ActOLE(Plugin.ACTAPPL)

        ' The include set is built as in GetContacts_NARROW_ADD (all included groups and the
        ' listed contacts must match), and the exclusion as in GetContacts_ADD_NARROW (only
        ' contacts in all excluded groups are removed).
        If c.OpenConnection = ConnectionState.Open Then

            If gpIn IsNot Nothing Then
                For i = 0 To gpIn.GetUpperBound(0)
                    If gpIn(i) IsNot Nothing Then
                        If c.Command.CommandText = String.Empty Then
                            c.Command.CommandText = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID='" & gpIn(i).ID.ToString & "'"
                        Else
                            c.Command.CommandText = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID='" & gpIn(i).ID.ToString & "' AND (CONTACTID IN(" & c.Command.CommandText & "))"
                        End If
                    End If
                Next
            End If

            If InitialContactsIn IsNot Nothing Then
                clist = Nothing
                For i = 0 To InitialContactsIn.Count - 1
                    If InitialContactsIn(i) IsNot Nothing Then
                        If clist Is Nothing Then
                            clist = "IN('" & InitialContactsIn(i).ID.ToString & "'"
                        Else
                            clist &= ",'" & InitialContactsIn(i).ID.ToString & "'"
                        End If
                    End If
                Next

                If c.Command.CommandText = String.Empty Then
                    c.Command.CommandText = "SELECT CONTACTID FROM CONTACT WHERE CONTACTID " & clist & ")"
                Else
                    c.Command.CommandText = "SELECT CONTACTID FROM CONTACT WHERE CONTACTID " & clist & ") AND (CONTACTID IN(" & c.Command.CommandText & "))"
                End If

            End If
            ' Each excluded group nests the previous subquery, so clist2 selects only contacts
            ' belonging to every excluded group.
            Dim clist2 As String = Nothing
            If gpOut IsNot Nothing Then
                For i = 0 To gpOut.GetUpperBound(0)
                    If gpOut(i) IsNot Nothing Then
                        If clist2 Is Nothing Then
                            clist2 = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID='" & gpOut(i).ID.ToString & "'"
                        Else
                            clist2 = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT WHERE GROUPID='" & gpOut(i).ID.ToString & "' AND (CONTACTID IN(" & clist2 & "))"
                        End If
                    End If
                Next
            End If
            ' c2 is left open without its closing parenthesis; the block after it supplies the
            ' right number of closing parentheses.
            Dim c2 As String = Nothing
            If InitialContactsOut IsNot Nothing Then
                If InitialContactsOut.Count > 0 Then

                    For i = 0 To InitialContactsOut.Count - 1
                        If InitialContactsOut(i) IsNot Nothing Then
                            If c2 Is Nothing Then
                                c2 = " AND CONTACTID NOT IN('" & InitialContactsOut(i).ID.ToString & "'"
                            Else
                                c2 &= ",'" & InitialContactsOut(i).ID.ToString & "'"
                            End If
                        End If
                    Next

                End If

            End If

            ' The clause shapes here are the same three as in GetContacts_ADD_NARROW, with the
            ' trailing parentheses matched to whether clist2, c2 or both exist.
            If clist2 Is Nothing = False Then
                If c2 IsNot Nothing Then
                    c.Command.CommandText &= " AND ( CONTACTID NOT IN(" & clist2 & ") " & c2 & "))"
                Else
                    c.Command.CommandText &= " AND CONTACTID NOT IN(" & clist2 & ")"
                End If
            Else
                If c2 IsNot Nothing Then
                    c.Command.CommandText &= c2 & ")"
                End If
            End If

            Try
                Debug.Print(c.Command.CommandText)
                ' Errors in this block are caught silently; whatever IDs were collected before the
                ' error are returned.
                drow = c.Command.ExecuteReader
                If drow.HasRows = True Then
                    Do While drow.Read = True

                        If lstID Is Nothing Then
                            ReDim lstID(0)
                            lstID(0) = New Guid(drow.Item(0).ToString)
                        Else
                            ReDim Preserve lstID(lstID.GetUpperBound(0) + 1)
                            lstID(lstID.GetUpperBound(0)) = New Guid(drow.Item(0).ToString)
                        End If
                    Loop
                End If
            Catch ex As Exception
            Finally
                Try
                    If drow IsNot Nothing Then drow.Close()
                    c.CloseConnection()
                Catch
                End Try
            End Try
        Else
            MessageBox.Show("Unable to establish the OLE/DB connection! Go to Options>Preferences and check the ""Do Not Use OLE/DB"" checkbox then try again.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return lstID
    End Function

    ''' <summary>
    ''' SQL query resulting in a list of ACT! Contacts having at least one GROUP.
    ''' </summary>
    ''' <returns>An array of Guids.</returns>
    ''' <remarks>DB property</remarks>
    Public Function GetContactsInAtLeastOneGroup() As Guid()
        ' DISTINCT makes each contact with at least one GROUP_CONTACT row appear once, however
        ' many groups it belongs to.
        Dim cmd As String = "SELECT DISTINCT CONTACTID FROM GROUP_CONTACT"

        Return GetContacts(cmd)

    End Function

    ''' <summary>
    ''' SQL query resulting in a list of ACT! Contacts having more than one GROUP.
    ''' </summary>
    ''' <returns>An array of Guids.</returns>
    ''' <remarks>DB property</remarks>
    Public Function GetContactsInMoreThanOneGroup() As Guid()
        ' Grouping by CONTACTID counts membership rows per contact. A contact in groups A and B
        ' has a count of 2 and is kept, while one in A only has a count of 1 and is dropped. The
        ' count column is ignored, because GetContacts reads only the first column.
        Dim cmd As String = "SELECT CONTACTID, COUNT(CONTACTID) FROM GROUP_CONTACT GROUP BY CONTACTID HAVING(COUNT(CONTACTID)>1)"
        Return GetContacts(cmd)
    End Function

    ''' <summary>
    ''' SQL query resulting in a list of ACT! Contacts without any GROUP associations.
    ''' </summary>
    ''' <returns>An array of Guids.</returns>
    ''' <remarks>DB property</remarks>
    Public Function GetContactsGroupless() As Guid()
        ' This selects contacts that have no GROUP_CONTACT row at all; the alias G is declared but
        ' not referenced.
        Dim cmd As String = "SELECT CONTACTID FROM CONTACT WHERE (CONTACTID NOT IN (SELECT DISTINCT CONTACTID FROM GROUP_CONTACT AS G))"
        Return GetContacts(cmd)
    End Function

    ''' <summary>
    ''' Retrieves an inverted list of the given list of contacts.
    ''' </summary>
    ''' <param name="CList">The source list.</param>
    ''' <returns>The inverted list as an array of Guids.</returns>
    Public Function GetReverseContactList(ByVal CList As ContactList) As Guid()
        ' idList stays Nothing when CList is empty or holds only null contacts, and the function
        ' then returns Nothing without running any query.
        Dim idList As String = Nothing
        If CList IsNot Nothing Then
            For Each c As Contact In CList
                If c IsNot Nothing Then
                    If idList Is Nothing Then
                        idList = " NOT IN('" & c.ID.ToString & "'"
                    Else
                        idList &= ",'" & c.ID.ToString & "'"
                    End If
                End If
            Next
            If idList IsNot Nothing Then
                idList &= ")"
                ' For example, contacts P and Q give SELECT CONTACTID FROM CONTACT WHERE CONTACTID
                ' NOT IN('P','Q'), which returns every other contact in the CONTACT table.
                Dim cmd As String = "SELECT CONTACTID FROM CONTACT WHERE CONTACTID " & idList
                Return GetContacts(cmd)
            Else : Return Nothing
            End If
        Else : Return Nothing
        End If
    End Function

    ''' <returns>An array of Guids.</returns>
    Public Function GetContacts(ByVal CommandText As String) As Guid()
        ' This is the shared runner for the fixed and generated queries above; the caller's text
        ' is used exactly as given, and only column 0 of each row is read as a Guid.
        Dim lstID() As Guid = Nothing
        Dim drow As OleDb.OleDbDataReader = Nothing
        Dim c As New ActOLE(Plugin.ACTAPPL)
        Dim i As Integer

        If c.OpenConnection = ConnectionState.Open Then
            ' The text is set only after the connection opens; when it fails, the message box
            ' below is shown and Nothing is returned.
            c.Command.CommandText = CommandText
            Try
                Debug.Print(c.Command.CommandText)
                drow = c.Command.ExecuteReader
                If drow.HasRows = True Then
                    Do While drow.Read = True
                        ' i counts the rows read and is printed after the loop; it does not affect
                        ' the result.
                        i += 1

                        If lstID Is Nothing Then
                            ReDim lstID(0)
                            lstID(0) = New Guid(drow.Item(0).ToString)
                        Else
                            ReDim Preserve lstID(lstID.GetUpperBound(0) + 1)
                            lstID(lstID.GetUpperBound(0)) = New Guid(drow.Item(0).ToString)

                        End If
                    Loop
                End If
                ' If an error occurs inside the loop, this count is never printed, because control
                ' jumps straight to the Catch block.
                Debug.Print(CStr(i))
            Catch ex As Exception
            Finally
                ' The reader is closed before the connection, and cleanup errors are swallowed so
                ' the collected IDs are still returned.
                Try
                    If drow IsNot Nothing Then drow.Close()
                    c.CloseConnection()
                Catch
                End Try
            End Try
        Else
            MessageBox.Show("Unable to establish the OLE/DB connection! Go to Options>Preferences and check the ""Do Not Use OLE/DB"" checkbox then try again.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return lstID
    End Function
End Module
