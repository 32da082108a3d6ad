' The four record kinds a source or target can be.
Namespace Component
    Partial Public Class CopyDataBetweenRecords
        Enum TypeOfRecord
            Contact
            Company
            Group
            Opportunity
        End Enum
    End Class

End Namespace
