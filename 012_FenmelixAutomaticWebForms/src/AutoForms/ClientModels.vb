' Defines data contracts in the fenmelix XML namespace that DataContractSerializer reads and
' writes for form results, validation records, upload counts, Guid lists and gallery items. Every
' class except ArrayOfGuid keeps elements it could not map in ExtensionData, so extra members from
' the other side survive a read-then-write round trip. Each property setter stores a new value and
' raises PropertyChanged only when that value differs from the stored one, so bound views refresh
' only on real changes. FormResultData carries an untyped Value, and its KnownType list lets the
' serializer resolve that value's concrete type. Serializable, OptionalField and NonSerialized
' govern binary serialization of the same objects separately from the XML contract.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace AutoForms
''' <summary>
''' The KnownType list names the types the serializer may meet inside the Object-typed Value. An
''' incoming element whose declared type maps to a contract that is neither listed nor primitive
''' fails deserialization, so any new payload type for Value must be added here. The List entries
''' let whole collections travel as a single Value.
''' </summary>
<Serializable(), _
 DebuggerStepThrough(), _
 GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 DataContract(Name:="FormResultData", [Namespace]:="fenmelix"), _
 KnownType(GetType(EmailNotification)), _
 KnownType(GetType(ActivityTemplateScheme)), _
 KnownType(GetType(List(Of ActivityTemplate))), _
 KnownType(GetType(ActivityTemplate)), _
 KnownType(GetType(List(Of CustomerUser))), _
 KnownType(GetType(CustomerUser)), _
 KnownType(GetType(List(Of AutoForm))), _
 KnownType(GetType(AutoForm)), _
 KnownType(GetType(List(Of FieldDetailsAndSchema))), _
 KnownType(GetType(FieldDetailsAndSchema)), _
 KnownType(GetType(TypeOfField)), _
 KnownType(GetType(YearSpan)), _
 KnownType(GetType(TimeDetails)), _
 KnownType(GetType(AutoFormData)), _
 KnownType(GetType(FormCustomTableInfo)), _
 KnownType(GetType(List(Of AutoFormPage))), _
 KnownType(GetType(AutoFormPage)), _
 KnownType(GetType(List(Of FieldValuePageNamePair))), _
 KnownType(GetType(FieldValuePageNamePair)), _
 KnownType(GetType(Offset)), _
 KnownType(GetType(ReturnURLSettings)), _
 KnownType(GetType(List(Of ParameterNameValuePair))), _
 KnownType(GetType(ParameterNameValuePair)), _
 KnownType(GetType(FormAttachmentDetails)), _
 KnownType(GetType(List(Of FormAttachment))), _
 KnownType(GetType(FormAttachment)), _
 KnownType(GetType(DoubleOptInSettings)), _
 KnownType(GetType(DoubleOptInData)), _
 KnownType(GetType(EmailToSubmitterData)), _
 KnownType(GetType(TicketNumberSettings)), _
 KnownType(GetType(TicketNumberData)), _
 KnownType(GetType(FieldSchemaData)), _
 KnownType(GetType(ValidationSettings)), _
 KnownType(GetType(ValidationSettingsData)), _
 KnownType(GetType(List(Of ValidationData))), _
 KnownType(GetType(ValidationData)), _
 KnownType(GetType(List(Of FormResultData))), _
 KnownType(GetType(ValidationRecordInfo)), _
 KnownType(GetType(List(Of ValidationRecordInfo))), _
 KnownType(GetType(FormUploadCount)), _
 KnownType(GetType(List(Of FormUploadCount))), _
 KnownType(GetType(List(Of RecordType))), _
 KnownType(GetType(RecordType)), _
 KnownType(GetType(ArrayOfGuid)), _
 KnownType(GetType(GalleryItem)), _
 KnownType(GetType(List(Of GalleryItem))), _
 KnownType(GetType(FormSeries)), _
 KnownType(GetType(FormSeriesSettings)), _
 KnownType(GetType(ParentChildRelation)), _
 KnownType(GetType(List(Of FormSeries))), _
 KnownType(GetType(List(Of Credential))), _
 KnownType(GetType(Credential)), _
 KnownType(GetType(FormResult)), _
 KnownType(GetType(FieldSchema)), _
 KnownType(GetType(List(Of FieldSchemaData))), _
 KnownType(GetType(FormResultRelationship)), _
 KnownType(GetType(List(Of FileAttachment))), _
 KnownType(GetType(FileAttachment)), _
 KnownType(GetType(DoubleOptInDetails)), _
 KnownType(GetType(List(Of FormResult))), _
 KnownType(GetType(List(Of ImportSession))), _
 KnownType(GetType(ImportSession)), _
 KnownType(GetType(DownloadFile)), _
 KnownType(GetType(ACTRecordInfo)), _
 KnownType(GetType(FormImportSettings)), _
 KnownType(GetType(FormImportSettingsData)), _
 KnownType(GetType(DuplicateManagementAction)), _
 KnownType(GetType(RecordManagerSettings)), _
 KnownType(GetType(RecordManagerEnum)), _
 KnownType(GetType(Turns)), _
 KnownType(GetType(FormStyle)), _
 KnownType(GetType(List(Of FormStyle))), _
 KnownType(GetType(FormStats)), _
 KnownType(GetType(SoftUpdate)), _
 KnownType(GetType(SoftType)), _
 KnownType(GetType(UpdateType)), _
 KnownType(GetType(List(Of SoftUpdate))), _
 KnownType(GetType(EmailToSubmitterSettings))> _
Public Class FormResultData
    Implements IExtensibleDataObject, INotifyPropertyChanged

#Region "Members"
    ''' <summary>
    ''' Holds elements the serializer read but could not map to a member. The serializer writes them
    ''' back out on the next write, so keep this object attached when copying or resending an
    ''' instance. The setter raises no change notification.
    ''' </summary>
    Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(value As ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property
    ''' <summary>
    ''' EmitDefaultValue False leaves the element out entirely when Value is Nothing, so a receiver
    ''' sees no element rather than a nil one.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> _
    Public Property Value As Object
        Get
            Return Me.ValueField
        End Get
        Set(newValue As Object)
            ' ReferenceEquals compares identity, not content. Setting an equal but distinct
            ' object, such as a freshly boxed 5 when a boxed 5 is already stored, still replaces
            ' the value and raises PropertyChanged. Reassigning the very same instance does
            ' nothing.
            If (Object.ReferenceEquals(Me.ValueField, newValue) <> True) Then
                Me.ValueField = newValue
                Me.RaisePropertyChanged("Value")
            End If
        End Set
    End Property
    ''' <summary>
    ''' NonSerialized keeps extension data out of binary output. The field is not a data member
    ''' either, so the XML contract reaches it only through the ExtensionData property.
    ''' </summary>
    <NonSerialized()> _
    Private extensionDataField As ExtensionDataObject
    ''' <summary>
    ''' OptionalField lets binary deserialization accept a stream that lacks this field, leaving it
    ''' Nothing instead of throwing.
    ''' </summary>
    <OptionalField()> _
    Private ValueField As Object
#End Region

#Region "Constructors"
    Public Sub New()

    End Sub
#End Region

#Region "INotifyPropertyChanged Members"
    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so setters can raise this event
    ''' unconditionally.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Protected so that derived classes can report their own properties. The name passed must
    ''' match the property name exactly, or bindings listening for that property will not refresh.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region

End Class

''' <summary>
''' Pairs two string identifiers. Either one may be absent on the wire, because Nothing values are
''' not emitted.
''' </summary>
<Serializable(), _
 DebuggerStepThrough(), _
 GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 DataContract(Name:="ValidationRecordInfo", [Namespace]:="fenmelix")> _
Public Class ValidationRecordInfo
    Implements IExtensibleDataObject, INotifyPropertyChanged

#Region "Members"
    Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(value As ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property
    <DataMember(EmitDefaultValue:=False)> _
    Public Property RecordID As String
        Get
            Return Me.RecordIDField
        End Get
        Set(value As String)
            ' Strings compare by reference here. Assigning an equal string built separately, for
            ' example by concatenation, still raises a RecordID change.
            If (Object.ReferenceEquals(Me.RecordIDField, value) <> True) Then
                Me.RecordIDField = value
                Me.RaisePropertyChanged("RecordID")
            End If
        End Set
    End Property
    <DataMember(EmitDefaultValue:=False)> _
    Public Property ValidationID As String
        Get
            Return Me.ValidationIDField
        End Get
        Set(value As String)
            If (Object.ReferenceEquals(Me.ValidationIDField, value) <> True) Then
                Me.ValidationIDField = value
                Me.RaisePropertyChanged("ValidationID")
            End If
        End Set
    End Property
    <NonSerialized()> _
    Private extensionDataField As ExtensionDataObject
    <OptionalField()> _
    Private RecordIDField As String
    <OptionalField()> _
    Private ValidationIDField As String
#End Region

#Region "Constructors"
    Public Sub New()

    End Sub
#End Region

#Region "INotifyPropertyChanged Members"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region

End Class

''' <summary>
''' Carries integer counts together with an optional AutoForm. Unlike the other contracts in this
''' file, its numeric members are required.
''' </summary>
<Serializable(), _
 DebuggerStepThrough(), _
 GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 DataContract(Name:="FormUploadCount", [Namespace]:="fenmelix")> _
Public Class FormUploadCount
    Implements IExtensibleDataObject, INotifyPropertyChanged

#Region "Members"
    Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(value As ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property
    ''' <summary>
    ''' IsRequired True makes deserialization throw if this element is missing, and the value is
    ''' always written, even when it is 0. Members without an Order come first in alphabetical
    ''' order, so the wire order is AllCount, ValidatedCount, then the members at Order 2, 3 and 4.
    ''' </summary>
    <DataMember(IsRequired:=True)> _
    Public Property AllCount As Integer
        Get
            Return Me.AllCountField
        End Get
        Set(value As Integer)
            ' Integer Equals compares values, so setting 7 when the field already holds 7 raises
            ' nothing.
            If (Me.AllCountField.Equals(value) <> True) Then
                Me.AllCountField = value
                Me.RaisePropertyChanged("AllCount")
            End If
        End Set
    End Property
    <DataMember(IsRequired:=True)> _
    Public Property ValidatedCount As Integer
        Get
            Return Me.ValidatedCountField
        End Get
        Set(value As Integer)
            If (Me.ValidatedCountField.Equals(value) <> True) Then
                Me.ValidatedCountField = value
                Me.RaisePropertyChanged("ValidatedCount")
            End If
        End Set
    End Property
    <DataMember(IsRequired:=True, Order:=2)> _
    Public Property NotValidatedAndOlderThanDaysCount As Integer
        Get
            Return Me.NotValidatedAndOlderThanDaysCountField
        End Get
        Set(value As Integer)
            If (Me.NotValidatedAndOlderThanDaysCountField.Equals(value) <> True) Then
                Me.NotValidatedAndOlderThanDaysCountField = value
                Me.RaisePropertyChanged("NotValidatedAndOlderThanDaysCount")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nothing in this class checks Days against the counts. Any value, including 0 or a negative
    ''' number, round-trips unchanged.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=3)> _
    Public Property Days As Integer
        Get
            Return Me.DaysField
        End Get
        Set(value As Integer)
            If (Me.DaysField.Equals(value) <> True) Then
                Me.DaysField = value
                Me.RaisePropertyChanged("Days")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Optional, unlike the counts. EmitDefaultValue False omits it when Nothing, and AutoForm's
    ''' own contract governs its nested content.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=4)> _
    Public Property Form As AutoForm
        Get
            Return Me.FormField
        End Get
        Set(value As AutoForm)
            If (Object.ReferenceEquals(Me.FormField, value) <> True) Then
                Me.FormField = value
                Me.RaisePropertyChanged("Form")
            End If
        End Set
    End Property
    <NonSerialized()> _
    Private extensionDataField As ExtensionDataObject
    ''' <summary>
    ''' These integer fields lack OptionalField, so a binary stream missing any of them fails to
    ''' load. This matches the required data members above.
    ''' </summary>
    Private AllCountField As Integer
    Private ValidatedCountField As Integer
    Private NotValidatedAndOlderThanDaysCountField As Integer
    Private DaysField As Integer
    <OptionalField()> _
    Private FormField As AutoForm

#End Region

#Region "Constructors"
    Public Sub New()

    End Sub
#End Region

#Region "INotifyPropertyChanged Members"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region

End Class

''' <summary>
''' Each Guid is written as an element named guid in the fenmelix namespace. The contract name and
''' item name must match what the service sends, or the list reads back empty or fails.
''' </summary>
<Serializable(), _
 DebuggerStepThrough(), _
 GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 CollectionDataContract(Name:="ArrayOfGuid", [Namespace]:="fenmelix", ItemName:="guid")> _
Public Class ArrayOfGuid
    Inherits List(Of Guid)

#Region "Constructors"
    ''' <summary>
    ''' Starts empty. Items added through the List methods are written in list order, one element
    ''' each.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
#End Region

End Class

''' <summary>
''' Holds one gallery entry: text fields, two image strings and raw Content bytes. Every member is
''' optional and is omitted from output when Nothing.
''' </summary>
<Serializable(), _
 DebuggerStepThrough(), _
 GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 DataContract(Name:="GalleryItem", [Namespace]:="fenmelix")> _
Public Class GalleryItem
    Implements IExtensibleDataObject, INotifyPropertyChanged

#Region "Members"
    Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(value As ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property
    ''' <summary>
    ''' ID and Name carry no Order, so they are written first in alphabetical order, ID then Name.
    ''' Description at Order 2 through SortIndex at Order 8 follow. Changing any Order value changes
    ''' the element sequence the other side must accept.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> _
    Public Property ID As String
        Get
            Return Me.IDField
        End Get
        Set(value As String)
            If (Object.ReferenceEquals(Me.IDField, value) <> True) Then
                Me.IDField = value
                Me.RaisePropertyChanged("ID")
            End If
        End Set
    End Property
    <DataMember(EmitDefaultValue:=False)> _
    Public Property Name As String
        Get
            Return Me.NameField
        End Get
        Set(value As String)
            If (Object.ReferenceEquals(Me.NameField, value) <> True) Then
                Me.NameField = value
                Me.RaisePropertyChanged("Name")
            End If
        End Set
    End Property
    <DataMember(EmitDefaultValue:=False, Order:=2)> _
    Public Property Description As String
        Get
            Return Me.DescriptionField
        End Get
        Set(value As String)
            If (Object.ReferenceEquals(Me.DescriptionField, value) <> True) Then
                Me.DescriptionField = value
                Me.RaisePropertyChanged("Description")
            End If
        End Set
    End Property
    <DataMember(EmitDefaultValue:=False, Order:=3)> _
    Public Property Filename As String
        Get
            Return Me.FilenameField
        End Get
        Set(value As String)
            If (Object.ReferenceEquals(Me.FilenameField, value) <> True) Then
                Me.FilenameField = value
                Me.RaisePropertyChanged("Filename")
            End If
        End Set
    End Property
    <DataMember(EmitDefaultValue:=False, Order:=4)> _
    Public Property Image1 As String
        Get
            Return Me.Image1Field
        End Get
        Set(value As String)
            If (Object.ReferenceEquals(Me.Image1Field, value) <> True) Then
                Me.Image1Field = value
                Me.RaisePropertyChanged("Image1")
            End If
        End Set
    End Property
    <DataMember(EmitDefaultValue:=False, Order:=5)> _
    Public Property Image2 As String
        Get
            Return Me.Image2Field
        End Get
        Set(value As String)
            If (Object.ReferenceEquals(Me.Image2Field, value) <> True) Then
                Me.Image2Field = value
                Me.RaisePropertyChanged("Image2")
            End If
        End Set
    End Property
    ''' <summary>
    ''' In XML output the byte array travels as base64 text, which grows it by about a third on the
    ''' wire.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=6)> _
    Public Property Content As Byte()
        Get
            Return Me.ContentField
        End Get
        Set(value As Byte())
            ' The check is by reference. Editing the current array's bytes in place and assigning
            ' the same array back raises no Content change; assign a new array to notify
            ' listeners.
            If (Object.ReferenceEquals(Me.ContentField, value) <> True) Then
                Me.ContentField = value
                Me.RaisePropertyChanged("Content")
            End If
        End Set
    End Property
    <DataMember(EmitDefaultValue:=False, Order:=7)> _
    Public Property Category As String
        Get
            Return Me.CategoryField
        End Get
        Set(value As String)
            If (Object.ReferenceEquals(Me.CategoryField, value) <> True) Then
                Me.CategoryField = value
                Me.RaisePropertyChanged("Category")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Held as text, not as a number. Compared as strings, "10" sorts before "9".
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=8)> _
    Public Property SortIndex As String
        Get
            Return Me.SortIndexField
        End Get
        Set(value As String)
            If (Object.ReferenceEquals(Me.SortIndexField, value) <> True) Then
                Me.SortIndexField = value
                Me.RaisePropertyChanged("SortIndex")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Excluded from binary output. Every data field below is marked OptionalField, so binary
    ''' streams that lack any of them still load.
    ''' </summary>
    <NonSerialized()> _
    Private extensionDataField As ExtensionDataObject
    <OptionalField()> _
    Private IDField As String
    <OptionalField()> _
    Private NameField As String
    <OptionalField()> _
    Private DescriptionField As String
    <OptionalField()> _
    Private FilenameField As String
    <OptionalField()> _
    Private Image1Field As String
    <OptionalField()> _
    Private Image2Field As String
    <OptionalField()> _
    Private ContentField As Byte()
    <OptionalField()> _
    Private CategoryField As String
    <OptionalField()> _
    Private SortIndexField As String
#End Region

#Region "Constructors"
    Public Sub New()

    End Sub
#End Region

#Region "INotifyPropertyChanged Members"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region

End Class
End Namespace
