' Captures which Act record something refers to: t holds its TableType, r its ID as text, d the
' value GetCoreDatabaseName returns for Plugin.ACTAPPL, and l, for activities, one Contact
' identifier per attached contact. The object constructor picks these by the record's runtime
' type, and any other type gets TableType.None with r left unset.
Imports Act.Framework
Imports Fenmelix.ACTExpo.ACTFunctions

Public Class RecordIdentifier
  Public Property t As TableType
  Public Property r As String
  Public Property l As List(Of RecordIdentifier) = New List(Of RecordIdentifier)
  Public Property d As String

  Public Sub New(tt As TableType, recordID As String)
    t = tt
    r = recordID
    d = GetCoreDatabaseName(Plugin.ACTAPPL)
  End Sub
  Public Sub New()
  End Sub

  Public Sub New(ByVal record As Object)
    d = GetCoreDatabaseName(Plugin.ACTAPPL)
    If TypeOf record Is Act.Framework.Contacts.Contact Then
      r = record.ID.ToString
      t = TableType.Contact
    ElseIf TypeOf record Is Act.Framework.Companies.Company Then
      r = record.ID.ToString
      t = TableType.Company
    ElseIf TypeOf record Is Act.Framework.Groups.Group Then
      r = record.ID.ToString
      t = TableType.Group
    ElseIf TypeOf record Is Act.Framework.Opportunities.Opportunity Then
      r = record.ID.ToString
      t = TableType.Opportunity
    ElseIf TypeOf record Is Act.Framework.Activities.Activity Then
      Dim a As Activities.Activity = record
      r = a.ActivityId.ToString
      t = TableType.Activity
      ' Each contact key is built through the two-argument constructor, so each child identifier
      ' also gets its own d.
      For Each ac As Activities.ActivityContact In a.ActivityContacts
        l.Add(New RecordIdentifier(TableType.Contact, ac.Key.ToString))
      Next
    Else
      t = TableType.None
    End If
  End Sub

End Class
