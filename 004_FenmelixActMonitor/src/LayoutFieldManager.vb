Imports Act.Framework.Layout
Imports Act.Framework.Layout.Components

Public Class LayoutFieldManager
   
    ''' <summary>
    ''' Searches the layout of the table the descriptor names; a null
    ''' descriptor returns Nothing.
    ''' </summary>
    Public Shared Function GetControl(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor)
        If Not f Is Nothing Then
            Return GetControl(f.TableName, f.ColumnName)
        End If
End Function

    ''' <summary>
    ''' The lookup key is the table and column joined by a dot.
    ''' </summary>
    Public Shared Function GetControl(ByVal TableName As String, ByVal ColumnName As String)
        Select Case TableName
            Case "TBL_CONTACT"
                Return Monitor.GetControl(Monitor.LayoutType.Contact, TableName & "." & ColumnName)
            Case "TBL_COMPANY"
                Return Monitor.GetControl(Monitor.LayoutType.Company, TableName & "." & ColumnName)
            Case "TBL_GROUP"
                Return Monitor.GetControl(Monitor.LayoutType.Group, TableName & "." & ColumnName)
            Case Else
                ' IndexOf >= 0 matches the word anywhere in the name, including at the start.
                ' Contacts, Companies, then Groups are tried; first hit wins,
                ' none returns Nothing.
                If TableName.IndexOf("Contacts") >= 0 Then
                    Return Monitor.GetControl(Monitor.LayoutType.Contact, TableName & "." & ColumnName)
                End If
                If TableName.IndexOf("Companies") >= 0 Then
                    Return Monitor.GetControl(Monitor.LayoutType.Company, TableName & "." & ColumnName)
                End If
                If TableName.IndexOf("Groups") >= 0 Then
                    Return Monitor.GetControl(Monitor.LayoutType.Group, TableName & "." & ColumnName)
                End If
        End Select
    End Function

End Class
