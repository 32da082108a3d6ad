' Creates an ACT contact from a mailing-list subscriber. The list's field map pairs each merge tag
' with an ACT field descriptor, and the subscriber's merge values are formatted and written
' through those descriptors. First and last names are held back during the loop and then combined
' into the full-name field. The contact is saved only when both the list and its field map are
' present.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.FieldManager
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.UI

Public Class ACTContacts

  Public Shared Function AddContact(ByVal mc As MailingContact, ByVal ml As MailingList) As Act.Framework.Contacts.Contact
    '---This function adds an act contact to the database based on a mailing list and the contact

    '--First: Create contact in act
    Dim ct As Act.Framework.Contacts.Contact = Nothing

    Try
      ct = ActApplication.Instance.ActFramework.Contacts.CreateContact
    Catch ex As Exception
      ' If the contact cannot be created, Nothing is returned instead of an exception.
      Return Nothing
    End Try

    '--Second:  Set contact fields
    Dim TempFirstName As String = Nothing
    Dim TempLastName As String = Nothing

    '--Full name field descriptor
    Dim dd As DBFieldDescriptor = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME")


    If Not ml Is Nothing Then
      If Not ml.FieldMap Is Nothing Then
        For Each ax In ml.FieldMap

          '--Get fields
          Dim ContactDict As Dictionary(Of String, Object) = mc.ToDictionary("data")(0)
          Dim mergesDict As Dictionary(Of String, Object) = ContactDict("merges")

          '--Get DBFD
          Dim DBFD As DBFieldDescriptor = ax.Value

          If Not DBFD Is Nothing Then
            Dim tempval As Object = Nothing

            Try
              ' A tag missing from the merges throws, and the error is swallowed, so tempval stays
              ' Nothing and that field is skipped.
              tempval = mergesDict(ax.Key.Tag)
            Catch ex As Exception

            End Try


            '--If the value is found then save it
            If Not tempval Is Nothing Then
              '--Format Value for theACT field and write it to contact object
              tempval = Fenmelix.ACTExpo.FieldManager.FormatValueForWritingToField(DBFD, tempval)

              Try
                ' The name parts are held rather than written so the full name can be built once
                ' both are known.
                If DBFD.DisplayName.ToLower = "first name" Then
                  TempFirstName = tempval
                ElseIf DBFD.DisplayName.ToLower = "last name" OrElse DBFD.DisplayName.ToLower = "surname" Then
                  TempLastName = tempval
                Else
                  DBFD.SetValue(ct, tempval)
                End If

              Catch ex As Exception

              End Try

            End If
          End If


        Next

        If Not dd Is Nothing Then
          Dim maxSize As Integer = ACTFunctions.GetStringSizeAttribute(dd)


          ' For example, "Ann" and "Lee" give "Ann Lee", cut to the field's size. One part alone
          ' gives just that part, and neither leaves the field unset.
          If TempFirstName <> String.Empty Then
            If TempLastName <> String.Empty Then
              dd.SetValue(ct, ActExpo.Windows.Windows.Truncate(String.Format("{0} {1}", TempFirstName, TempLastName), maxSize))
            Else
              dd.SetValue(ct, ActExpo.Windows.Windows.Truncate(TempFirstName, maxSize))
            End If


          Else
            If TempLastName <> String.Empty Then
              dd.SetValue(ct, ActExpo.Windows.Windows.Truncate(TempLastName, maxSize))
            End If
          End If

        End If


        ' With no list or field map, the new contact is returned without this save.
        ct.Update()
      End If
    End If

    Return ct

  End Function


End Class
