' Combines two contact lists by contact ID: a union for Add, an intersection for Narrow, and a
' difference in ExtractList. Each path collects IDs into a Guid array and builds a new list with
' GetContactsByID.
Imports Act.Framework.Contacts
Imports Act.Shared

Module modCombineLists
    Enum LookupType
        Replace
        Add
        Narrow
    End Enum
    Public Function CombineLists(ByVal cList1 As ContactList, ByVal cList2 As ContactList, ByVal Type As LookupType) As ContactList
        Dim i As Integer
        Dim cListSmall As ContactList
        Dim cListBig As ContactList
        ' The union copies the smaller list whole and scans only the larger; on equal counts
        ' cList1 counts as small.
        If cList1.Count > cList2.Count Then
            cListSmall = cList2
            cListBig = cList1
        Else
            cListSmall = cList1
            cListBig = cList2
        End If

        Select Case Type
            Case LookupType.Add
                Dim guids(cListSmall.Count - 1) As Guid
                For i = 0 To cListSmall.Count - 1
                    guids(i) = cListSmall(i).ID
                Next
                For i = 0 To cListBig.Count - 1
                    If Not cListSmall.Contains(cListBig(i)) Then
                        ' Grows by one per unseen contact; a small list of 3 and a big one of 5
                        ' sharing 2 give 6 IDs.
                        ReDim Preserve guids(guids.GetUpperBound(0) + 1)
                        guids(guids.GetUpperBound(0)) = cListBig(i).ID
                    End If
                Next
                Return Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, guids)

            Case LookupType.Narrow
                Dim guids(0) As Guid
                For i = 0 To cListSmall.Count - 1
                    If cListBig.Contains(cListSmall(i)) Then
                        ' Fills the spare last slot, then adds a new spare, so the array always
                        ' ends with one unused slot.
                        guids(guids.GetUpperBound(0)) = cListSmall(i).ID
                        ReDim Preserve guids(guids.GetUpperBound(0) + 1)
                    End If
                Next
                ' Drops the spare slot; with no matches the bound becomes -1, an empty array.
                ReDim Preserve guids(guids.GetUpperBound(0) - 1)
                Return Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, guids)

        End Select
        ' Any other type, including Replace, returns Nothing.
        Return Nothing
    End Function
    Public Function ExtractList(ByVal cListIn As ContactList, ByVal clistOut As ContactList) As ContactList
        Dim i As Integer
        Dim guids(0) As Guid
        For i = 0 To cListIn.Count - 1
            If Not clistOut.Contains(cListIn(i)) Then
                guids(guids.GetUpperBound(0)) = cListIn(i).ID
                ReDim Preserve guids(guids.GetUpperBound(0) + 1)
            End If
        Next
        ' Same spare-slot trim as Narrow.
        ReDim Preserve guids(guids.GetUpperBound(0) - 1)
        Return Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, guids)
    End Function
End Module
