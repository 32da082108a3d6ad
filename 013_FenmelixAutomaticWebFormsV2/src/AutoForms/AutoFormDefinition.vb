' Defines serializable data contracts for an automatic web form. AutoForm holds the form-level
' settings and a list of FieldDetailsAndSchema entries, and each of those entries can carry a
' YearSpan, so a whole form can be serialized as one object graph under the "fenmelix" contract
' namespace. Each class keeps its values in private backing fields. Its properties assign the
' field and raise PropertyChanged only when the new value differs from the old one. Members the
' reader does not recognise are kept in ExtensionData, so they survive a read followed by a write.
' No property depends on another, so they can be set in any order, while the Order values on the
' DataMember attributes fix the order in which they are written.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms.AdvancedViewModels
Imports Fenmelix.AutomaticWebFormsV2.AutoForms.ViewModels
Imports System.Runtime.Serialization

Namespace AutoForms
''' <summary>
''' The DataContract Name and Namespace set the element name and namespace used on the wire, not the
''' VB class name. Changing either argument stops existing payloads from matching. Serializable also
''' lets formatter-based serializers persist the private fields directly. DebuggerStepThrough makes
''' the debugger step over these accessors instead of into them.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
 System.Serializable(), _
 System.Runtime.Serialization.DataContractAttribute(Name:="AutoForm", [Namespace]:="fenmelix")> _
Public Class AutoForm
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' NonSerialized keeps the extension bag out of field-based serialization. It is filled and
    ''' written only by the data contract serializer through the ExtensionData property, which holds
    ''' elements the current contract has no member for.
    ''' </summary>
    <System.NonSerialized()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' OptionalField lets a formatter-based deserializer accept a stream that lacks this field and
    ''' leave it Nothing. Fields without the attribute, such as the dates and Booleans further down,
    ''' are expected to be present in such a stream.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private IDField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private APIKeyField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private NameField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private DatabaseNameField As String

    ''' <summary>
    ''' Not marked OptionalField, and paired with an IsRequired data member. Both serialization
    ''' paths therefore expect a value. An instance that was never assigned holds Date.MinValue, and
    ''' that value is still written.
    ''' </summary>
    Private CreateDateField As Date

    ''' <summary>
    ''' Same rules as CreateDateField: required on both serialization paths, with Date.MinValue
    ''' written when nothing was assigned.
    ''' </summary>
    Private EditDateField As Date

    ''' <summary>
    ''' Starts as Nothing, not an empty list. Code that adds entries must assign a list first, or it
    ''' will hit a null reference.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FieldDetailsAndSchemasField As List(Of FieldDetailsAndSchema)

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private DataField As AutoFormData

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FieldSchemaIDField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FieldDetailsIDField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private StyleIDField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private EntityTypeIDField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private CustomTableInfoField As FormCustomTableInfo

    ''' <summary>
    ''' Like FieldDetailsAndSchemasField, it starts as Nothing until a list is assigned or a payload
    ''' containing Pages is read.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private PagesField As List(Of AutoFormPage)

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private CustomStyleSheetContentField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ValidatorsOffsetField As Offset

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ReturnURLSettingsField As ReturnURLSettings

    ''' <summary>
    ''' A Boolean defaults to False. Because the matching data member is IsRequired, False is still
    ''' written explicitly and not omitted.
    ''' </summary>
    Private isPrivateAccessField As Boolean

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private UseCredentialFromField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private AttachmentDetailsField As FormAttachmentDetails

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private VersionField As String

    ''' <summary>
    ''' Also a required Boolean. An instance that was never set writes False, and a payload missing
    ''' this member is rejected on read.
    ''' </summary>
    Private AllowSingleValidationOnlyField As Boolean

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private DoubleOptinSettingsField As DoubleOptInSettings

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TicketNumberSettingsField As TicketNumberSettings

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private DisplayNameField As String

    ''' <summary>
    ''' Assigning the extension bag does not raise PropertyChanged, so listeners never see
    ''' serializer bookkeeping as a change to the form. Browsable(False) hides it from designers and
    ''' property grids.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(False)> _
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' This member has no Order, so the data contract serializer writes it before every ordered
    ''' member. EmitDefaultValue False drops the element entirely when ID is Nothing, and reading a
    ''' payload without it leaves ID as Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)> _
    Public Property ID() As String
        Get
            Return Me.IDField
        End Get
        Set(ByVal value As String)
            ' The comparison is by reference, not by string content. A different string instance
            ' with the same text, such as one built at runtime versus a literal "A", still counts
            ' as a change and fires the event. Assigning Nothing over Nothing does not.
            If (Object.ReferenceEquals(Me.IDField, value) <> True) Then
                Me.IDField = value
                ' The event is raised after the field is assigned, so a handler that reads ID sees
                ' the new value. The literal must match the property name exactly, or bindings
                ' listening for "ID" will never refresh.
                Me.RaisePropertyChanged("ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order 1 places APIKey immediately after ID. The value is an ordinary string member, written
    ''' whenever it is non-null like the other strings here.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
    Public Property APIKey() As String
        Get
            Return Me.APIKeyField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.APIKeyField, value) <> True) Then
                Me.APIKeyField = value
                Me.RaisePropertyChanged("APIKey")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
    Public Property Name() As String
        Get
            Return Me.NameField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.NameField, value) <> True) Then
                Me.NameField = value
                Me.RaisePropertyChanged("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' EmitDefaultValue False means a Nothing database name produces no element. Readers cannot
    ''' tell an absent value from one that was never set.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)> _
    Public Property DatabaseName() As String
        Get
            Return Me.DatabaseNameField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.DatabaseNameField, value) <> True) Then
                Me.DatabaseNameField = value
                Me.RaisePropertyChanged("DatabaseName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsRequired makes the reader throw a SerializationException when a payload has no CreateDate.
    ''' On write the element is always emitted, even when it holds the default Date.MinValue.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=4)> _
    Public Property CreateDate() As Date
        Get
            Return Me.CreateDateField
        End Get
        Set(ByVal value As Date)
            ' Date is a value type, so Equals compares values. Assigning the same moment again
            ' raises nothing, while any different tick count fires the event.
            If (Me.CreateDateField.Equals(value) <> True) Then
                Me.CreateDateField = value
                Me.RaisePropertyChanged("CreateDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required in the same way as CreateDate, at Order 5. The two dates are independent: neither
    ''' setter reads or adjusts the other.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=5)> _
    Public Property EditDate() As Date
        Get
            Return Me.EditDateField
        End Get
        Set(ByVal value As Date)
            If (Me.EditDateField.Equals(value) <> True) Then
                Me.EditDateField = value
                Me.RaisePropertyChanged("EditDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The event fires only when the whole list reference is replaced. Adding, removing or editing
    ''' entries inside the current list raises nothing here, so listeners must re-read the list
    ''' themselves.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=6)> _
    Public Property FieldDetailsAndSchemas() As List(Of FieldDetailsAndSchema)
        Get
            Return Me.FieldDetailsAndSchemasField
        End Get
        Set(ByVal value As List(Of FieldDetailsAndSchema))
            If (Object.ReferenceEquals(Me.FieldDetailsAndSchemasField, value) <> True) Then
                Me.FieldDetailsAndSchemasField = value
                Me.RaisePropertyChanged("FieldDetailsAndSchemas")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order 7 places the form data after the field list. A Nothing value omits the element, and an
    ''' absent element reads back as Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=7)> _
    Public Property Data() As AutoFormData
        Get
            Return Me.DataField
        End Get
        Set(ByVal value As AutoFormData)
            If (Object.ReferenceEquals(Me.DataField, value) <> True) Then
                Me.DataField = value
                Me.RaisePropertyChanged("Data")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This ID and the next two are plain strings with no cross-check against each other or against
    ''' FieldDetailsAndSchemas. Any combination, including all Nothing, is accepted.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=8)> _
    Public Property FieldSchemaID() As String
        Get
            Return Me.FieldSchemaIDField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.FieldSchemaIDField, value) <> True) Then
                Me.FieldSchemaIDField = value
                Me.RaisePropertyChanged("FieldSchemaID")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=9)> _
    Public Property FieldDetailsID() As String
        Get
            Return Me.FieldDetailsIDField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.FieldDetailsIDField, value) <> True) Then
                Me.FieldDetailsIDField = value
                Me.RaisePropertyChanged("FieldDetailsID")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=10)> _
    Public Property StyleID() As String
        Get
            Return Me.StyleIDField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.StyleIDField, value) <> True) Then
                Me.StyleIDField = value
                Me.RaisePropertyChanged("StyleID")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=11)> _
    Public Property EntityTypeID() As String
        Get
            Return Me.EntityTypeIDField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.EntityTypeIDField, value) <> True) Then
                Me.EntityTypeIDField = value
                Me.RaisePropertyChanged("EntityTypeID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A reference-type member: replacing the object raises the event, but changing properties
    ''' inside the same object does not.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=12)> _
    Public Property CustomTableInfo() As FormCustomTableInfo
        Get
            Return Me.CustomTableInfoField
        End Get
        Set(ByVal value As FormCustomTableInfo)
            If (Object.ReferenceEquals(Me.CustomTableInfoField, value) <> True) Then
                Me.CustomTableInfoField = value
                Me.RaisePropertyChanged("CustomTableInfo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pages follows the same replace-only notification rule as FieldDetailsAndSchemas. An empty
    ''' list is still written, while Nothing is omitted.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=13)> _
    Public Property Pages() As List(Of AutoFormPage)
        Get
            Return Me.PagesField
        End Get
        Set(ByVal value As List(Of AutoFormPage))
            If (Object.ReferenceEquals(Me.PagesField, value) <> True) Then
                Me.PagesField = value
                Me.RaisePropertyChanged("Pages")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The style sheet text is stored and serialized as given. No length or content check happens
    ''' in the setter.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=14)> _
    Public Property CustomStyleSheetContent() As String
        Get
            Return Me.CustomStyleSheetContentField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.CustomStyleSheetContentField, value) <> True) Then
                Me.CustomStyleSheetContentField = value
                Me.RaisePropertyChanged("CustomStyleSheetContent")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like the other object-valued members, a change is detected by reference identity. The same
    ''' instance assigned twice raises the event only once.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=15)> _
    Public Property ValidatorsOffset() As Offset
        Get
            Return Me.ValidatorsOffsetField
        End Get
        Set(ByVal value As Offset)
            If (Object.ReferenceEquals(Me.ValidatorsOffsetField, value) <> True) Then
                Me.ValidatorsOffsetField = value
                Me.RaisePropertyChanged("ValidatorsOffset")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=16)> _
    Public Property ReturnURLSettings() As ReturnURLSettings
        Get
            Return Me.ReturnURLSettingsField
        End Get
        Set(ByVal value As ReturnURLSettings)
            If (Object.ReferenceEquals(Me.ReturnURLSettingsField, value) <> True) Then
                Me.ReturnURLSettingsField = value
                Me.RaisePropertyChanged("ReturnURLSettings")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No Name is given, so the wire element is the property name exactly as spelled, with a
    ''' lowercase "i". Renaming the property would change the contract and break existing payloads.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=17)> _
    Public Property isPrivateAccess() As Boolean
        Get
            Return Me.isPrivateAccessField
        End Get
        Set(ByVal value As Boolean)
            ' For a Boolean, Equals compares values. Setting True when the field is already True
            ' raises no event.
            If (Me.isPrivateAccessField.Equals(value) <> True) Then
                Me.isPrivateAccessField = value
                Me.RaisePropertyChanged("isPrivateAccess")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A string reference member at Order 18. Nothing leaves it out of the output, and no format is
    ''' checked here.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=18)> _
    Public Property UseCredentialFrom() As String
        Get
            Return Me.UseCredentialFromField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.UseCredentialFromField, value) <> True) Then
                Me.UseCredentialFromField = value
                Me.RaisePropertyChanged("UseCredentialFrom")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=19)> _
    Public Property AttachmentDetails() As FormAttachmentDetails
        Get
            Return Me.AttachmentDetailsField
        End Get
        Set(ByVal value As FormAttachmentDetails)
            If (Object.ReferenceEquals(Me.AttachmentDetailsField, value) <> True) Then
                Me.AttachmentDetailsField = value
                Me.RaisePropertyChanged("AttachmentDetails")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Version string is serialized like any other optional string member. Nothing in this
    ''' class reads it or branches on its value.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=20)> _
    Public Property Version() As String
        Get
            Return Me.VersionField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.VersionField, value) <> True) Then
                Me.VersionField = value
                Me.RaisePropertyChanged("Version")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required at Order 21. The default False is always written, and a payload missing this
    ''' element fails to deserialize.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=21)> _
    Public Property AllowSingleValidationOnly() As Boolean
        Get
            Return Me.AllowSingleValidationOnlyField
        End Get
        Set(ByVal value As Boolean)
            If (Me.AllowSingleValidationOnlyField.Equals(value) <> True) Then
                Me.AllowSingleValidationOnlyField = value
                Me.RaisePropertyChanged("AllowSingleValidationOnly")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The property spelling DoubleOptinSettings differs from its type name DoubleOptInSettings.
    ''' The wire element follows the property spelling, so both must stay as they are for existing
    ''' data.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=22)> _
    Public Property DoubleOptinSettings() As DoubleOptInSettings
        Get
            Return Me.DoubleOptinSettingsField
        End Get
        Set(ByVal value As DoubleOptInSettings)
            If (Object.ReferenceEquals(Me.DoubleOptinSettingsField, value) <> True) Then
                Me.DoubleOptinSettingsField = value
                Me.RaisePropertyChanged("DoubleOptinSettings")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order 23, written after DoubleOptinSettings and before DisplayName. Nothing leaves the
    ''' element out.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=23)> _
    Public Property TicketNumberSettings() As TicketNumberSettings
        Get
            Return Me.TicketNumberSettingsField
        End Get
        Set(ByVal value As TicketNumberSettings)
            If (Object.ReferenceEquals(Me.TicketNumberSettingsField, value) <> True) Then
                Me.TicketNumberSettingsField = value
                Me.RaisePropertyChanged("TicketNumberSettings")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order 24 is the highest Order in AutoForm, so DisplayName is always the last element written
    ''' for a form.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=24)> _
    Public Property DisplayName() As String
        Get
            Return Me.DisplayNameField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.DisplayNameField, value) <> True) Then
                Me.DisplayNameField = value
                Me.RaisePropertyChanged("DisplayName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A single event serves every property. Listeners tell members apart by the PropertyName in
    ''' the event arguments.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Protected, so derived classes can raise the event for their own members. VB RaiseEvent does
    ''' nothing when no handler is attached, so setters need no null check. Handlers run
    ''' synchronously before the setter returns.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Describes one field of a form, under the contract name FieldDetailsAndSchema in the same
''' namespace. The attribute set and change-notification pattern match AutoForm.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
 System.Serializable(), _
 System.Runtime.Serialization.DataContractAttribute(Name:="FieldDetailsAndSchema", [Namespace]:="fenmelix")> _
Public Class FieldDetailsAndSchema
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Kept out of field-based serialization and used only by the data contract serializer, as in
    ''' AutoForm.
    ''' </summary>
    <System.NonSerialized()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private DisplayNameField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private RealNameField As String

    ''' <summary>
    ''' Not optional, and the data member is IsRequired. Every serialized field must state its type,
    ''' and an instance that was never set carries the type's default value.
    ''' </summary>
    Private FieldTypeField As TypeOfField

    ''' <summary>
    ''' An Integer defaulting to 0. Because it is required, 0 is written explicitly, and no range is
    ''' enforced on assignment.
    ''' </summary>
    Private FieldLengthField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private LabelField As String

    ''' <summary>
    ''' A required Boolean. A field that was never configured serializes as not mandatory (False).
    ''' </summary>
    Private MandatoryField As Boolean

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private DropdownItemsField As String

    ''' <summary>
    ''' Hidden and Disabled are separate Booleans. Setting one does not touch the other, so a field
    ''' can be both, either or neither.
    ''' </summary>
    Private HiddenField As Boolean

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private DefaultValueField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private YearSpanField As YearSpan

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TimeDetailsField As TimeDetails

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private EmailSecondLabelField As String

    Private DisplayAsRadioButtonsField As Boolean

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private HideCountryAndUseThisCountryCodeField As String

    Private DisabledField As Boolean

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private LayoutDataField As FieldLayoutData

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private AttachmentDetailsField As FieldAttachmentDetails

    ''' <summary>
    ''' A required Integer defaulting to 0, with no check on sign or size in its setter.
    ''' </summary>
    Private NumericLeftDigitField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private PhoneDetailsField As PhoneDetails

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private IndividualItemsDetailsField As InvididualItemsDetails

    ''' <summary>
    ''' Also a required Integer. Zero or negative values are stored and written unchanged.
    ''' </summary>
    Private MemoRowCountField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private SignatureDetailsField As SignatureDetails

    ''' <summary>
    ''' A required Boolean, written as False unless set.
    ''' </summary>
    Private DoNotSortDropdownItemsWhenDescriptionsField As Boolean

    ''' <summary>
    ''' Hidden from designers and not change-notified, matching the AutoForm member of the same
    ''' name.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(False)> _
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' Neither DisplayName nor RealName has an Order. The serializer writes such members first and
    ''' in alphabetical order, so DisplayName precedes RealName, and both precede FieldType.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)> _
    Public Property DisplayName() As String
        Get
            Return Me.DisplayNameField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.DisplayNameField, value) <> True) Then
                Me.DisplayNameField = value
                Me.RaisePropertyChanged("DisplayName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A separate string from DisplayName. Neither setter copies or derives one from the other, so
    ''' both must be assigned explicitly.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)> _
    Public Property RealName() As String
        Get
            Return Me.RealNameField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.RealNameField, value) <> True) Then
                Me.RealNameField = value
                Me.RaisePropertyChanged("RealName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No member in this class uses Order 1. Gaps are allowed because only the relative order
    ''' counts, so FieldType (2) simply follows the two unordered members.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=2)> _
    Public Property FieldType() As TypeOfField
        Get
            Return Me.FieldTypeField
        End Get
        Set(ByVal value As TypeOfField)
            ' A value comparison. Reassigning the same type value raises nothing.
            If (Me.FieldTypeField.Equals(value) <> True) Then
                Me.FieldTypeField = value
                Me.RaisePropertyChanged("FieldType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required at Order 3. For example, a field that was never given a length writes 0 here rather
    ''' than omitting the element.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=3)> _
    Public Property FieldLength() As Integer
        Get
            Return Me.FieldLengthField
        End Get
        Set(ByVal value As Integer)
            If (Me.FieldLengthField.Equals(value) <> True) Then
                Me.FieldLengthField = value
                Me.RaisePropertyChanged("FieldLength")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=4)> _
    Public Property Label() As String
        Get
            Return Me.LabelField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.LabelField, value) <> True) Then
                Me.LabelField = value
                Me.RaisePropertyChanged("Label")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=5)> _
    Public Property Mandatory() As Boolean
        Get
            Return Me.MandatoryField
        End Get
        Set(ByVal value As Boolean)
            If (Me.MandatoryField.Equals(value) <> True) Then
                Me.MandatoryField = value
                Me.RaisePropertyChanged("Mandatory")
            End If
        End Set
    End Property

    ''' <summary>
    ''' All dropdown entries are held in one string, not a list. Any splitting or parsing happens
    ''' outside this class.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=6)> _
    Public Property DropdownItems() As String
        Get
            Return Me.DropdownItemsField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.DropdownItemsField, value) <> True) Then
                Me.DropdownItemsField = value
                Me.RaisePropertyChanged("DropdownItems")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=7)> _
    Public Property Hidden() As Boolean
        Get
            Return Me.HiddenField
        End Get
        Set(ByVal value As Boolean)
            If (Me.HiddenField.Equals(value) <> True) Then
                Me.HiddenField = value
                Me.RaisePropertyChanged("Hidden")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a string whatever the FieldType, and omitted from the output when Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=8)> _
    Public Property DefaultValue() As String
        Get
            Return Me.DefaultValueField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.DefaultValueField, value) <> True) Then
                Me.DefaultValueField = value
                Me.RaisePropertyChanged("DefaultValue")
            End If
        End Set
    End Property

    ''' <summary>
    ''' YearSpan is a reference-type member. Replacing the object notifies, but editing StartYear or
    ''' EndYear on the same instance raises only YearSpan's own event, not this one.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=9)> _
    Public Property YearSpan() As YearSpan
        Get
            Return Me.YearSpanField
        End Get
        Set(ByVal value As YearSpan)
            If (Object.ReferenceEquals(Me.YearSpanField, value) <> True) Then
                Me.YearSpanField = value
                Me.RaisePropertyChanged("YearSpan")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=10)> _
    Public Property TimeDetails() As TimeDetails
        Get
            Return Me.TimeDetailsField
        End Get
        Set(ByVal value As TimeDetails)
            If (Object.ReferenceEquals(Me.TimeDetailsField, value) <> True) Then
                Me.TimeDetailsField = value
                Me.RaisePropertyChanged("TimeDetails")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=11)> _
    Public Property EmailSecondLabel() As String
        Get
            Return Me.EmailSecondLabelField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.EmailSecondLabelField, value) <> True) Then
                Me.EmailSecondLabelField = value
                Me.RaisePropertyChanged("EmailSecondLabel")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=12)> _
    Public Property DisplayAsRadioButtons() As Boolean
        Get
            Return Me.DisplayAsRadioButtonsField
        End Get
        Set(ByVal value As Boolean)
            If (Me.DisplayAsRadioButtonsField.Equals(value) <> True) Then
                Me.DisplayAsRadioButtonsField = value
                Me.RaisePropertyChanged("DisplayAsRadioButtons")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=13)> _
    Public Property HideCountryAndUseThisCountryCode() As String
        Get
            Return Me.HideCountryAndUseThisCountryCodeField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.HideCountryAndUseThisCountryCodeField, value) <> True) Then
                Me.HideCountryAndUseThisCountryCodeField = value
                Me.RaisePropertyChanged("HideCountryAndUseThisCountryCode")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=14)> _
    Public Property Disabled() As Boolean
        Get
            Return Me.DisabledField
        End Get
        Set(ByVal value As Boolean)
            If (Me.DisabledField.Equals(value) <> True) Then
                Me.DisabledField = value
                Me.RaisePropertyChanged("Disabled")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Layout data is its own object. As with YearSpan, inner edits notify through that object
    ''' only, and a Nothing value is omitted on write.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=15)> _
    Public Property LayoutData() As FieldLayoutData
        Get
            Return Me.LayoutDataField
        End Get
        Set(ByVal value As FieldLayoutData)
            If (Object.ReferenceEquals(Me.LayoutDataField, value) <> True) Then
                Me.LayoutDataField = value
                Me.RaisePropertyChanged("LayoutData")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=16)> _
    Public Property AttachmentDetails() As FieldAttachmentDetails
        Get
            Return Me.AttachmentDetailsField
        End Get
        Set(ByVal value As FieldAttachmentDetails)
            If (Object.ReferenceEquals(Me.AttachmentDetailsField, value) <> True) Then
                Me.AttachmentDetailsField = value
                Me.RaisePropertyChanged("AttachmentDetails")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required at Order 17. The default 0 is written, and any Integer value is accepted.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=17)> _
    Public Property NumericLeftDigit() As Integer
        Get
            Return Me.NumericLeftDigitField
        End Get
        Set(ByVal value As Integer)
            If (Me.NumericLeftDigitField.Equals(value) <> True) Then
                Me.NumericLeftDigitField = value
                Me.RaisePropertyChanged("NumericLeftDigit")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=18)> _
    Public Property PhoneDetails() As PhoneDetails
        Get
            Return Me.PhoneDetailsField
        End Get
        Set(ByVal value As PhoneDetails)
            If (Object.ReferenceEquals(Me.PhoneDetailsField, value) <> True) Then
                Me.PhoneDetailsField = value
                Me.RaisePropertyChanged("PhoneDetails")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The property name IndividualItemsDetails and its type name InvididualItemsDetails are
    ''' spelled differently. The wire element follows the property name.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=19)> _
    Public Property IndividualItemsDetails() As InvididualItemsDetails
        Get
            Return Me.IndividualItemsDetailsField
        End Get
        Set(ByVal value As InvididualItemsDetails)
            If (Object.ReferenceEquals(Me.IndividualItemsDetailsField, value) <> True) Then
                Me.IndividualItemsDetailsField = value
                Me.RaisePropertyChanged("IndividualItemsDetails")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required at Order 20. No minimum is applied, so a value of 0 is stored and serialized as 0.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=20)> _
    Public Property MemoRowCount() As Integer
        Get
            Return Me.MemoRowCountField
        End Get
        Set(ByVal value As Integer)
            If (Me.MemoRowCountField.Equals(value) <> True) Then
                Me.MemoRowCountField = value
                Me.RaisePropertyChanged("MemoRowCount")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=21)> _
    Public Property SignatureDetails() As SignatureDetails
        Get
            Return Me.SignatureDetailsField
        End Get
        Set(ByVal value As SignatureDetails)
            If (Object.ReferenceEquals(Me.SignatureDetailsField, value) <> True) Then
                Me.SignatureDetailsField = value
                Me.RaisePropertyChanged("SignatureDetails")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order 22 is the highest Order in this class, so this flag is written last for each field.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=22)> _
    Public Property DoNotSortDropdownItemsWhenDescriptions() As Boolean
        Get
            Return Me.DoNotSortDropdownItemsWhenDescriptionsField
        End Get
        Set(ByVal value As Boolean)
            If (Me.DoNotSortDropdownItemsWhenDescriptionsField.Equals(value) <> True) Then
                Me.DoNotSortDropdownItemsWhenDescriptionsField = value
                Me.RaisePropertyChanged("DoNotSortDropdownItemsWhenDescriptions")
            End If
        End Set
    End Property

    ''' <summary>
    ''' One event shared by every property of the field definition, carrying the property name as a
    ''' literal string.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Behaves as in AutoForm: synchronous, no effect without handlers, and overridable naming is
    ''' left to callers of this Protected helper.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' A pair of whole years attached to a field definition, with the same contract, extension-data and
''' change-notification pattern as the other classes.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
 System.Serializable(), _
 System.Runtime.Serialization.DataContractAttribute(Name:="YearSpan", [Namespace]:="fenmelix")> _
Public Class YearSpan
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    <System.NonSerialized()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' Both years are plain Integers that default to 0. An unset span therefore serializes as 0 to
    ''' 0.
    ''' </summary>
    Private StartYearField As Integer

    Private EndYearField As Integer

    <Global.System.ComponentModel.BrowsableAttribute(False)> _
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' StartYear has no Order and EndYear has Order 1, so StartYear is always written first. Both
    ''' are IsRequired, so a payload missing either fails to deserialize.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)> _
    Public Property StartYear() As Integer
        Get
            Return Me.StartYearField
        End Get
        Set(ByVal value As Integer)
            ' A value comparison: setting StartYear to 1990 twice raises the event once. Neither
            ' setter reads the other year, so the two can be assigned in either order.
            If (Me.StartYearField.Equals(value) <> True) Then
                Me.StartYearField = value
                Me.RaisePropertyChanged("StartYear")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=1)> _
    Public Property EndYear() As Integer
        Get
            Return Me.EndYearField
        End Get
        Set(ByVal value As Integer)
            ' Updates only EndYear. StartYear is left unchanged whatever value arrives here.
            If (Me.EndYearField.Equals(value) <> True) Then
                Me.EndYearField = value
                Me.RaisePropertyChanged("EndYear")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raises the event synchronously with the literal property name, as the two setters above pass
    ''' it.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
