' Stand-in for the host's Act.Framework.Opportunities.OpportunityFieldDescriptor: a field of the opportunity records
' (a column of the stand-in database's table).
Namespace Act.Framework.Opportunities
    Public Class OpportunityFieldDescriptor
        Inherits ComponentModel.DBFieldDescriptor

        Friend Sub New(ByVal other As ComponentModel.DBFieldDescriptor)
            MyBase.New(other)
        End Sub

        ''' <summary>One of the opportunity's own fields (OpportunityField), by its column.</summary>
        Public Sub New(ByVal field As OpportunityField)
            MyBase.New("TBL_OPPORTUNITY", Columns(field)(0), field.ToString(), Columns(field)(1), Nothing)
            OwnField = field
        End Sub

        Private ReadOnly OwnField As OpportunityField?

        ''' <summary>The status field made so reads the status as its number (an opportunity without one is open).</summary>
        Public Overrides Function GetValue(ByVal entity As Object) As Object
            If OwnField.HasValue AndAlso OwnField.Value = OpportunityField.Status Then Return CInt(CType(entity, Opportunity).Status)
            Return MyBase.GetValue(entity)
        End Function

        Private Shared ReadOnly Property Columns(ByVal field As OpportunityField) As String()
            Get
                Select Case field
                    Case OpportunityField.Status : Return {"STATUSNUM", "Character"}
                    Case OpportunityField.EstimatedCloseDate : Return {"ESTIMATED_CLOSE_DATE", "Date"}
                    Case OpportunityField.PrimaryUserDisplayName : Return {"MANAGER", "Character"}
                    Case Else : Return {"USER" & (field - OpportunityField.User1 + 1), "Character"}
                End Select
            End Get
        End Property
    End Class
End Namespace
