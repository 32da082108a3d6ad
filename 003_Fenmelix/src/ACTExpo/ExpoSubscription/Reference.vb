' Defines three serializable message types for subscription data: an account, an add-on, and an
' add-on subscription that links one of each together with a seat count, dates and an active flag.
' Every type stores values in private fields behind properties. Each setter writes the field and
' raises PropertyChanged only when the new value differs, so bound views refresh on real changes
' only. Data-member attributes fix the element order, say which members must appear and which
' Nothing values are left out of the XML. ExtensionData keeps unknown incoming elements so they
' are written back out on a round trip.
Namespace ACTExpo.ExpoSubscription
    
    ''' <summary>
    ''' Account record. Its three string members before Email carry no Order, so the serializer
    ''' writes AccountNumber, FirstName and LastName first in alphabetical order, then Email (3),
    ''' CreateDate (4) and EditDate (5).
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SubscriptionAccount", [Namespace]:="http://fenmelix.com/"),  _
     System.SerializableAttribute()>  _
    Public Class SubscriptionAccount
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds elements the contract does not declare. It is marked NonSerialized so the
        ''' Serializable path skips it, while the data-contract path reaches it through
        ''' ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets Serializable-based deserialization accept data that lacks this field,
        ''' leaving it Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccountNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FirstNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        ''' <summary>
        ''' The two dates are plain fields without OptionalField, matching their required data
        ''' members.
        ''' </summary>
        Private CreateDateField As Date
        
        Private EditDateField As Date
        
        ''' <summary>
        ''' Hidden from property grids. The data-contract serializer fills this on read and emits it
        ''' on write, so elements this type does not declare survive being passed through it.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue false drops the element when the value is Nothing, so readers must
        ''' treat a missing AccountNumber as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property AccountNumber() As String
            Get
                Return Me.AccountNumberField
            End Get
            Set
                ' Compares references, not text. Assigning a different String instance holding the
                ' same characters still stores it and raises the event, while reassigning the very
                ' same instance does nothing.
                If (Object.ReferenceEquals(Me.AccountNumberField, value) <> true) Then
                    Me.AccountNumberField = value
                    Me.RaisePropertyChanged("AccountNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property FirstName() As String
            Get
                Return Me.FirstNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FirstNameField, value) <> true) Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property LastName() As String
            Get
                Return Me.LastNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastNameField, value) <> true) Then
                    Me.LastNameField = value
                    Me.RaisePropertyChanged("LastName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order values only rank members relative to each other, so starting at 3 with no members
        ''' at 0 to 2 is allowed.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired means deserialization fails if CreateDate is missing. The value is also
        ''' always written, even Date.MinValue for a field that was never set.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property CreateDate() As Date
            Get
                Return Me.CreateDateField
            End Get
            Set
                ' Date.Equals compares ticks only, so a value that differs only in Kind counts as
                ' unchanged and raises no event.
                If (Me.CreateDateField.Equals(value) <> true) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same tick comparison as CreateDate. Nothing here checks that EditDate comes after
        ''' CreateDate.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property EditDate() As Date
            Get
                Return Me.EditDateField
            End Get
            Set
                If (Me.EditDateField.Equals(value) <> true) Then
                    Me.EditDateField = value
                    Me.RaisePropertyChanged("EditDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by the setters above with the property name as text, so renaming a property means
        ''' changing its string too.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Copies the handler into a local first, so a listener removed on another thread between
        ''' the Nothing check and the call cannot cause a null invocation. PropertyChangedEvent is
        ''' the hidden field Visual Basic creates for the event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Links an account and an add-on with a seat count, dates and an active flag. Id has no Order
    ''' and so is written first, and the rest follow in the explicit order 1 to 11, from AddonCode
    ''' to Active.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AddonSubscription", [Namespace]:="http://fenmelix.com/"),  _
     System.SerializableAttribute()>  _
    Public Class AddonSubscription
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same role as in SubscriptionAccount: unknown elements are kept for round trips and
        ''' ignored by the Serializable path.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The value-type fields need no OptionalField because all their data members are required,
        ''' whereas the strings and the two object references may be missing.
        ''' </summary>
        Private IdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AddonCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SubProductNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TransactionCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsernameField As String
        
        ''' <summary>
        ''' Starts at 0 and, being required, is sent as 0 if it is never set.
        ''' </summary>
        Private SeatCountField As Integer
        
        Private CreateDateField As Date
        
        Private ValidUntilField As Date
        
        Private EditDateField As Date
        
        ''' <summary>
        ''' References to the other two contract types. Each is serialized as a nested element, or
        ''' left out entirely when it is Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccountField As SubscriptionAccount
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AddonField As Addon
        
        Private ActiveField As Boolean
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Id() As Integer
            Get
                Return Me.IdField
            End Get
            Set
                ' Integer.Equals compares values, so setting Id to 5 twice raises the event only
                ' the first time.
                If (Me.IdField.Equals(value) <> true) Then
                    Me.IdField = value
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing code is omitted from the XML, so readers see Nothing rather than empty text.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property AddonCode() As String
            Get
                Return Me.AddonCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AddonCodeField, value) <> true) Then
                    Me.AddonCodeField = value
                    Me.RaisePropertyChanged("AddonCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property SubProductName() As String
            Get
                Return Me.SubProductNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SubProductNameField, value) <> true) Then
                    Me.SubProductNameField = value
                    Me.RaisePropertyChanged("SubProductName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property TransactionCode() As String
            Get
                Return Me.TransactionCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TransactionCodeField, value) <> true) Then
                    Me.TransactionCodeField = value
                    Me.RaisePropertyChanged("TransactionCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property Username() As String
            Get
                Return Me.UsernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UsernameField, value) <> true) Then
                    Me.UsernameField = value
                    Me.RaisePropertyChanged("Username")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required, so the serializer rejects a message without SeatCount instead of defaulting
        ''' it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property SeatCount() As Integer
            Get
                Return Me.SeatCountField
            End Get
            Set
                If (Me.SeatCountField.Equals(value) <> true) Then
                    Me.SeatCountField = value
                    Me.RaisePropertyChanged("SeatCount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property CreateDate() As Date
            Get
                Return Me.CreateDateField
            End Get
            Set
                If (Me.CreateDateField.Equals(value) <> true) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' ValidUntil is a plain Date like the others, and nothing here compares it to CreateDate
        ''' or to the current time.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property ValidUntil() As Date
            Get
                Return Me.ValidUntilField
            End Get
            Set
                If (Me.ValidUntilField.Equals(value) <> true) Then
                    Me.ValidUntilField = value
                    Me.RaisePropertyChanged("ValidUntil")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property EditDate() As Date
            Get
                Return Me.EditDateField
            End Get
            Set
                If (Me.EditDateField.Equals(value) <> true) Then
                    Me.EditDateField = value
                    Me.RaisePropertyChanged("EditDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public Property Account() As SubscriptionAccount
            Get
                Return Me.AccountField
            End Get
            Set
                ' Object identity decides. Assigning a second SubscriptionAccount with identical
                ' contents replaces the stored one and raises Account.
                If (Object.ReferenceEquals(Me.AccountField, value) <> true) Then
                    Me.AccountField = value
                    Me.RaisePropertyChanged("Account")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public Property Addon() As Addon
            Get
                Return Me.AddonField
            End Get
            Set
                ' Same identity rule as Account. Setting Nothing while a value is stored counts as
                ' a change and raises the event.
                If (Object.ReferenceEquals(Me.AddonField, value) <> true) Then
                    Me.AddonField = value
                    Me.RaisePropertyChanged("Addon")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required Boolean, so False is written explicitly rather than omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=11)>  _
        Public Property Active() As Boolean
            Get
                Return Me.ActiveField
            End Get
            Set
                If (Me.ActiveField.Equals(value) <> true) Then
                    Me.ActiveField = value
                    Me.RaisePropertyChanged("Active")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same local-copy pattern as in SubscriptionAccount, guarding against a handler removed
        ''' between the check and the call.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Add-on descriptor. Code and Name have no Order and are written first in alphabetical order,
    ''' then IsCustom with Order 2.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Addon", [Namespace]:="http://fenmelix.com/"),  _
     System.SerializableAttribute()>  _
    Public Class Addon
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' Boolean defaults to False, so an Addon built in code is not custom until IsCustom is
        ''' set.
        ''' </summary>
        Private IsCustomField As Boolean
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Code() As String
            Get
                Return Me.CodeField
            End Get
            Set
                ' Reference comparison again: a new string equal in text to the stored Code still
                ' raises the Code event.
                If (Object.ReferenceEquals(Me.CodeField, value) <> true) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Must be present on read, and a False value is still written because the member is
        ''' required.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property IsCustom() As Boolean
            Get
                Return Me.IsCustomField
            End Get
            Set
                ' Setting the same Boolean again leaves the field and the listeners untouched.
                If (Me.IsCustomField.Equals(value) <> true) Then
                    Me.IsCustomField = value
                    Me.RaisePropertyChanged("IsCustom")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Notifies listeners synchronously on the calling thread, after the field has already been
        ''' updated.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace
