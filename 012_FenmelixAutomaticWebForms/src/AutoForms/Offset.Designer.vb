Imports System.Runtime.Serialization

Namespace AutoForms
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
 Global.System.Runtime.Serialization.DataContractAttribute(Name:="Offset", [Namespace]:="fenmelix"), _
 Global.System.SerializableAttribute()> _
Public Class Offset
    Implements Global.System.Runtime.Serialization.IExtensibleDataObject, Global.System.ComponentModel.INotifyPropertyChanged

    <Global.System.NonSerializedAttribute()> _
    Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject

    Private LeftField As Integer

    Private TopField As Integer

    <Global.System.ComponentModel.BrowsableAttribute(false)> _
    Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)> _
    Public Property Left() As Integer
        Get
            Return Me.LeftField
        End Get
        Set
            If (Me.LeftField.Equals(value) <> true) Then
                Me.LeftField = value
                Me.RaisePropertyChanged("Left")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)> _
    Public Property Top() As Integer
        Get
            Return Me.TopField
        End Get
        Set
            If (Me.TopField.Equals(value) <> true) Then
                Me.TopField = value
                Me.RaisePropertyChanged("Top")
            End If
        End Set
    End Property

    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
