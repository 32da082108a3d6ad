' Defines three data-contract classes, FormResultData, ValidationRecordInfo and FormUploadCount,
' for the data contract serializer under the contract namespace "fenmelix". Each class keeps its
' values in private backing fields. Each public property setter writes its field and raises
' PropertyChanged only when the new value differs from the stored one. Reference-typed members are
' compared by identity and integers by value. ExtensionData carries members the serializer did not
' recognise, so they can be written back out. FormResultData holds a single untyped Value, and its
' long KnownType list names the concrete types that Value may carry across the wire.
#Region "Imports directives"
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Act.UI.Letters
Imports Fenmelix.AutomaticWebForms
Imports Fenmelix.AutoForms

#End Region

Namespace AutoForms
#Region "FormResultData"
''' <summary>
''' Value is declared as Object, so the serializer can only resolve runtime types it has been told
''' about. Serializing a Value whose type is neither listed here nor otherwise known to the
''' serializer fails. Each List(Of T) is listed apart from T because a list is a separate contract
''' from its element type.
''' </summary>
<Serializable()>
<DebuggerStepThrough>
<CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
<DataContractAttribute(Name:="FormResultData", [Namespace]:="fenmelix")>
<KnownType(GetType(AutoForms.PaymentSettings))>
<KnownType(GetType(AutoForms.ModeEnum))>
<KnownType(GetType(AutoForms.StripeSettings))>
<KnownType(GetType(AutoForms.StripeProductDetails))>
<KnownType(GetType(List(Of AutoForms.StripeProduct)))>
<KnownType(GetType(AutoForms.StripeProduct))>
<KnownType(GetType(AutoForms.BeyondTrustSettings))>
<KnownType(GetType(List(Of AutoForms.BeyondTrustSettings)))>
<KnownType(GetType(List(Of AutoForms.ImportSession)))>
<KnownType(GetType(AutoForms.ImportSession))>
<KnownType(GetType(AutoForms.CustomerUser))>
<KnownType(GetType(AutoForms.AddonSubscription))>
<KnownType(GetType(List(Of AutoForms.AddonSubscription)))>
<KnownType(GetType(AutoForms.FormStyle))>
<KnownType(GetType(List(Of AutoForms.FormStyle)))>
<KnownType(GetType(AutoForms.FormStats))>
<KnownType(GetType(AutoForms.SoftUpdate))>
<KnownType(GetType(AutoForms.SoftType))>
<KnownType(GetType(AutoForms.UpdateType))>
<KnownType(GetType(List(Of AutoForms.SoftUpdate)))>
<KnownType(GetType(AutoForms.DoubleOptInSettings))>
<KnownType(GetType(AutoForms.DoubleOptInData))>
<KnownType(GetType(AutoForms.EmailToSubmitterData))>
<KnownType(GetType(AutoForms.SaveAndResumeDetails))>
<KnownType(GetType(AutoForms.TicketNumberSettings))>
<KnownType(GetType(AutoForms.TicketNumberData))>
<KnownType(GetType(AutoForms.FieldSchemaData))>
<KnownType(GetType(AutoForms.TypeOfField))>
<KnownType(GetType(AutoForms.EmailToSubmitterSettings))>
<KnownType(GetType(AutoForms.EmailNotification))>
<KnownType(GetType(AutoForms.ActivityTemplateScheme))>
<KnownType(GetType(List(Of AutoForms.ActivityTemplate)))>
<KnownType(GetType(AutoForms.ActivityTemplate))>
<KnownType(GetType(List(Of AutoForms.CustomerUser)))>
<KnownType(GetType(AutoForm))>
<KnownType(GetType(List(Of AutoForms.FieldDetailsAndSchema)))>
<KnownType(GetType(AutoForms.FieldDetailsAndSchema))>
<KnownType(GetType(AutoForms.YearSpan))>
<KnownType(GetType(AutoForms.TimeDetails))>
<KnownType(GetType(AutoForms.FieldLayoutData))>
<KnownType(GetType(AutoForms.FieldAttachmentDetails))>
<KnownType(GetType(AutoForms.PhoneDetails))>
<KnownType(GetType(AutoForms.InvididualItemsDetails))>
<KnownType(GetType(AutoForms.CheckboxDisplayDetails))>
<KnownType(GetType(AutoForms.DisplayTypeEnum))>
<KnownType(GetType(AutoForms.SignatureDetails))>
<KnownType(GetType(AutoForms.SketchDetails))>
<KnownType(GetType(AutoForms.AutoFormData))>
<KnownType(GetType(AutoForms.FormCustomTableInfo))>
<KnownType(GetType(List(Of AutoForms.AutoFormPage)))>
<KnownType(GetType(AutoForms.AutoFormPage))>
<KnownType(GetType(List(Of AutoForms.FieldValuePageNamePair)))>
<KnownType(GetType(AutoForms.FieldValuePageNamePair))>
<KnownType(GetType(AutoForms.Offset))>
<KnownType(GetType(AutoForms.ReturnURLSettings))>
<KnownType(GetType(List(Of AutoForms.ParameterNameValuePair)))>
<KnownType(GetType(AutoForms.ParameterNameValuePair))>
<KnownType(GetType(AutoForms.FormAttachmentDetails))>
<KnownType(GetType(List(Of AutoForms.FormAttachment)))>
<KnownType(GetType(AutoForms.FormAttachment))>
<KnownType(GetType(List(Of AutoForm)))>
<KnownType(GetType(ValidationSettings))>
<KnownType(GetType(ValidationSettingsData))>
<KnownType(GetType(List(Of ValidationData)))>
<KnownType(GetType(ValidationData))>
<KnownType(GetType(List(Of FormResultData)))>
<KnownType(GetType(ValidationRecordInfo))>
<KnownType(GetType(List(Of ValidationRecordInfo)))>
<KnownType(GetType(FormUploadCount))>
<KnownType(GetType(List(Of FormUploadCount)))>
<KnownType(GetType(List(Of AutoFormV2)))>
<KnownType(GetType(AutoFormV2))>
<KnownType(GetType(AutoFormDataV2))>
<KnownType(GetType(FormUploadCountV2))>
<KnownType(GetType(List(Of FormUploadCountV2)))>
<KnownType(GetType(List(Of RecordType)))>
<KnownType(GetType(RecordType))>
<KnownType(GetType(ArrayOfGuid))>
<KnownType(GetType(UploadedDetails))>
<KnownType(GetType(List(Of UploadedDetails)))>
<KnownType(GetType(GalleryItem))>
<KnownType(GetType(List(Of GalleryItem)))>
<KnownType(GetType(GdprDeclarationDetails))>
<KnownType(GetType(StatusEnum))>
<KnownType(GetType(TrackingData))>
<KnownType(GetType(FacebookPixelDetails))>
<KnownType(GetType(AddonSubscriptionStatus))>
<KnownType(GetType(SubscriptionStatusEnum))>
<KnownType(GetType(FormSeries))>
<KnownType(GetType(FormSeriesSettings))>
<KnownType(GetType(ParentChildRelation))>
<KnownType(GetType(List(Of AutoForms.FormSeries)))>
<KnownType(GetType(List(Of AutoForms.Credential)))>
<KnownType(GetType(AutoForms.Credential))>
<KnownType(GetType(AutoForms.FormResult))>
<KnownType(GetType(AutoForms.FieldSchema))>
<KnownType(GetType(List(Of AutoForms.FieldSchemaData)))>
<KnownType(GetType(AutoForms.FormResultRelationship))>
<KnownType(GetType(List(Of AutoForms.FileAttachment)))>
<KnownType(GetType(AutoForms.FileAttachment))>
<KnownType(GetType(AutoForms.DoubleOptInDetails))>
<KnownType(GetType(List(Of AutoForms.FormResult)))>
<KnownType(GetType(AutoForms.DownloadFile))>
<KnownType(GetType(AutoForms.ACTRecordInfo))>
<KnownType(GetType(AutoForms.FormImportSettings))>
<KnownType(GetType(AutoForms.FormImportSettingsData))>
<KnownType(GetType(AutoForms.DuplicateManagementAction))>
<KnownType(GetType(AutoForms.RecordManagerSettings))>
<KnownType(GetType(AutoForms.RecordManagerEnum))>
<KnownType(GetType(AutoForms.Turns))>
Public Class FormResultData
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' NonSerialized keeps this field out of formatter serialization, which the Serializable
    ''' attribute enables. The data contract serializer reads and fills it through the ExtensionData
    ''' property instead.
    ''' </summary>
    <NonSerialized()>
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' OptionalField lets formatter deserialization of a stream that lacks this field succeed,
    ''' leaving Value as Nothing.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ValueField As Object

    ''' <summary>
    ''' The serializer parks unrecognised incoming members here and emits them again on
    ''' reserialization. Hiding the property from designers keeps it from being edited by hand.
    ''' Unlike the data properties, its setter raises no change event.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(False)>
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' With EmitDefaultValue False, a Nothing Value is left out of the output entirely, and the
    ''' receiving side then reads it back as Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
    Public Property Value() As Object
        Get
            Return Me.ValueField
        End Get
        Set
            ' The check compares identity, not content. Assigning the integer 5 twice boxes two
            ' separate objects, so the second assignment still raises PropertyChanged. Assigning
            ' the very same instance again raises nothing.
            If (Object.ReferenceEquals(Me.ValueField, value) <> True) Then
                Me.ValueField = value
                Me.RaisePropertyChanged("Value")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Protected so derived classes can raise the event for their own members. With no subscribers
    ''' attached, RaiseEvent does nothing.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
#End Region

#Region "ValidationRecordInfo"
''' <summary>
''' Carries three optional string identifiers. Any of them may be missing from the serialized data,
''' and a missing one is read as Nothing.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
<DataContractAttribute(Name:="ValidationRecordInfo", [Namespace]:="fenmelix")>
Public Class ValidationRecordInfo
    Inherits Object
    Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' As in FormResultData, this field is excluded from formatter serialization and is filled only
    ''' through ExtensionData.
    ''' </summary>
    <NonSerialized()>
    Private extensionDataField As ExtensionDataObject

    <OptionalFieldAttribute()>
    Private RecordIDField As String

    <OptionalFieldAttribute()>
    Private ValidationIDField As String

    <OptionalFieldAttribute()>
    Private ShortIDField As String

    <BrowsableAttribute(False)>
    Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property

    <DataMemberAttribute(EmitDefaultValue:=False)>
    Public Property RecordID() As String
        Get
            Return Me.RecordIDField
        End Get
        Set
            ' Strings are compared by reference here. Setting "A1" built at runtime over a stored
            ' literal "A1" still raises PropertyChanged even though the text matches.
            If (Object.ReferenceEquals(Me.RecordIDField, value) <> True) Then
                Me.RecordIDField = value
                Me.RaisePropertyChanged("RecordID")
            End If
        End Set
    End Property

    <DataMemberAttribute(EmitDefaultValue:=False)>
    Public Property ValidationID() As String
        Get
            Return Me.ValidationIDField
        End Get
        Set
            If (Object.ReferenceEquals(Me.ValidationIDField, value) <> True) Then
                Me.ValidationIDField = value
                Me.RaisePropertyChanged("ValidationID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Members without an Order are written first in alphabetical order, followed by ordered
    ''' members. The wire order is therefore RecordID, ValidationID, ShortID.
    ''' </summary>
    <DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
    Public Property ShortID() As String
        Get
            Return Me.ShortIDField
        End Get
        Set
            If (Object.ReferenceEquals(Me.ShortIDField, value) <> True) Then
                Me.ShortIDField = value
                Me.RaisePropertyChanged("ShortID")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
#End Region

#Region "FormUploadCount"
''' <summary>
''' Groups counts for a single form together with the form itself. Only Form is optional; all four
''' integers must be present in the serialized data.
''' </summary>
<Serializable()>
<DebuggerStepThrough()>
<CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
<DataContractAttribute(Name:="FormUploadCount", [Namespace]:="fenmelix")>
Public Class FormUploadCount
    Inherits Object
    Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Excluded from formatter serialization, as in the other classes; ExtensionData fills it
    ''' instead.
    ''' </summary>
    <NonSerialized()>
    Private extensionDataField As ExtensionDataObject

    ''' <summary>
    ''' These integer fields have no OptionalField, so formatter deserialization expects all of
    ''' them. On a fresh instance they start at 0.
    ''' </summary>
    Private AllCountField As Integer

    Private ValidatedCountField As Integer

    Private NotValidatedAndOlderThanDaysCountField As Integer

    Private DaysField As Integer

    <OptionalFieldAttribute()>
    Private FormField As AutoForm

    <BrowsableAttribute(False)>
    Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' Because IsRequired is True, deserializing data that lacks AllCount throws instead of
    ''' defaulting to 0. Since EmitDefaultValue is not disabled, a 0 is still written out.
    ''' </summary>
    <DataMemberAttribute(IsRequired:=True)>
    Public Property AllCount() As Integer
        Get
            Return Me.AllCountField
        End Get
        Set
            ' Integer.Equals compares values, so setting 3 over a stored 3 raises nothing. Setting
            ' 4 over that 3 stores the value and raises one event.
            If (Me.AllCountField.Equals(value) <> True) Then
                Me.AllCountField = value
                Me.RaisePropertyChanged("AllCount")
            End If
        End Set
    End Property

    <DataMemberAttribute(IsRequired:=True)>
    Public Property ValidatedCount() As Integer
        Get
            Return Me.ValidatedCountField
        End Get
        Set
            If (Me.ValidatedCountField.Equals(value) <> True) Then
                Me.ValidatedCountField = value
                Me.RaisePropertyChanged("ValidatedCount")
            End If
        End Set
    End Property

    ''' <summary>
    ''' AllCount and ValidatedCount have no Order, so they come first alphabetically.
    ''' NotValidatedAndOlderThanDaysCount (2), Days (3) and Form (4) follow in that sequence.
    ''' </summary>
    <DataMemberAttribute(IsRequired:=True, Order:=2)>
    Public Property NotValidatedAndOlderThanDaysCount() As Integer
        Get
            Return Me.NotValidatedAndOlderThanDaysCountField
        End Get
        Set
            If (Me.NotValidatedAndOlderThanDaysCountField.Equals(value) <> True) Then
                Me.NotValidatedAndOlderThanDaysCountField = value
                Me.RaisePropertyChanged("NotValidatedAndOlderThanDaysCount")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Days and the three counts are plain stored values. Nothing in this class computes one from
    ''' another, rejects negatives, or keeps ValidatedCount within AllCount.
    ''' </summary>
    <DataMemberAttribute(IsRequired:=True, Order:=3)>
    Public Property Days() As Integer
        Get
            Return Me.DaysField
        End Get
        Set
            If (Me.DaysField.Equals(value) <> True) Then
                Me.DaysField = value
                Me.RaisePropertyChanged("Days")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A Nothing Form is omitted from the output. A present Form is serialized through the AutoForm
    ''' contract, so that type must be resolvable by the serializer.
    ''' </summary>
    <DataMemberAttribute(EmitDefaultValue:=False, Order:=4)>
    Public Property Form() As AutoForm
        Get
            Return Me.FormField
        End Get
        Set
            ' Same identity check as the other reference-typed setters. Assigning a different
            ' AutoForm instance with identical content still raises PropertyChanged.
            If (Object.ReferenceEquals(Me.FormField, value) <> True) Then
                Me.FormField = value
                Me.RaisePropertyChanged("Form")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setters raise this event synchronously on the calling thread, after the new value has been
    ''' stored.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
#End Region
End Namespace
