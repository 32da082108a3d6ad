Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Namespace Util
Public Module EnumExtensions
    ''' <summary>
    ''' Gets the enum value's Description attribute or the enum's field name if that value does not have a Description attribute.
    ''' </summary>
    <Extension()>
    Public Function GetDescription(value As [Enum]) As String
        ' Only the first Description attribute on the field is used; inherited attributes are not
        ' searched.
        Dim fieldInfo As Object = value.GetType().GetField(value.ToString())
        Dim attributes As Object = DirectCast(fieldInfo.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
        Return (If(attributes.Length > 0, attributes(0).Description, value.ToString()))
    End Function
End Module
End Namespace
