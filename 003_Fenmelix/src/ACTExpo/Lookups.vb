' Builds lookup criteria that test one database field against each string in a list and chains
' them with a caller-given logical operator. The shorter overload fixes the comparison to
' ContainedInList. The framework instance comes from the argument or, failing that, from the
' running application. With no framework, an unsupported field descriptor or an empty list, the
' result is an empty list, not an error.
Imports System.Collections.Generic

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.Opportunities
Imports Act.Framework.Groups
Imports Act.UI

Namespace ACTExpo
    Public Class Lookups

        ''' <summary>
        ''' Defaults the comparison to ContainedInList and passes everything else on unchanged.
        ''' </summary>
        Public Shared Function GetCriteriasFromList(ByVal [operator] As Act.Framework.Lookups.LogicalOperator, ByVal fieldDescriptor As DBFieldDescriptor, ByVal list As List(Of String), Optional ByVal actFM As ActFramework = Nothing) As List(Of Act.Framework.Lookups.Criteria)
            Return GetCriteriasFromList([operator], Act.Framework.Lookups.OperatorEnum.ContainedInList, fieldDescriptor, list, actFM)
        End Function

        Public Shared Function GetCriteriasFromList(ByVal [operator] As Act.Framework.Lookups.LogicalOperator, ByVal lookupOperator As Act.Framework.Lookups.OperatorEnum, ByVal fieldDescriptor As DBFieldDescriptor, ByVal list As List(Of String), Optional ByVal actFM As ActFramework = Nothing) As List(Of Act.Framework.Lookups.Criteria)
            Dim critList As New List(Of Act.Framework.Lookups.Criteria)

            ' Falls back to the running application's framework. Any exception there is swallowed,
            ' which leaves actFM Nothing and makes the method return an empty list.
            If actFM Is Nothing Then
                Try
                    actFM = ActApplication.Instance.ActFramework
                Catch ex As Exception
                End Try
            End If

            If Not actFM Is Nothing Then

                Dim critColumn As Act.Framework.Lookups.CriteriaColumn = Nothing

                ' Only contact, company, group and opportunity descriptors map to a criteria
                ' column. Any other descriptor type leaves critColumn Nothing, so no criteria are
                ' built.
                If TypeOf (fieldDescriptor) Is ContactFieldDescriptor Then
                    critColumn = actFM.Lookups.GetCriteriaColumn(CType(fieldDescriptor, ContactFieldDescriptor))
                ElseIf TypeOf (fieldDescriptor) Is CompanyFieldDescriptor Then
                    critColumn = actFM.Lookups.GetCriteriaColumn(CType(fieldDescriptor, CompanyFieldDescriptor))
                ElseIf TypeOf (fieldDescriptor) Is GroupFieldDescriptor Then
                    critColumn = actFM.Lookups.GetCriteriaColumn(CType(fieldDescriptor, GroupFieldDescriptor))
                ElseIf TypeOf (fieldDescriptor) Is OpportunityFieldDescriptor Then
                    critColumn = actFM.Lookups.GetCriteriaColumn(CType(fieldDescriptor, OpportunityFieldDescriptor))
                End If

                If Not critColumn Is Nothing AndAlso list.Count > 0 Then

                    ' Every criterion except the last carries the logical operator that links it
                    ' to the next one, and the last gets Nothing because nothing follows it. For
                    ' the list A, B, C, A and B carry the operator and C carries Nothing. For a
                    ' one-item list the loop runs zero times and only the final Add runs.
                    For i As Integer = 0 To list.Count - 2
                        critList.Add(New Act.Framework.Lookups.Criteria([operator], 0, 0, critColumn, lookupOperator, list(i)))
                    Next
                    critList.Add(New Act.Framework.Lookups.Criteria(Nothing, 0, 0, critColumn, lookupOperator, list(list.Count - 1)))

                End If

            End If

            Return critList
        End Function
    End Class
End Namespace
