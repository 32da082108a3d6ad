' Groups the records that make up one export row, any of which may stay Nothing, with the export
' operation the row belongs to.
Imports Fenmelix.ActExpo
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Framework.Activities
Imports Act.Framework.Histories
Imports Act.Framework.Notes

Public Class ExportRow
    Public Property Contact As Contact
    Public Property Company As Company
    Public Property Group As Group
    Public Property Opportunity As Opportunity
    Public Property Product As OpportunityProduct

    Public Property Activity As Activity
    Public Property History As History
    Public Property Note As Note
    Public Property ExportOperation As ExportOperation

    ''' <summary>
    ''' Only the operation is set on construction; every record property stays Nothing until
    ''' assigned.
    ''' </summary>
    Public Sub New(ByVal operation As ExportOperation)
        Me.ExportOperation = operation
    End Sub

End Class
