' Defines the XmlSerializer shape of a session_list. Each session element carries an lsid
' attribute, an external key, a duration and a rep_list of representatives, and the class derives
' a joined list of non-primary usernames.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Xml.Serialization

<XmlRoot("session_list")> _
Public Class BomgarSessionList
   Inherits List(Of BomgarSession)

End Class


<XmlType("session")> _
Public Class BomgarSession

   <XmlAttribute("lsid")> _
   Public Property LSID As String
   <XmlElement("external_key")> _
   Public Property ExternalKey As String
   <XmlElement("duration")> _
   Public Property Duration As String
   <XmlArray("rep_list")> _
   Public Property RepresentativeList As List(Of Representative)

   ''' <summary>
   ''' Joins the usernames of non-primary reps with semicolons, but only when the list holds at
   ''' least two reps. For example, a primary r1 plus r2 and r3 gives "r2;r3", while a lone rep or
   ''' no secondary rep gives Nothing.
   ''' </summary>
   Public ReadOnly Property SecondaryReps As String
      Get
         Dim candidates = New List(Of String)

         If RepresentativeList IsNot Nothing AndAlso RepresentativeList.Count > 1 Then
            For Each rep in RepresentativeList
               If rep.IsPrimary = False Then
                  candidates.Add(rep.Username)
               End If
            Next
         End If

         If candidates.Count > 0 Then
            Return Join(candidates.ToArray, ";")
         Else
            Return Nothing
         End If
      End Get
   End Property
End Class

<XmlType("representative")> _
Public Class Representative
   <XmlElement("username")> _
   Public Property Username As String

   <XmlElement("primary_rep")> _
   Public Property IsPrimary As Boolean
End Class
