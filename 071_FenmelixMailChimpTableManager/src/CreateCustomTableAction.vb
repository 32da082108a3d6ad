' Reads one [ActionN] section of the settings file into a table name, display name, description,
' parent entity and a list of field definitions; Execute then creates the table when ExistsTable
' is false and saves each listed field that ContainField reports missing. Execute stops at the
' first failure with False and the cause in errorMessage; steps already done stay in place.
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database

''' <summary>
''' Creates the custom table of the section [ActionN] (Name, DisplayName, Description, Parent) when it
''' is missing, then adds each of its fields (Field1, Field2, ...: alias|display name|type|length|allow
''' empty) that the table lacks. AlertSent reports each step.
''' </summary>
Public Class CreateCustomTableAction
    Inherits CustomTableAction

    Public Event AlertSent(description As String)

    Public Property DisplayName As String
    Public Property Parent As ParentEntity
    Public ReadOnly Property Fields As New List(Of CustomField)

    Public Sub New(index As String)
        Dim section As String = String.Format("Action{0}", index)

        Name = ini.GetKeyValue(section, "Name")
        ' A section without Name throws here, so the Action built from it throws too.
        If Name = String.Empty Then Throw New Exception("No name provided")
        Description = ini.GetKeyValue(section, "Description")
        DisplayName = ini.GetKeyValue(section, "DisplayName", Name)
        ' Parsed case-insensitively, defaulting to Contact; a value naming no ParentEntity member
        ' throws.
        Parent = CType([Enum].Parse(GetType(ParentEntity), ini.GetKeyValue(section, "Parent", "Contact"), True), ParentEntity)
        ' Keys are read as Field1, Field2, ... until the first empty one, so with Field1 and
        ' Field3 only Field1 is read.
        Dim n As Integer = 1
        Dim value As String = ini.GetKeyValue(section, "Field" & n)
        While value <> String.Empty
            Dim p() As String = value.Split("|"c)
            ' Parts are alias|display name|type; with fewer than three parts the indexing throws.
            Dim cf As New CustomField(p(0), p(1), p(0), p(1), CType([Enum].Parse(GetType(FieldDataType), p(2), True), FieldDataType))
            If p.Length > 3 Then cf.Length = p(3)
            ' AllowEmpty is True unless a fifth part says otherwise: "Score|Score|Int|10|False"
            ' gives Length "10" and AllowEmpty False.
            cf.AllowEmpty = p.Length <= 4 OrElse CBool(p(4))
            Fields.Add(cf)
            n += 1
            value = ini.GetKeyValue(section, "Field" & n)
        End While
    End Sub

    Public Overrides Function Execute(ByRef errorMessage As String) As Boolean
        If Not Me.ExistsTable Then
            Me.CreateCustomSubEntity(DisplayName, Description, Parent, errorMessage)
            ' Success is judged by checking ExistsTable again, with errorMessage as
            ' CreateCustomSubEntity left it.
            If Not Me.ExistsTable Then Return False
            RaiseEvent AlertSent(String.Format("Table {0} created.", DisplayName))
        End If
        For Each cf In Fields
            If Not Me.ContainField(cf) Then
                Try
                    Dim fd As New FieldDescriptor(cf.DisplayName, cf.Alias, Me.CustomEntityDescriptor, cf.DataType)
                    fd.AllowEmpty = cf.AllowEmpty
                    ' An empty length keeps the field's default; a non-numeric one throws in CInt
                    ' and is caught below.
                    If cf.Length <> String.Empty Then fd.Attributes(FieldProperty.Length) = New LengthAttribute(CInt(cf.Length))
                    ActFM.Fields.Save(fd)
                    RaiseEvent AlertSent(String.Format("Field {0} added to {1}.", cf.DisplayName, DisplayName))
                Catch ex As Exception
                    ' The first failing field ends the loop, so later fields are not tried.
                    errorMessage = ex.Message
                    log.Write(ex.Message)
                    Return False
                End Try
            End If
        Next
        Return True
    End Function
End Class
