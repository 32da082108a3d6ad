' Stand-in for the host's Act.Framework.CustomEntities.CustomSubEntity: a record of a custom table
' (a row of its table in the stand-in database), linked to contacts (CONTACTID: their IDs, ";") and
' opportunities (OPPORTUNITYID).
Namespace Act.Framework.CustomEntities
    Public Class CustomSubEntity
        Inherits MutableEntities.MutableEntity

        Public Sub New(ByVal state As CustomSubEntityInitializationState)
            MyBase.New(state.Framework, state.Row)
        End Sub

        Public Sub SetContacts(ByVal contacts As Contacts.ContactList)
            If Not Row.Table.Columns.Contains("CONTACTID") Then Row.Table.Columns.Add("CONTACTID", GetType(String))
            Row("CONTACTID") = String.Join(";", contacts.Select(Function(c) c.ID.ToString()))
        End Sub

        ''' <summary>The contacts it is linked to.</summary>
        Public Function GetContacts(ByVal sortCriteria As Object) As Contacts.ContactList
            Dim ids = If(Row.Table.Columns.Contains("CONTACTID"), Row("CONTACTID").ToString(), "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            Return Framework.Contacts.GetContactsByID(sortCriteria, ids.Select(Function(i) New Guid(i)).ToArray())
        End Function

        ''' <summary>Links it to the opportunities (OPPORTUNITYID: their IDs, ";").</summary>
        Public Sub SetOpportunities(ByVal opportunities As Opportunities.OpportunityList)
            If Not Row.Table.Columns.Contains("OPPORTUNITYID") Then Row.Table.Columns.Add("OPPORTUNITYID", GetType(String))
            Row("OPPORTUNITYID") = String.Join(";", opportunities.Select(Function(o) o.ID.ToString()))
        End Sub

        ''' <summary>The opportunities it is linked to.</summary>
        Public Function GetOpportunities(ByVal sortCriteria As Object) As Opportunities.OpportunityList
            Dim ids = If(Row.Table.Columns.Contains("OPPORTUNITYID"), Row("OPPORTUNITYID").ToString(), "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            Return Framework.Opportunities.GetOpportunitiesByID(sortCriteria, ids.Select(Function(i) New Guid(i)).ToArray())
        End Function

        ''' <summary>Whether it is linked to the record (its ID among CONTACTID or OPPORTUNITYID).</summary>
        Friend Function IsFor(ByVal record As MutableEntities.MutableEntity) As Boolean
            Return {"CONTACTID", "OPPORTUNITYID"}.Any(Function(c) Row.Table.Columns.Contains(c) AndAlso Row(c).ToString().Split(";"c).Contains(record.ID.ToString()))
        End Function

        ''' <summary>Stores the record; a new one is added to its table, its creator (CREATEUSERID, where the
        ''' table has it) the logged-on user.</summary>
        Public Overrides Sub Update()
            If Row.RowState = DataRowState.Detached Then
                If Row.Table.Columns.Contains("CREATEUSERID") Then Row("CREATEUSERID") = Framework.CurrentUser.DisplayName
                Row.Table.Rows.Add(Row)
            End If
            MyBase.Update()
        End Sub
    End Class
End Namespace
