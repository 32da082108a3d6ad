' Carries a record reference made of an ID string and an integer TableType as a data contract in
' the "fenmelix" namespace, for WCF or binary serialization. Each setter stores a value only when
' it differs from the current one, then raises PropertyChanged with the property's name so bound
' views refresh without redundant notifications.
Imports System.Runtime.Serialization

Namespace AutoForms
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 DataContract(Name:="ACTRecordInfo", Namespace:="fenmelix")> _
Public Class ACTRecordInfo
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Holds XML elements the contract does not know so they are written back on reserialization;
    ''' NonSerialized keeps it out of binary streams.
    ''' </summary>
    <System.NonSerialized()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    <OptionalField()> _
    Private IDField As String

    ''' <summary>
    ''' Not marked OptionalField, unlike IDField, so a binary stream lacking it fails to
    ''' deserialize; IsRequired on the property likewise makes XML without TableType fail.
    ''' </summary>
    Private TableTypeField As Integer

    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False)> _
    Public Property ID() As String
        Get
            Return Me.IDField
        End Get
        Set(ByVal value As String)
            ' The check is by reference, so assigning a different string instance with the same
            ' text still raises PropertyChanged.
            If (Object.ReferenceEquals(Me.IDField, value) <> True) Then
                Me.IDField = value
                Me.RaisePropertyChanged("ID")
            End If
        End Set
    End Property

    <DataMember(IsRequired:=True)> _
    Public Property TableType() As Integer
        Get
            Return Me.TableTypeField
        End Get
        Set(ByVal value As Integer)
            If (Me.TableTypeField.Equals(value) <> True) Then
                Me.TableTypeField = value
                Me.RaisePropertyChanged("TableType")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
