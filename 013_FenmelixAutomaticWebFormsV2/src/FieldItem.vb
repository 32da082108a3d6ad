''' <summary>
''' Wraps a field schema with its position and a label such as "Field 3 (Name)", blank when no
''' schema is given; isBranchOut is true only for the three dropdown types and the checkbox, and
''' false when the schema is missing.
''' </summary>
Public Class FieldItem
    Public Property FieldDetailsAndSchema As AutoForms.FieldDetailsAndSchema
    Public Property Position As Integer
    Public Property DisplayName As String
    Public Sub New(fds As AutoForms.FieldDetailsAndSchema, Position As Integer)
        FieldDetailsAndSchema = fds
        Me.Position = Position
        If fds Is Nothing Then
            DisplayName = ""
        Else
            ' Position is shown as given, with no shift by one, unlike the page labels built in
            ' pp.
            DisplayName = String.Format("Field {0} ({1})", Me.Position, fds.DisplayName)
        End If
    End Sub
    Public Function isBranchOut() As Boolean
        Dim b As Boolean = False
        If FieldDetailsAndSchema IsNot Nothing Then
            Select Case FieldDetailsAndSchema.FieldType
                Case AutoForms.TypeOfField.Dropdown_Numeric, AutoForms.TypeOfField.DropdownLimitedToList_Decimal, AutoForms.TypeOfField.DropdownLimitedToList_Text, AutoForms.TypeOfField.Checkbox
                    b = True
            End Select
        End If
        Return b
    End Function
End Class
