' Defines a serializable data contract for a form record. It holds identifiers, schema and style
' references, page and field lists, and nested settings objects for return URLs, attachments,
' double opt-in and ticket numbers. Each public property wraps one private backing field. Every
' setter compares the incoming value with the stored one, writes it only when it differs, and then
' calls RaisePropertyChanged so bound listeners see the new value. DataContractSerializer writes
' the members in their Order sequence, and ExtensionData keeps elements it cannot map so they
' survive a read-then-write round trip.
Imports System.CodeDom.Compiler
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.ComponentModel

Namespace AutoForms

    ''' <summary>
    ''' Wire contract is the name "AutoForm" in namespace "fenmelix", so renaming the class leaves
    ''' the data contract unchanged. Each member's element name is its property name, because no
    ''' DataMember sets Name, so renaming a property breaks existing payloads. The Serializable mark
    ''' also exposes the private fields to BinaryFormatter.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AutoForm", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class AutoForm
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Excluded from binary serialization, so unknown elements captured by
        ''' DataContractSerializer are carried only through the data-contract path and are lost
        ''' after a BinaryFormatter round trip.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets a formatter stream that lacks this field still deserialize, leaving
        ''' the field Nothing; the same holds for every field below that carries the mark.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private APIKeyField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DatabaseNameField As String

        ''' <summary>
        ''' CreateDate and EditDate are value types without OptionalField, so an unset instance
        ''' holds Date.MinValue rather than Nothing.
        ''' </summary>
        Private CreateDateField As Date

        Private EditDateField As Date

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FieldDetailsAndSchemasField As List(Of FieldDetailsAndSchema)

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataField As AutoFormData

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FieldSchemaIDField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FieldDetailsIDField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StyleIDField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EntityTypeIDField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomTableInfoField As FormCustomTableInfo

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PagesField As List(Of AutoFormPage)

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomStyleSheetContentField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidatorsOffsetField As Offset

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReturnURLSettingsField As ReturnURLSettings

        ''' <summary>
        ''' isPrivateAccess and AllowSingleValidationOnly are plain Booleans without OptionalField;
        ''' an unset value is False, and it is still written because their data members are
        ''' IsRequired.
        ''' </summary>
        Private isPrivateAccessField As Boolean

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UseCredentialFromField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AttachmentDetailsField As FormAttachmentDetails

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VersionField As String

        Private AllowSingleValidationOnlyField As Boolean

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DoubleOptinSettingsField As DoubleOptInSettings

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberSettingsField As TicketNumberSettings

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DisplayNameField As String

        ''' <summary>
        ''' DataContractSerializer fills this with any elements it reads but cannot map to a member
        ''' and writes them back out on serialization; unlike the other properties, setting it
        ''' raises no change event.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' No Order is set, so ID is written before every ordered member, giving the element
        ''' sequence ID, APIKey, Name, DatabaseName and so on. With EmitDefaultValue False, a
        ''' Nothing ID is left out entirely, so a reader cannot tell an unset ID from a missing
        ''' element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set(ByVal value As String)
                ' ReferenceEquals on strings means an equal string held in a different instance
                ' still counts as a change and raises the event; only the same instance, or
                ' Nothing replacing Nothing, is skipped.
                If Not (Object.ReferenceEquals(Me.IDField, value)) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If

            End Set
        End Property

        ''' <summary>
        ''' The key is emitted whenever it is not Nothing; an empty string is not a default value
        ''' and is written as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=1)>
        Public Property APIKey() As String
            Get
                Return Me.APIKeyField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.APIKeyField, value)) Then
                    Me.APIKeyField = value
                    Me.RaisePropertyChanged("APIKey")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=2)>
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.NameField, value)) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=3)>
        Public Property DatabaseName() As String
            Get
                Return Me.DatabaseNameField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.DatabaseNameField, value)) Then
                    Me.DatabaseNameField = value
                    Me.RaisePropertyChanged("DatabaseName")
                End If

            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes the serializer write this element even at Date.MinValue, and makes
        ''' reading fail with a SerializationException when the element is absent from the payload.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, order:=4)>
        Public Property CreateDate() As Date
            Get
                Return Me.CreateDateField
            End Get
            Set(ByVal value As Date)
                ' DateTime.Equals compares ticks only, so the same moment assigned with a
                ' different Kind is treated as unchanged and the stored Kind is kept.
                If Not (Me.CreateDateField.Equals(value)) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, order:=5)>
        Public Property EditDate() As Date
            Get
                Return Me.EditDateField
            End Get
            Set(ByVal value As Date)
                If Not (Me.EditDateField.Equals(value)) Then
                    Me.EditDateField = value
                    Me.RaisePropertyChanged("EditDate")
                End If

            End Set
        End Property

        ''' <summary>
        ''' The setter tracks only which list instance is held, so adding or removing items through
        ''' the getter changes the payload but raises no PropertyChanged.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=6)>
        Public Property FieldDetailsAndSchemas() As List(Of FieldDetailsAndSchema)
            Get
                Return Me.FieldDetailsAndSchemasField
            End Get
            Set(ByVal value As List(Of FieldDetailsAndSchema))
                If Not (Object.ReferenceEquals(Me.FieldDetailsAndSchemasField, value)) Then
                    Me.FieldDetailsAndSchemasField = value
                    Me.RaisePropertyChanged("FieldDetailsAndSchemas")
                End If

            End Set
        End Property


        ''' <summary>
        ''' Data is written as a nested element at order 7, and a Nothing value drops the whole
        ''' element rather than writing an empty one.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=7)>
        Public Property Data() As AutoFormData
            Get
                Return Me.DataField
            End Get
            Set(ByVal value As AutoFormData)
                If Not (Object.ReferenceEquals(Me.DataField, value)) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If

            End Set
        End Property

        ''' <summary>
        ''' FieldSchemaID, FieldDetailsID, StyleID and EntityTypeID are plain string references
        ''' written at orders 8 to 11, and each is omitted when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=8)>
        Public Property FieldSchemaID() As String
            Get
                Return Me.FieldSchemaIDField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.FieldSchemaIDField, value)) Then
                    Me.FieldSchemaIDField = value
                    Me.RaisePropertyChanged("FieldSchemaID")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=9)>
        Public Property FieldDetailsID() As String
            Get
                Return Me.FieldDetailsIDField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.FieldDetailsIDField, value)) Then
                    Me.FieldDetailsIDField = value
                    Me.RaisePropertyChanged("FieldDetailsID")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=10)>
        Public Property StyleID() As String
            Get
                Return Me.StyleIDField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.StyleIDField, value)) Then
                    Me.StyleIDField = value
                    Me.RaisePropertyChanged("StyleID")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=11)>
        Public Property EntityTypeID() As String
            Get
                Return Me.EntityTypeIDField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.EntityTypeIDField, value)) Then
                    Me.EntityTypeIDField = value
                    Me.RaisePropertyChanged("EntityTypeID")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=12)>
        Public Property CustomTableInfo() As FormCustomTableInfo
            Get
                Return Me.CustomTableInfoField
            End Get
            Set(ByVal value As FormCustomTableInfo)
                If Not (Object.ReferenceEquals(Me.CustomTableInfoField, value)) Then
                    Me.CustomTableInfoField = value
                    Me.RaisePropertyChanged("CustomTableInfo")
                End If

            End Set
        End Property

        ''' <summary>
        ''' Pages are written in list order, and a list that is empty rather than Nothing is still
        ''' emitted as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=13)>
        Public Property Pages() As List(Of AutoFormPage)
            Get
                Return Me.PagesField
            End Get
            Set(ByVal value As List(Of AutoFormPage))
                If Not (Object.ReferenceEquals(Me.PagesField, value)) Then
                    Me.PagesField = value
                    Me.RaisePropertyChanged("Pages")
                End If

            End Set
        End Property

        ''' <summary>
        ''' The style sheet text travels as one string element, so its size adds directly to every
        ''' serialized payload that carries it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=14)>
        Public Property CustomStyleSheetContent() As String
            Get
                Return Me.CustomStyleSheetContentField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.CustomStyleSheetContentField, value)) Then
                    Me.CustomStyleSheetContentField = value
                    Me.RaisePropertyChanged("CustomStyleSheetContent")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=15)>
        Public Property ValidatorsOffset() As Offset
            Get
                Return Me.ValidatorsOffsetField
            End Get
            Set(ByVal value As Offset)
                If Not (Object.ReferenceEquals(Me.ValidatorsOffsetField, value)) Then
                    Me.ValidatorsOffsetField = value
                    Me.RaisePropertyChanged("ValidatorsOffset")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=16)>
        Public Property ReturnURLSettings() As ReturnURLSettings
            Get
                Return Me.ReturnURLSettingsField
            End Get
            Set(ByVal value As ReturnURLSettings)
                If Not (Object.ReferenceEquals(Me.ReturnURLSettingsField, value)) Then
                    Me.ReturnURLSettingsField = value
                    Me.RaisePropertyChanged("ReturnURLSettings")
                End If

            End Set
        End Property

        ''' <summary>
        ''' Order 17 places this required Boolean between ReturnURLSettings and UseCredentialFrom.
        ''' Because DataContractSerializer reads elements in this order, a payload that lists it
        ''' elsewhere leaves it unbound, and the required check then fails.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, order:=17)>
        Public Property isPrivateAccess() As Boolean
            Get
                Return Me.isPrivateAccessField
            End Get
            Set(ByVal value As Boolean)
                ' Boolean Equals compares by value, so only an actual flip between True and False
                ' raises the event.
                If Not (Me.isPrivateAccessField.Equals(value)) Then
                    Me.isPrivateAccessField = value
                    Me.RaisePropertyChanged("isPrivateAccess")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=18)>
        Public Property UseCredentialFrom() As String
            Get
                Return Me.UseCredentialFromField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.UseCredentialFromField, value)) Then
                    Me.UseCredentialFromField = value
                    Me.RaisePropertyChanged("UseCredentialFrom")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=19)>
        Public Property AttachmentDetails() As FormAttachmentDetails
            Get
                Return Me.AttachmentDetailsField
            End Get
            Set(ByVal value As FormAttachmentDetails)
                If Not (Object.ReferenceEquals(Me.AttachmentDetailsField, value)) Then
                    Me.AttachmentDetailsField = value
                    Me.RaisePropertyChanged("AttachmentDetails")
                End If

            End Set
        End Property

        ''' <summary>
        ''' Version is an ordinary string member with no effect on how the contract itself is
        ''' versioned, and it is omitted when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=20)>
        Public Property Version() As String
            Get
                Return Me.VersionField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.VersionField, value)) Then
                    Me.VersionField = value
                    Me.RaisePropertyChanged("Version")
                End If

            End Set
        End Property

        ''' <summary>
        ''' Also required, so a payload missing AllowSingleValidationOnly is rejected rather than
        ''' defaulting to False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, order:=21)>
        Public Property AllowSingleValidationOnly() As Boolean
            Get
                Return Me.AllowSingleValidationOnlyField
            End Get
            Set(ByVal value As Boolean)
                If Not (Me.AllowSingleValidationOnlyField.Equals(value)) Then
                    Me.AllowSingleValidationOnlyField = value
                    Me.RaisePropertyChanged("AllowSingleValidationOnly")
                End If

            End Set
        End Property

        ''' <summary>
        ''' The property is spelled DoubleOptinSettings while its type is DoubleOptInSettings, and
        ''' the element name on the wire follows the property spelling.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=22)>
        Public Property DoubleOptinSettings() As DoubleOptInSettings
            Get
                Return Me.DoubleOptinSettingsField
            End Get
            Set(ByVal value As DoubleOptInSettings)
                If Not (Object.ReferenceEquals(Me.DoubleOptinSettingsField, value)) Then
                    Me.DoubleOptinSettingsField = value
                    Me.RaisePropertyChanged("DoubleOptinSettings")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=23)>
        Public Property TicketNumberSettings() As TicketNumberSettings
            Get
                Return Me.TicketNumberSettingsField
            End Get
            Set(ByVal value As TicketNumberSettings)
                If Not (Object.ReferenceEquals(Me.TicketNumberSettingsField, value)) Then
                    Me.TicketNumberSettingsField = value
                    Me.RaisePropertyChanged("TicketNumberSettings")
                End If

            End Set
        End Property

        ''' <summary>
        ''' Order 24 is the highest, so DisplayName is the last element written, after
        ''' TicketNumberSettings.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, order:=24)>
        Public Property DisplayName() As String
            Get
                Return Me.DisplayNameField
            End Get
            Set(ByVal value As String)
                If Not (Object.ReferenceEquals(Me.DisplayNameField, value)) Then
                    Me.DisplayNameField = value
                    Me.RaisePropertyChanged("DisplayName")
                End If

            End Set
        End Property


        ''' <summary>
        ''' Handlers run synchronously inside the property setter, after the backing field already
        ''' holds the new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so a derived class can announce its own properties; the name passed must match
        ''' a property name for bindings to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setters can call this on an
            ' instance nobody observes; the sender is this instance.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
