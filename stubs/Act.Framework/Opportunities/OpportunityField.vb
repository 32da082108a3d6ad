' Stand-in for the host's Act.Framework.Opportunities.OpportunityField: the opportunity's own fields
' that a field descriptor can be made of (OpportunityFieldDescriptor).
Namespace Act.Framework.Opportunities
    Public Enum OpportunityField
        Status
        ProductNames
        EstimatedCloseDate
        PrimaryUserDisplayName
        User1
        User2
        User3
        User4
        User5
        User6
        User7
        User8
        ''' <summary>The user fields under the names other versions give them.</summary>
        UserDefinedString01 = User1
        UserDefinedString02 = User2
        UserDefinedString03 = User3
        UserDefinedString04 = User4
        UserDefinedString05 = User5
        UserDefinedString06 = User6
        UserDefinedString07 = User7
        UserDefinedString08 = User8
    End Enum
End Namespace
