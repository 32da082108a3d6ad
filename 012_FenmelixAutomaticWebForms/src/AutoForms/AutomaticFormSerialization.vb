' Defines five data-contract classes that carry form settings and field descriptions between this
' program and a remote service: redirect behaviour, attachment limits, double opt-in and
' ticket-number settings, and per-field schema. Each class follows the same pattern. Private
' backing fields sit behind properties marked with DataMember, and each setter raises
' PropertyChanged only when the stored value actually changes. Each class also implements
' IExtensibleDataObject, so elements the service sends that have no matching member are kept in
' ExtensionData and written back out when the object is serialized again. Wire order, required
' elements and omitted defaults all come from the DataMember attributes, so changing one changes
' the XML the service receives.
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace AutoForms

    ''' <summary>
    ''' Redirect settings exchanged with the service under the contract name "ReturnURLSettings" in
    ''' namespace "fenmelix". Both names must match the service's contract, or the two sides stop
    ''' exchanging these members. On the wire, AutoRedirect and RedirectInterval come first,
    ''' alphabetically, because they have no Order. Parameters follows with Order 2.
    ''' </summary>
    <System.Serializable(), _
        System.Diagnostics.DebuggerStepThrough(), _
        System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
        DataContract(Name:="ReturnURLSettings", [Namespace]:="fenmelix")> _
    Public Class ReturnURLSettings
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Marked NonSerialized, so the binary formatters used through the Serializable attribute
        ''' skip this field. Unmapped service elements therefore survive only DataContractSerializer
        ''' round trips, not binary ones.
        ''' </summary>
        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' Backs a required member. Because EmitDefaultValue is left at its default of True, False
        ''' is still written to the wire.
        ''' </summary>
        Private AutoRedirectField As Boolean

        Private RedirectIntervalField As Integer

        ''' <summary>
        ''' OptionalField lets a binary stream that lacks this field still deserialize, which leaves
        ''' the list as Nothing.
        ''' </summary>
        <OptionalField()> _
        Private ParametersField As List(Of ParameterNameValuePair)

        ''' <summary>
        ''' Filled by the DataContractSerializer with any elements it reads but cannot map to a
        ''' member, and emitted again on serialization. A settings object that is read, edited and
        ''' sent back therefore keeps members this class does not know. Unlike the other properties,
        ''' setting it raises no PropertyChanged.
        ''' </summary>
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes deserialization throw a SerializationException when the element is
        ''' absent from the incoming XML. The service must always send AutoRedirect and
        ''' RedirectInterval.
        ''' </summary>
        <DataMember(IsRequired:=True)> _
        Public Property AutoRedirect() As Boolean
            Get
                Return Me.AutoRedirectField
            End Get
            Set(value As Boolean)
                ' Value-type comparison: assigning True to a property already holding True raises
                ' nothing, so listeners see only real transitions.
                If Not Me.AutoRedirectField.Equals(value) Then
                    Me.AutoRedirectField = value
                    Me.RaisePropertyChanged("AutoRedirect")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required like AutoRedirect, so a value of 0 is written out rather than dropped.
        ''' </summary>
        <DataMember(IsRequired:=True)> _
        Public Property RedirectInterval() As Integer
            Get
                Return Me.RedirectIntervalField
            End Get
            Set(value As Integer)
                If Not Me.RedirectIntervalField.Equals(value) Then
                    Me.RedirectIntervalField = value
                    Me.RaisePropertyChanged("RedirectInterval")
                End If
            End Set
        End Property

        ''' <summary>
        ''' With EmitDefaultValue False, a Nothing list is left out of the XML entirely, while an
        ''' empty list is still written as an empty element. The receiver can therefore tell "not
        ''' set" from "no parameters".
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)> _
        Public Property Parameters() As List(Of ParameterNameValuePair)
            Get
                Return Me.ParametersField
            End Get
            Set(value As List(Of ParameterNameValuePair))
                ' The check compares references, not contents. Assigning a new list raises
                ' PropertyChanged even if it holds the same pairs. Adding or removing items on the
                ' current list raises nothing, so callers that need notification must assign a new
                ' list.
                If Not Object.ReferenceEquals(Me.ParametersField, value) Then
                    Me.ParametersField = value
                    Me.RaisePropertyChanged("Parameters")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Raised by the property setters with the property's own name. ExtensionData never raises
        ''' it.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' RaiseEvent does nothing when there are no subscribers. Otherwise handlers run
        ''' synchronously on the caller's thread before the setter returns. It is Protected so
        ''' derived classes can report changes to members they add.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Attachment limits and texts exchanged as "FormAttachmentDetails". Members without Order come
    ''' first in ordinal alphabetical order: FormAttachments, Instructions, MaxAllowedFileCount,
    ''' MaxAllowedFileSize. AllowedExtensions (4), ButtonText (5) and Description (6) follow.
    ''' Renaming a member or changing an Order moves its element and can break the exchange with the
    ''' service.
    ''' </summary>
    <System.Serializable(), _
        System.Diagnostics.DebuggerStepThrough(), _
        System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
        DataContract(Name:="FormAttachmentDetails", [Namespace]:="fenmelix")> _
    Public Class FormAttachmentDetails
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        <OptionalField()> _
        Private FormAttachmentsField As List(Of FormAttachment)

        <OptionalField()> _
        Private InstructionsField As String

        ''' <summary>
        ''' Backs a required member, so 0 is still sent. The code does not enforce any range on it
        ''' or on MaxAllowedFileSize.
        ''' </summary>
        Private MaxAllowedFileCountField As Integer

        Private MaxAllowedFileSizeField As Integer

        <OptionalField()> _
        Private AllowedExtensionsField As String

        <OptionalField()> _
        Private ButtonTextField As String

        <OptionalField()> _
        Private DescriptionField As String

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Omitted from the XML when Nothing. On receipt, a missing element leaves the list as
        ''' Nothing rather than empty, so readers must handle Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property FormAttachments() As List(Of FormAttachment)
            Get
                Return Me.FormAttachmentsField
            End Get
            Set(value As List(Of FormAttachment))
                If Not Object.ReferenceEquals(Me.FormAttachmentsField, value) Then
                    Me.FormAttachmentsField = value
                    Me.RaisePropertyChanged("FormAttachments")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property Instructions() As String
            Get
                Return Me.InstructionsField
            End Get
            Set(value As String)
                ' Strings are compared by reference here. Assigning an equal string that is a
                ' separate instance, for example one built at runtime with the same text, still
                ' counts as a change and raises the event.
                If Not Object.ReferenceEquals(Me.InstructionsField, value) Then
                    Me.InstructionsField = value
                    Me.RaisePropertyChanged("Instructions")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required on the wire: a message lacking this element fails to deserialize, instead of
        ''' defaulting to 0.
        ''' </summary>
        <DataMember(IsRequired:=True)> _
        Public Property MaxAllowedFileCount() As Integer
            Get
                Return Me.MaxAllowedFileCountField
            End Get
            Set(value As Integer)
                If Not Me.MaxAllowedFileCountField.Equals(value) Then
                    Me.MaxAllowedFileCountField = value
                    Me.RaisePropertyChanged("MaxAllowedFileCount")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True)> _
        Public Property MaxAllowedFileSize() As Integer
            Get
                Return Me.MaxAllowedFileSizeField
            End Get
            Set(value As Integer)
                If Not Me.MaxAllowedFileSizeField.Equals(value) Then
                    Me.MaxAllowedFileSizeField = value
                    Me.RaisePropertyChanged("MaxAllowedFileSize")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Orders start at 4 with no members at 1 to 3. Order values only rank members against each
        ''' other, so the gaps carry no meaning.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=4)> _
        Public Property AllowedExtensions() As String
            Get
                Return Me.AllowedExtensionsField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.AllowedExtensionsField, value) Then
                    Me.AllowedExtensionsField = value
                    Me.RaisePropertyChanged("AllowedExtensions")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=5)> _
        Public Property ButtonText() As String
            Get
                Return Me.ButtonTextField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.ButtonTextField, value) Then
                    Me.ButtonTextField = value
                    Me.RaisePropertyChanged("ButtonText")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=6)> _
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.DescriptionField, value) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Double opt-in settings exchanged as "DoubleOptInSettings". FormID has no Order and is
    ''' written first, then Data at Order 1. Both members are optional and left out when Nothing, so
    ''' an empty object serializes to an element with no children.
    ''' </summary>
    <System.Serializable(), _
        System.Diagnostics.DebuggerStepThrough(), _
        System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
        DataContract(Name:="DoubleOptInSettings", [Namespace]:="fenmelix")> _
    Public Class DoubleOptInSettings
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        <OptionalField()> _
        Private FormIDField As String

        <OptionalField()> _
        Private DataField As DoubleOptInData

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' No Order, so it precedes Data on the wire. The TicketNumberSettings FormID, by contrast,
        ''' carries Order 2 and comes last.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property FormID() As String
            Get
                Return Me.FormIDField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.FormIDField, value) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The nested object is compared by reference, so changing properties inside the current
        ''' Data instance raises no event on this class.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)> _
        Public Property Data() As DoubleOptInData
            Get
                Return Me.DataField
            End Get
            Set(value As DoubleOptInData)
                If Not Object.ReferenceEquals(Me.DataField, value) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Ticket-number settings exchanged as "TicketNumberSettings". On the wire, NextNumber (no
    ''' Order) comes first, then Data (Order 1), then FormID (Order 2). All three are optional and
    ''' omitted when Nothing.
    ''' </summary>
    <System.Serializable(), _
        System.Diagnostics.DebuggerStepThrough(), _
        System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
        DataContract(Name:="TicketNumberSettings", [Namespace]:="fenmelix")> _
    Public Class TicketNumberSettings
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' Held and sent as a String, so this class does no numeric parsing or incrementing of it.
        ''' </summary>
        <OptionalField()> _
        Private NextNumberField As String

        <OptionalField()> _
        Private DataField As TicketNumberData

        <OptionalField()> _
        Private FormIDField As String

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property NextNumber() As String
            Get
                Return Me.NextNumberField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.NextNumberField, value) Then
                    Me.NextNumberField = value
                    Me.RaisePropertyChanged("NextNumber")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=1)> _
        Public Property Data() As TicketNumberData
            Get
                Return Me.DataField
            End Get
            Set(value As TicketNumberData)
                If Not Object.ReferenceEquals(Me.DataField, value) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 2 places FormID after Data. Dropping the Order would move it ahead of Data, since
        ''' unordered members are written first.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)> _
        Public Property FormID() As String
            Get
                Return Me.FormIDField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.FormIDField, value) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Describes one form field as "FieldDetailsAndSchema". DisplayName and RealName have no Order
    ''' and come first, alphabetically. The rest follow by Order from 2 to 14. The value-typed
    ''' members (FieldType, FieldLength, Mandatory, Hidden, DisplayAsRadioButtons, Disabled) are
    ''' required and always written. The String and object members are optional and omitted when
    ''' Nothing.
    ''' </summary>
    <System.Serializable(), _
        System.Diagnostics.DebuggerStepThrough(), _
        System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
        DataContract(Name:="FieldDetailsAndSchema", [Namespace]:="fenmelix")> _
    Public Class FieldDetailsAndSchema
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        <OptionalField()> _
        Private DisplayNameField As String

        <OptionalField()> _
        Private RealNameField As String

        ''' <summary>
        ''' Enum-typed backing field; until set or deserialized it holds the enum's zero value.
        ''' </summary>
        Private FieldTypeField As TypeOfField

        Private FieldLengthField As Integer

        <OptionalField()> _
        Private LabelField As String

        Private MandatoryField As Boolean

        <OptionalField()> _
        Private DropdownItemsField As String

        Private HiddenField As Boolean

        <OptionalField()> _
        Private DefaultValueField As String

        <OptionalField()> _
        Private YearSpanField As YearSpan

        <OptionalField()> _
        Private TimeDetailsField As TimeDetails

        <OptionalField()> _
        Private EmailSecondLabelField As String

        Private DisplayAsRadioButtonsField As Boolean

        <OptionalField()> _
        Private HideCountryAndUseThisCountryCodeField As String

        Private DisabledField As Boolean

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Optional and written only when not Nothing. A received field without a DisplayName
        ''' leaves this as Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property DisplayName() As String
            Get
                Return Me.DisplayNameField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.DisplayNameField, value) Then
                    Me.DisplayNameField = value
                    Me.RaisePropertyChanged("DisplayName")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property RealName() As String
            Get
                Return Me.RealNameField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.RealNameField, value) Then
                    Me.RealNameField = value
                    Me.RaisePropertyChanged("RealName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required with Order 2, so the service must send FieldType right after the unordered
        ''' names. A missing element makes deserialization throw rather than fall back to the enum's
        ''' zero value.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=2)> _
        Public Property FieldType() As TypeOfField
            Get
                Return Me.FieldTypeField
            End Get
            Set(value As TypeOfField)
                If Not Me.FieldTypeField.Equals(value) Then
                    Me.FieldTypeField = value
                    Me.RaisePropertyChanged("FieldType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required Integer, so 0 is sent explicitly. The code does not check the value against the
        ''' field type.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=3)> _
        Public Property FieldLength() As Integer
            Get
                Return Me.FieldLengthField
            End Get
            Set(value As Integer)
                If Not Me.FieldLengthField.Equals(value) Then
                    Me.FieldLengthField = value
                    Me.RaisePropertyChanged("FieldLength")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=4)> _
        Public Property Label() As String
            Get
                Return Me.LabelField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.LabelField, value) Then
                    Me.LabelField = value
                    Me.RaisePropertyChanged("Label")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required flag. False is written and must be present on receipt.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=5)> _
        Public Property Mandatory() As Boolean
            Get
                Return Me.MandatoryField
            End Get
            Set(value As Boolean)
                If Not Me.MandatoryField.Equals(value) Then
                    Me.MandatoryField = value
                    Me.RaisePropertyChanged("Mandatory")
                End If
            End Set
        End Property

        ''' <summary>
        ''' DropdownItems is one String, not a list. Any splitting into items is left to the code
        ''' that reads it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=6)> _
        Public Property DropdownItems() As String
            Get
                Return Me.DropdownItemsField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.DropdownItemsField, value) Then
                    Me.DropdownItemsField = value
                    Me.RaisePropertyChanged("DropdownItems")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=7)> _
        Public Property Hidden() As Boolean
            Get
                Return Me.HiddenField
            End Get
            Set(value As Boolean)
                If Not Me.HiddenField.Equals(value) Then
                    Me.HiddenField = value
                    Me.RaisePropertyChanged("Hidden")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=8)> _
        Public Property DefaultValue() As String
            Get
                Return Me.DefaultValueField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.DefaultValueField, value) Then
                    Me.DefaultValueField = value
                    Me.RaisePropertyChanged("DefaultValue")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The property shares its name with its type, so inside this class an unqualified YearSpan
        ''' refers to the property. The setter compares references, so edits made inside the current
        ''' instance raise no event.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=9)> _
        Public Property YearSpan() As YearSpan
            Get
                Return Me.YearSpanField
            End Get
            Set(value As YearSpan)
                If Not Object.ReferenceEquals(Me.YearSpanField, value) Then
                    Me.YearSpanField = value
                    Me.RaisePropertyChanged("YearSpan")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same reference check as YearSpan: only assigning a different TimeDetails object raises
        ''' PropertyChanged.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=10)> _
        Public Property TimeDetails() As TimeDetails
            Get
                Return Me.TimeDetailsField
            End Get
            Set(value As TimeDetails)
                If Not Object.ReferenceEquals(Me.TimeDetailsField, value) Then
                    Me.TimeDetailsField = value
                    Me.RaisePropertyChanged("TimeDetails")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=11)> _
        Public Property EmailSecondLabel() As String
            Get
                Return Me.EmailSecondLabelField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.EmailSecondLabelField, value) Then
                    Me.EmailSecondLabelField = value
                    Me.RaisePropertyChanged("EmailSecondLabel")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required Boolean at Order 12, written even when False.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=12)> _
        Public Property DisplayAsRadioButtons() As Boolean
            Get
                Return Me.DisplayAsRadioButtonsField
            End Get
            Set(value As Boolean)
                If Not Me.DisplayAsRadioButtonsField.Equals(value) Then
                    Me.DisplayAsRadioButtonsField = value
                    Me.RaisePropertyChanged("DisplayAsRadioButtons")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=13)> _
        Public Property HideCountryAndUseThisCountryCode() As String
            Get
                Return Me.HideCountryAndUseThisCountryCodeField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.HideCountryAndUseThisCountryCodeField, value) Then
                    Me.HideCountryAndUseThisCountryCodeField = value
                    Me.RaisePropertyChanged("HideCountryAndUseThisCountryCode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Last member on the wire, at Order 14. Adding a member after it needs a higher Order, or
        ''' it will sort among the existing ones.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=14)> _
        Public Property Disabled() As Boolean
            Get
                Return Me.DisabledField
            End Get
            Set(value As Boolean)
                If Not Me.DisabledField.Equals(value) Then
                    Me.DisabledField = value
                    Me.RaisePropertyChanged("Disabled")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Shared by all setters in this class. Each passes its literal property name, so renaming
        ''' a property also means updating that string, or listeners will see the old name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
