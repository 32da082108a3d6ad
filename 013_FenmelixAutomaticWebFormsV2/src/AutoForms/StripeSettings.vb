' Holds the Stripe checkout settings for one form as a data contract in the "fenmelix" namespace.
' It covers a live key pair and live product details, a matching test key pair and test product
' details, button text, email and billing-address options, success and cancel URLs, creation and
' edit dates, and a UseTest flag. Every property follows one pattern: the getter returns its
' private backing field, and the setter stores a new value and calls RaisePropertyChanged with the
' property's name only when that value differs from the one held. The same fields serve two
' serializers: DataMember attributes shape the data contract, while Serializable, OptionalField
' and NonSerialized shape binary serialization. Nothing in the class reads UseTest or picks
' between the two key pairs.
Namespace AutoForms
<System.Diagnostics.DebuggerStepThroughAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="StripeSettings", [Namespace]:="fenmelix"),
 System.SerializableAttribute(),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(PaymentSettings)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ModeEnum)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(StripeProductDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of StripeProduct))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(StripeProduct)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(BeyondTrustSettings)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of BeyondTrustSettings))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of ImportSession))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ImportSession)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(CustomerUser)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(AddonSubscription)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of AddonSubscription))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormStyle)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FormStyle))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormStats)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(SoftUpdate)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(SoftType)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(UpdateType)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of SoftUpdate))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(DoubleOptInSettings)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(DoubleOptInData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(EmailToSubmitterData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(SaveAndResumeDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(TicketNumberSettings)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(TicketNumberData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FieldSchemaData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(TypeOfField)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(EmailToSubmitterSettings)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(EmailNotification)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ActivityTemplateScheme)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of ActivityTemplate))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ActivityTemplate)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of CustomerUser))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(AutoForm)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FieldDetailsAndSchema))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FieldDetailsAndSchema)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(YearSpan)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(TimeDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FieldLayoutData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FieldAttachmentDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(PhoneDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(InvididualItemsDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(CheckboxDisplayDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(DisplayTypeEnum)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(SignatureDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(SketchDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(AutoFormData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormCustomTableInfo)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of AutoFormPage))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(AutoFormPage)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FieldValuePageNamePair))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FieldValuePageNamePair)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(Offset)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ReturnURLSettings)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of ParameterNameValuePair))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ParameterNameValuePair)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormAttachmentDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FormAttachment))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormAttachment)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of AutoForm))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ValidationSettings)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ValidationSettingsData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of ValidationData))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ValidationData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FormResultData))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormResultData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ValidationRecordInfo)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of ValidationRecordInfo))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormUploadCount)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FormUploadCount))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of AutoFormV2))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(AutoFormV2)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(AutoFormDataV2)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormUploadCountV2)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FormUploadCountV2))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of RecordType))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(RecordType)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ArrayOfGuid)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(UploadedDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of UploadedDetails))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(GalleryItem)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of GalleryItem))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(GdprDeclarationDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(StatusEnum)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(TrackingData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FacebookPixelDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(AddonSubscriptionStatus)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(SubscriptionStatusEnum)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormSeries)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormSeriesSettings)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ParentChildRelation)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FormSeries))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of Credential))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(Credential)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormResult)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FieldSchema)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FieldSchemaData))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormResultRelationship)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FileAttachment))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FileAttachment)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(DoubleOptInDetails)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(System.Collections.Generic.List(Of FormResult))),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(DownloadFile)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(ACTRecordInfo)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormImportSettings)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(FormImportSettingsData)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(DuplicateManagementAction)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(RecordManagerSettings)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(RecordManagerEnum)),
 System.Runtime.Serialization.KnownTypeAttribute(GetType(Turns))>
Partial Public Class StripeSettings
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Live and test Stripe keys and product details for one form, in the "fenmelix" namespace. The
    ''' known-type list above lets the serializer accept any listed type where a member is typed
    ''' Object, as ProductDetailsTest is. A runtime type missing from that list fails serialization.
    ''' Binary serialization leaves out this extension field.
    ''' </summary>
    <System.NonSerializedAttribute()>
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' OptionalField lets a binary stream that lacks this field still deserialize, leaving it
    ''' Nothing. Fields without the attribute, such as the Booleans and CreateDate, must be present
    ''' in such a stream.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private FormIdField As String

    ''' <summary>
    ''' Backing field for PublishableKey. It is Nothing on a new instance and after reading a binary
    ''' stream that lacks it, and in that state the data contract omits its element.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PublishableKeyField As String

    ''' <summary>
    ''' Backing field for SecretKey. Like the other string fields it is stored exactly as given,
    ''' with no trimming, format check or comparison against PublishableKeyField.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private SecretKeyField As String

    ''' <summary>
    ''' Backing field for ButtonText. An empty string differs from Nothing here: only Nothing is
    ''' left out of the data contract output, so an empty string is written as an empty element.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ButtonTextField As String

    ''' <summary>
    ''' A new instance holds False here until the setter or a reader assigns it. Because the setter
    ''' compares Boolean values, assigning False at that point raises no notice.
    ''' </summary>
    Private BillingAddressCollectionField As Boolean

    ''' <summary>
    ''' Stored independently of EmailFieldField. The class does not check that EmailField is set
    ''' when this flag is True, nor clear it when the flag is False.
    ''' </summary>
    Private EmailPrefillField As Boolean

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private EmailFieldField As String

    ''' <summary>
    ''' Typed StripeProductDetails, so the compiler limits what can be stored here, unlike
    ''' ProductDetailsTestField below, which accepts any object.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ProductDetailsLiveField As StripeProductDetails

    ''' <summary>
    ''' SuccessUrlField and CancelUrlField are plain strings. Nothing here checks that they are
    ''' absolute, well formed or different from each other.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private SuccessUrlField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private CancelUrlField As String

    ''' <summary>
    ''' A new instance holds Date.MinValue, ticks 0, until set. Since the member is required and
    ''' default values are emitted, that value is written as a real date rather than omitted.
    ''' </summary>
    Private CreateDateField As Date

    ''' <summary>
    ''' Unlike CreateDateField, this field has an empty state: it stays Nothing until a date is
    ''' assigned.
    ''' </summary>
    Private EditDateField As System.Nullable(Of Date)

    ''' <summary>
    ''' The test key fields carry the same attributes as the live pair, so both pairs serialize the
    ''' same way and either may be Nothing on its own.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private PublishableKeyTestField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private SecretKeyTestField As String

    ''' <summary>
    ''' The compiler accepts any value here. A caller reading it back must cast, for example with
    ''' TryCast(settings.ProductDetailsTest, StripeProductDetails), which yields Nothing for any
    ''' other runtime type.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ProductDetailsTestField As Object

    ''' <summary>
    ''' False on a new instance. No member of this class reads it, so setting it changes nothing but
    ''' this field and the notice.
    ''' </summary>
    Private UseTestField As Boolean

    ''' <summary>
    ''' Elements this contract does not know are kept here, so a read and write round trip does not
    ''' drop them.
    ''' </summary>
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            ' The serializer reads this during writing to re-emit elements it kept from an earlier
            ' read. A new instance returns Nothing, so there is nothing extra to emit.
            Return Me.extensionDataField
        End Get
        Set
            ' The serializer assigns this while reading. Replacing or clearing it from code drops
            ' the kept elements from the next write, and this setter raises no PropertyChanged
            ' notice.
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' FormId, PublishableKey and SecretKey carry no Order. The serializer therefore writes them
    ''' alphabetically before every ordered member. EmitDefaultValue False leaves them out while
    ''' they are Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
    Public Property FormId() As String
        Get
            ' Returns the stored string as is, with no default substituted for Nothing.
            Return Me.FormIdField
        End Get
        Set
            ' Strings are compared by reference. An equal string in a different instance still
            ' raises the notice, while Nothing replacing Nothing raises none.
            If (Object.ReferenceEquals(Me.FormIdField, value) <> True) Then
                ' The field is assigned before the notice is raised, so a handler that reads
                ' FormId inside its callback already sees the new value.
                Me.FormIdField = value
                ' The name passed must match the property name exactly. Listeners that filter on
                ' the name would miss the change if the property were renamed without changing
                ' this string.
                Me.RaisePropertyChanged("FormId")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
    Public Property PublishableKey() As String
        Get
            Return Me.PublishableKeyField
        End Get
        Set
            ' Example: assigning the same string variable twice raises one notice, because the
            ' second call finds the identical reference and skips both the store and the raise.
            If (Object.ReferenceEquals(Me.PublishableKeyField, value) <> True) Then
                Me.PublishableKeyField = value
                Me.RaisePropertyChanged("PublishableKey")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
    Public Property SecretKey() As String
        Get
            Return Me.SecretKeyField
        End Get
        Set
            ' Assigning Nothing over a stored key clears it and raises the notice. The element
            ' then drops out of the next data contract write.
            If (Object.ReferenceEquals(Me.SecretKeyField, value) <> True) Then
                Me.SecretKeyField = value
                Me.RaisePropertyChanged("SecretKey")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The ordered members run 3 to 15 in the sequence the other end reads. A new member needs an
    ''' Order agreed with that end.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
    Public Property ButtonText() As String
        Get
            Return Me.ButtonTextField
        End Get
        Set
            ' Same store-then-notify order as FormId, so handlers see the updated ButtonText.
            If (Object.ReferenceEquals(Me.ButtonTextField, value) <> True) Then
                Me.ButtonTextField = value
                Me.RaisePropertyChanged("ButtonText")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsRequired makes reading fail when the element is missing. False is still written, because
    ''' EmitDefaultValue keeps its default here.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=4)>
    Public Property BillingAddressCollection() As Boolean
        Get
            Return Me.BillingAddressCollectionField
        End Get
        Set
            ' Boolean.Equals compares values: going from False to True raises one notice, and
            ' setting True again raises none.
            If (Me.BillingAddressCollectionField.Equals(value) <> True) Then
                Me.BillingAddressCollectionField = value
                Me.RaisePropertyChanged("BillingAddressCollection")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=5)>
    Public Property EmailPrefill() As Boolean
        Get
            Return Me.EmailPrefillField
        End Get
        Set
            ' Same value comparison as BillingAddressCollection, so repeated assignments of the
            ' current value are silent.
            If (Me.EmailPrefillField.Equals(value) <> True) Then
                Me.EmailPrefillField = value
                Me.RaisePropertyChanged("EmailPrefill")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=6)>
    Public Property EmailField() As String
        Get
            Return Me.EmailFieldField
        End Get
        Set
            ' Reference comparison, so an equal but separately built column or field name string
            ' still counts as a change.
            If (Object.ReferenceEquals(Me.EmailFieldField, value) <> True) Then
                Me.EmailFieldField = value
                Me.RaisePropertyChanged("EmailField")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=7)>
    Public Property ProductDetailsLive() As StripeProductDetails
        Get
            Return Me.ProductDetailsLiveField
        End Get
        Set
            ' Only a different object raises the notice. Changing members of the object already
            ' held raises nothing from this class.
            If (Object.ReferenceEquals(Me.ProductDetailsLiveField, value) <> True) Then
                Me.ProductDetailsLiveField = value
                Me.RaisePropertyChanged("ProductDetailsLive")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=8)>
    Public Property SuccessUrl() As String
        Get
            Return Me.SuccessUrlField
        End Get
        Set
            ' The URL is stored without any check. An empty string is kept and written, while
            ' Nothing is omitted from output.
            If (Object.ReferenceEquals(Me.SuccessUrlField, value) <> True) Then
                Me.SuccessUrlField = value
                Me.RaisePropertyChanged("SuccessUrl")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=9)>
    Public Property CancelUrl() As String
        Get
            Return Me.CancelUrlField
        End Get
        Set
            ' Same pattern as SuccessUrl. The two URL properties never affect each other.
            If (Object.ReferenceEquals(Me.CancelUrlField, value) <> True) Then
                Me.CancelUrlField = value
                Me.RaisePropertyChanged("CancelUrl")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=10)>
    Public Property CreateDate() As Date
        Get
            Return Me.CreateDateField
        End Get
        Set
            ' Date.Equals compares ticks only, so a value that differs in Kind alone raises no
            ' notice.
            If (Me.CreateDateField.Equals(value) <> True) Then
                ' Stored only after the ticks comparison finds a difference, so the new Kind is
                ' kept only when the ticks differ too.
                Me.CreateDateField = value
                Me.RaisePropertyChanged("CreateDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A required nullable is always written, as nil when empty. Two empty values compare equal, so
    ''' no notice is raised.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=11)>
    Public Property EditDate() As System.Nullable(Of Date)
        Get
            Return Me.EditDateField
        End Get
        Set
            ' Nullable.Equals treats Nothing against a date as unequal and compares the dates when
            ' both hold values. Example: moving from Nothing to a date raises the notice, and
            ' assigning the same date again raises none.
            If (Me.EditDateField.Equals(value) <> True) Then
                Me.EditDateField = value
                Me.RaisePropertyChanged("EditDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The test key pair sits beside the live pair, and each property holds its own value. Setting
    ''' one pair does not change the other.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=12)>
    Public Property PublishableKeyTest() As String
        Get
            Return Me.PublishableKeyTestField
        End Get
        Set
            ' Independent of PublishableKey: changing the test key leaves the live key and its
            ' notice untouched.
            If (Object.ReferenceEquals(Me.PublishableKeyTestField, value) <> True) Then
                Me.PublishableKeyTestField = value
                Me.RaisePropertyChanged("PublishableKeyTest")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=13)>
    Public Property SecretKeyTest() As String
        Get
            Return Me.SecretKeyTestField
        End Get
        Set
            ' Assigning Nothing clears the test secret key and omits it from the next data
            ' contract write, just as with the live secret key.
            If (Object.ReferenceEquals(Me.SecretKeyTestField, value) <> True) Then
                Me.SecretKeyTestField = value
                Me.RaisePropertyChanged("SecretKeyTest")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Because this member is typed Object, the serializer records the runtime type with the value.
    ''' For example, a StripeProductDetails instance is on the known-type list and serializes, but
    ''' an unlisted type makes serialization fail.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=14)>
    Public Property ProductDetailsTest() As Object
        Get
            Return Me.ProductDetailsTestField
        End Get
        Set
            ' Like the other reference-typed members, any different object raises the notice, even
            ' one with identical contents.
            If (Object.ReferenceEquals(Me.ProductDetailsTestField, value) <> True) Then
                ' Stores whatever object is given, including Nothing, with no type check. The type
                ' is first checked when the instance is serialized.
                Me.ProductDetailsTestField = value
                Me.RaisePropertyChanged("ProductDetailsTest")
            End If
        End Set
    End Property

    ''' <summary>
    ''' UseTest is required and holds the last position, Order 15. Reading fails when it is absent,
    ''' and False is written explicitly.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=15)>
    Public Property UseTest() As Boolean
        Get
            Return Me.UseTestField
        End Get
        Set
            ' Value comparison as for the other Booleans: only a real change of the flag raises
            ' the UseTest notice.
            If (Me.UseTestField.Equals(value) <> True) Then
                Me.UseTestField = value
                Me.RaisePropertyChanged("UseTest")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raising the event with no handlers attached does nothing.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Handlers run synchronously on the thread that set the property, before the setter returns.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' VB's RaiseEvent does nothing when no handler is attached, so every setter can call this
        ' unconditionally. Each call creates a new PropertyChangedEventArgs that carries the name
        ' passed by the setter.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

End Class

End Namespace
