' Static lookups that resolve ACT field descriptors and table types to field controls held by
' Monitor.
Imports Fenmelix.ACTExpo
Public Class LayoutFieldManager

    Public Shared Function GetControl(ByVal vt As ACTFunctions.ViewType, ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor) As ACTFieldControl
        If f Is Nothing = False Then
            ' The key is table and column joined by a dot, so table CONTACT and column PHONE give
            ' "CONTACT.PHONE"; a null descriptor returns Nothing.
            Return Monitor.GetControl(vt, f.TableName & "." & f.ColumnName)
        End If
        Return Nothing
    End Function

    Public Shared Function GetAllControlsInLayout(ByVal tt As ACTFunctions.TableType) As Generic.Dictionary(Of String, ACTFieldControl)
        Dim d As New Generic.Dictionary(Of String, ACTFieldControl)
        ' Only the Contact table type copies entries, key by key, into a new dictionary.
        Select Case tt
            Case ACTFunctions.TableType.Contact
                For Each c As Object In Monitor.ContactControls
                    d.Add(c.Key, c.Value)
                Next
                Return d
        End Select
    End Function

End Class
