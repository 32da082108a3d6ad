Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo

''' <summary>
''' An autonumber of a table: the field it writes, its syntax ([NextNumber], date parts, text
''' functions, [TABLE.COLUMN] for a field of the record), its next number (padded to Digits), the
''' step it moves by, and whether a filled field is overwritten.
''' </summary>
Public Class Autonumber
    Public Enum OverWriteType
        Never
        Always
    End Enum

    Public Property Name As String
    Public Property Table As ACTFunctions.TableType
    Public Property TargetFieldName As String
    Public Property Syntax As String = "[NextNumber]"
    Public Property NextNumber As Integer = 1
    Public Property Digits As Integer
    Public Property [Step] As Integer = 1
    Public Property Overwrite As OverWriteType

    Public Function TargetField(ByVal ACTAPPL As Act.UI.ActApplication) As DBFieldDescriptor
        Return ACTAPPL.ActFramework.GetFieldDescriptor(TargetFieldName, True)
    End Function

    ''' <summary>The number the autonumber gives a record now (the counter does not move).</summary>
    Default Public ReadOnly Property Item(ByVal Record As Object, ByVal ACTAPPL As Act.UI.ActApplication) As String
        Get
            Dim s = Syntax
            For Each name As String In RegularExpressions.GetACTFieldsInBetweenBrackets(s)
                Dim f = ACTAPPL.ActFramework.GetFieldDescriptor(name, True)
                s = s.Replace("[" & name & "]", If(f Is Nothing OrElse Record Is Nothing, "", CStr(If(f.GetValue(Record), ""))))
            Next
            Return TreatFunctions(Record, s, NextNumber.ToString(New String("0"c, Digits)))
        End Get
    End Property

    ''' <summary>Moves the counter on by its step and stores it.</summary>
    Public Sub Increment()
        NextNumber += [Step]
        AutonumberManager.Save(Me)
    End Sub

    Public Function Delete() As Boolean
        Return AutonumberManager.Delete(Me)
    End Function
End Class
