Imports Act.Framework
Imports Act.Framework.Groups
Imports Act.Shared.Collections
Imports Act.Framework.Contacts
Imports Act.Shared

Module modCombineLists
    Enum LookupType
        Replace
        Add
        Narrow
    End Enum

    Public Function CombineLists(ByVal cList1 As Act.Framework.Contacts.ContactList, ByVal cList2 As Act.Framework.Contacts.ContactList, ByVal Type As LookupType) As Act.Framework.Contacts.ContactList

        Dim IDarray() As Guid
        Dim c As ContactList
        Dim a, b As ContactList
        ' a is the larger list and b the smaller. When the counts are equal, b is cList1.
        If cList1.Count > cList2.Count Then b = cList2 : a = cList1 Else b = cList1 : a = cList2

        Dim z As Integer

        Select Case Type
            Case LookupType.Add

                ' One array to hold the IDs of both lists:
                ReDim IDarray(b.Count + a.Count - 1)

                ' Place all elements of the smaller list in the array:
                For z = 0 To b.Count - 1
                    IDarray(z) = b.Item(z).ID
                Next z

                ' Use an index. Saves calling b.count repeatedly in loop below
                Dim j As Integer = b.Count

                ' Add the ID of each contact of the larger list to the array
                For z = 0 To a.Count - 1
                    IDarray(j + z) = a.Item(z).ID
                Next z

                c = ACTAPP.ActFramework.Contacts.GetContactsByID(Nothing, IDarray)


            Case LookupType.Narrow
                ' Create one array to hold the common IDs
                ReDim IDarray(0)

                For z = 0 To b.Count - 1

                    ' only add the item if it is in both lists
                    If a.Contains(b.Item(z)) Then
                        IDarray(IDarray.GetUpperBound(0)) = b.Item(z).ID
                        ReDim Preserve IDarray(IDarray.GetUpperBound(0) + 1)
                    End If
                Next z

                ' Two matches leave an upper bound of 2, which becomes 1. No matches give an upper
                ' bound of -1, which is an empty array.
                ReDim Preserve IDarray(IDarray.GetUpperBound(0) - 1)
                c = ACTAPP.ActFramework.Contacts.GetContactsByID(Nothing, IDarray)


        End Select

        Return c
    End Function

    ''' <summary>
    ''' Returns the contacts of cListIn that are not in clistOut, using the same spare-slot array
    ''' and final trim as Narrow.
    ''' </summary>
    Public Function ExtractList(ByVal cListIn As Act.Framework.Contacts.ContactList,
                            ByVal clistOut As Act.Framework.Contacts.ContactList) _
        As Act.Framework.Contacts.ContactList

        Dim IDarray(0) As Guid

        ' Place all List1 elements in an array:
        For i As Integer = 0 To cListIn.Count - 1

            ' only add the ContactList1 item if it's not in ContactList2
            If Not clistOut.Contains(cListIn.Item(i)) Then
                IDarray(IDarray.GetUpperBound(0)) = cListIn.Item(i).ID
                ReDim Preserve IDarray(IDarray.GetUpperBound(0) + 1)
            End If
        Next i

        ReDim Preserve IDarray(IDarray.GetUpperBound(0) - 1)

        Return ACTAPP.ActFramework.Contacts.GetContactsByID(Nothing, IDarray)

    End Function

End Module
