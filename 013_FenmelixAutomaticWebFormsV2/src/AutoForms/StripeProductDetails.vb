' Bundles a list of StripeProduct entries with an IsSingleProduct flag and a SingleProductStripeId
' string for exchange under the "fenmelix" contract. Nothing here ties the flag to which of the
' other two members is filled, so any combination serializes as it stands. Setters raise
' PropertyChanged on replacement. Unknown incoming members ride along in ExtensionData.
Namespace AutoForms
    ''' <summary>
    ''' The wire name "StripeProductDetails" and namespace "fenmelix" are fixed here. Renaming the
    ''' class leaves the contract alone, but editing either string breaks peers that exchange this
    ''' type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix", Name:="StripeProductDetails")>
    Public Class StripeProductDetails
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' The setter stores the caller's list reference; the list is not copied.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ProductListField As System.Collections.Generic.List(Of StripeProduct)

        ''' <summary>
        ''' Without OptionalField, a binary stream lacking this field fails to load.
        ''' </summary>
        Private IsSingleProductField As Boolean

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private SingleProductStripeIdField As String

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
        ''' Each element is written with the StripeProduct contract. A Nothing list is omitted,
        ''' while an empty list is written as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property ProductList() As System.Collections.Generic.List(Of StripeProduct)
            Get
                Return Me.ProductListField
            End Get
            Set(ByVal value As System.Collections.Generic.List(Of StripeProduct))
                ' Adding or removing items in place never reaches this setter, so content changes
                ' raise nothing; only assigning a different list instance does.
                If (Object.ReferenceEquals(Me.ProductListField, value) <> True) Then
                    Me.ProductListField = value
                    Me.RaisePropertyChanged("ProductList")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required on the wire: it is always written, and a message without it fails to
        ''' deserialize.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=1)>
        Public Property IsSingleProduct() As Boolean
            Get
                Return Me.IsSingleProductField
            End Get
            Set(ByVal value As Boolean)
                If (Me.IsSingleProductField.Equals(value) <> True) Then
                    Me.IsSingleProductField = value
                    Me.RaisePropertyChanged("IsSingleProduct")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public Property SingleProductStripeId() As String
            Get
                Return Me.SingleProductStripeIdField
            End Get
            Set(ByVal value As String)
                ' An equal-text string from another instance counts as a change here.
                If (Object.ReferenceEquals(Me.SingleProductStripeIdField, value) <> True) Then
                    Me.SingleProductStripeIdField = value
                    Me.RaisePropertyChanged("SingleProductStripeId")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Handlers run synchronously inside the setter and see the field already updated.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
