' Stand-in for the host's Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute: the
' layout toolbox shows the control under the value of its Shared LayoutToolboxFriendlyName property.
Namespace Act.Shared.ComponentModel
    <AttributeUsage(AttributeTargets.Class, Inherited:=True)>
    Public Class LayoutToolboxItemFriendlyNameAttribute
        Inherits Attribute

        ''' <summary>The friendly name the control type gives, else its type name.</summary>
        Public Shared Function GetFriendlyName(ByVal controlType As Type) As String
            Dim p = controlType.GetProperty("LayoutToolboxFriendlyName", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If p Is Nothing Then Return controlType.Name
            Return CStr(p.GetValue(Nothing, Nothing))
        End Function
    End Class
End Namespace
