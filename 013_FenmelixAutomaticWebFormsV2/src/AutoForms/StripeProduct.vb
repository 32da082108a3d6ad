' Describes one product entry as four optional strings (QuantityField, ProductField,
' ProductFieldValue, StripeProductId) exchanged under the "fenmelix" data contract. Each string is
' omitted from output while it is Nothing and reads back as Nothing when absent, so a receiver
' must cope with any subset missing. Setters store a value and raise PropertyChanged when the
' assigned reference differs. Incoming members that this class does not declare survive a round
' trip in ExtensionData.
Namespace AutoForms
    ''' <summary>
    ''' The wire name "StripeProduct" under "fenmelix" is the contract that peers match on. The class
    ''' name is not.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix", Name:="StripeProduct")>
    Public Class StripeProduct
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Excluded from binary formatting; only the data contract serializer fills it, through
        ''' ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' All four backing fields carry OptionalField, so a binary stream missing any of them
        ''' still loads, with that field left Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private QuantityFieldField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ProductFieldField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ProductFieldValueField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private StripeProductIdField As String

        ''' <summary>
        ''' Hidden from property browsers. Keeping extra members here means an older build can relay
        ''' a newer peer's entry without losing them.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Having no Order, QuantityField is written first; the members with Order 1 to 3 follow in
        ''' that order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property QuantityField() As String
            Get
                Return Me.QuantityFieldField
            End Get
            Set(ByVal value As String)
                ' ReferenceEquals treats an equal-text string from another instance as a change,
                ' so that assignment still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.QuantityFieldField, value) <> True) Then
                    Me.QuantityFieldField = value
                    Me.RaisePropertyChanged("QuantityField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public Property ProductField() As String
            Get
                Return Me.ProductFieldField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ProductFieldField, value) <> True) Then
                    Me.ProductFieldField = value
                    Me.RaisePropertyChanged("ProductField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public Property ProductFieldValue() As String
            Get
                Return Me.ProductFieldValueField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ProductFieldValueField, value) <> True) Then
                    Me.ProductFieldValueField = value
                    Me.RaisePropertyChanged("ProductFieldValue")
                End If
            End Set
        End Property

        ''' <summary>
        ''' When StripeProductId is Nothing the element is omitted entirely, rather than written as
        ''' an empty value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
        Public Property StripeProductId() As String
            Get
                Return Me.StripeProductIdField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.StripeProductIdField, value) <> True) Then
                    Me.StripeProductIdField = value
                    Me.RaisePropertyChanged("StripeProductId")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Runs after the field is set, so handlers read the new value. Nothing happens when no
        ''' handler is attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
