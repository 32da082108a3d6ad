' Serializes a RecordManagerEnum mode, an optional specific manager ID, a Turns object, a
' reference field name, a list of name/value pairs and the last position used, in that order. Type
' and LastPositionUsed are required value members compared with Equals; the rest are optional
' references compared with ReferenceEquals. Every accepted change ends in RaisePropertyChanged
' with the property name.
Imports System.Runtime.Serialization

Namespace AutoForms
''' <summary>
''' Describes how imported records get a record manager. It shares the "fenmelix" contract namespace
''' with the other types.
''' </summary>
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 DataContract(Name:="RecordManagerSettings", Namespace:="fenmelix")> _
Public Class RecordManagerSettings
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Unknown XML elements land here and are written back out; the field is excluded from binary
    ''' serialization.
    ''' </summary>
    <System.NonSerialized()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' Without OptionalField, binary streams must contain this field and LastPositionUsedField; a
    ''' fresh instance holds the enum's zero value until set.
    ''' </summary>
    Private TypeField As RecordManagerEnum

    <OptionalField()> _
    Private SpecificManagerIDField As String

    <OptionalField()> _
    Private TurnsField As Turns

    <OptionalField()> _
    Private ReferenceFieldField As String

    <OptionalField()> _
    Private ValueUserPairsField As System.Collections.Generic.List(Of ParameterNameValuePair)

    Private LastPositionUsedField As Integer

    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' Type has no Order, so it is written first; the remaining members follow by Order 1 to 5.
    ''' </summary>
    <DataMember(IsRequired:=True)> _
    Public Property Type() As RecordManagerEnum
        Get
            Return Me.TypeField
        End Get
        Set(ByVal value As RecordManagerEnum)
            If (Me.TypeField.Equals(value) <> True) Then
                Me.TypeField = value
                Me.RaisePropertyChanged("Type")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=1)> _
    Public Property SpecificManagerID() As String
        Get
            Return Me.SpecificManagerIDField
        End Get
        Set(ByVal value As String)
            ' Nothing is a valid value here, and EmitDefaultValue False then leaves the element
            ' out of the XML.
            If (Object.ReferenceEquals(Me.SpecificManagerIDField, value) <> True) Then
                Me.SpecificManagerIDField = value
                Me.RaisePropertyChanged("SpecificManagerID")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=2)> _
    Public Property Turns() As Turns
        Get
            Return Me.TurnsField
        End Get
        Set(ByVal value As Turns)
            ' Only replacing the Turns reference can raise this notification; changes made inside
            ' the held object raise nothing here.
            If (Object.ReferenceEquals(Me.TurnsField, value) <> True) Then
                Me.TurnsField = value
                Me.RaisePropertyChanged("Turns")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=3)> _
    Public Property ReferenceField() As String
        Get
            Return Me.ReferenceFieldField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.ReferenceFieldField, value) <> True) Then
                Me.ReferenceFieldField = value
                Me.RaisePropertyChanged("ReferenceField")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=4)> _
    Public Property ValueUserPairs() As System.Collections.Generic.List(Of ParameterNameValuePair)
        Get
            Return Me.ValueUserPairsField
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of ParameterNameValuePair))
            ' Only replacing the list raises ValueUserPairs; Add, Remove or edits of its items go
            ' unnoticed by this class.
            If (Object.ReferenceEquals(Me.ValueUserPairsField, value) <> True) Then
                Me.ValueUserPairsField = value
                Me.RaisePropertyChanged("ValueUserPairs")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required and always emitted, so 0 is serialized too; a reader must supply it or
    ''' deserialization fails.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=5)> _
    Public Property LastPositionUsed() As Integer
        Get
            Return Me.LastPositionUsedField
        End Get
        Set(ByVal value As Integer)
            ' Assigning the same integer, such as 3 over 3, skips both the store and the event.
            If (Me.LastPositionUsedField.Equals(value) <> True) Then
                Me.LastPositionUsedField = value
                Me.RaisePropertyChanged("LastPositionUsed")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
