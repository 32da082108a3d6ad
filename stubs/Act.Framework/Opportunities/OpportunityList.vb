' Stand-in for the host's Act.Framework.Opportunities.OpportunityList: records of TBL_OPPORTUNITY in the stand-in database.
Namespace Act.Framework.Opportunities
    Public Class OpportunityList
        Inherits MutableEntities.MutableEntityList(Of Opportunity)

        Friend Sub New(ByVal items As IEnumerable(Of Opportunity))
            MyBase.New(items)
        End Sub

        ''' <summary>Takes a record out of the list.</summary>
        Public Sub Remove(ByVal record As Opportunity)
            Items.RemoveAll(Function(o) o.ID = record.ID)
        End Sub

        ''' <summary>The fields the list's records have (every opportunity field).</summary>
        Public ReadOnly Property FieldDescriptors As ComponentModel.DBFieldDescriptor()
            Get
                Return If(Count = 0, {}, Item(0).Framework.Store.FieldsOf("TBL_OPPORTUNITY", Nothing).ToArray())
            End Get
        End Property
    End Class
End Namespace
