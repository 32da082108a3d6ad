' Defines five data-contract classes that carry form-series configuration, add-on subscription
' status and a pair of page values between this program and a service. FormSeries is the root: it
' holds three form IDs plus a FormSeriesSettings, which in turn holds two ParentChildRelation
' objects, while FacebookPixelDetails and AddonSubscriptionStatus stand alone. Every class follows
' one pattern. Each member has a private backing field and a DataMember property that the
' serializer reads and writes. Each setter stores the new value and then raises PropertyChanged
' only when the value differs, and an ExtensionData slot keeps unknown elements for
' round-tripping. The classes share no state, and the only ordering rule is the element sequence
' the serializer writes, fixed by the Order values.
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace AutoForms
''' <summary>
''' Contract name and namespace "fenmelix" are what the service matches on the wire. The class can be
''' renamed, but changing these values breaks the exchange.
''' </summary>
<DataContract(Name:="FacebookPixelDetails", [Namespace]:="fenmelix")>
<Serializable>
<DebuggerStepThrough>
<System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
Public Class FacebookPixelDetails
    Implements IExtensibleDataObject, INotifyPropertyChanged

    ''' <summary>
    ''' NonSerialized keeps this out of binary formatting, so it matters only on the data-contract
    ''' path. There the serializer fills it with elements it did not recognise while reading and
    ''' writes them back on the next serialization, so extra fields from a newer service survive a
    ''' read-modify-write cycle.
    ''' </summary>
    <NonSerialized>
    Private extensionDataField As ExtensionDataObject

    Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = Value
        End Set
    End Property

    ''' <summary>
    ''' OptionalField lets binary deserialization accept a stream lacking this field, leaving it
    ''' Nothing instead of failing.
    ''' </summary>
    <OptionalField>
    Private MainPageField As String

    <OptionalField>
    Private ThankYouPageField As String

    ''' <summary>
    ''' EmitDefaultValue False means a Nothing value is left out of the output entirely rather than
    ''' written as a nil element, and a missing element on reading leaves the field Nothing.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property MainPage As String
        Get
            Return Me.MainPageField
        End Get
        Set
            ' Strings are compared by reference, not content. Reassigning the same instance, or
            ' Nothing over Nothing, raises nothing, but a different string object with equal text
            ' still counts as a change and fires the event.
            If Not Object.ReferenceEquals(Me.MainPageField, Value) Then
                Me.MainPageField = Value
                ' The field is assigned before the event fires so handlers reading MainPage see
                ' the new value. The string passed must match the property name exactly or bound
                ' listeners will not refresh.
                Me.RaisePropertyChanged("MainPage")
            End If
        End Set
    End Property

    ''' <summary>
    ''' With no Order on either member, the serializer writes them alphabetically, MainPage before
    ''' ThankYouPage; this setter follows the same reference-comparison rule.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property ThankYouPage As String
        Get
            Return Me.ThankYouPageField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.ThankYouPageField, Value) Then
                Me.ThankYouPageField = Value
                Me.RaisePropertyChanged("ThankYouPage")
            End If
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so setters called by the serializer on
    ''' a freshly built object cost little. The Sub is Protected so a derived class can raise the
    ''' event for its own members.
    ''' </summary>
    Protected Sub RaisePropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Pairs a status with an expiry date; both members are required on the wire, so a message missing
''' either element fails to deserialize.
''' </summary>
<DataContract(Name:="AddonSubscriptionStatus", [Namespace]:="fenmelix")>
<Serializable>
<DebuggerStepThrough>
<System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
Public Class AddonSubscriptionStatus
    Implements IExtensibleDataObject, INotifyPropertyChanged

    <NonSerialized>
    Private extensionDataField As ExtensionDataObject

    Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = Value
        End Set
    End Property

    Private StatusField As SubscriptionStatusEnum

    Private ExpiryDateField As Nullable(Of Date)

    ''' <summary>
    ''' IsRequired True makes deserialization throw if the Status element is absent. Because default
    ''' values are still emitted, an unset status is written as the enum's default value rather than
    ''' dropped.
    ''' </summary>
    <DataMember(IsRequired:=True)>
    Public Property Status As SubscriptionStatusEnum
        Get
            Return Me.StatusField
        End Get
        Set
            ' Enum Equals compares by value, so assigning the current status again raises no
            ' event.
            If Not Me.StatusField.Equals(Value) Then
                Me.StatusField = Value
                Me.RaisePropertyChanged("Status")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Status has no Order and is written first, with ExpiryDate at Order 1 after it. The element
    ''' must be present, yet the value may be Nothing: a Nothing date is written as a nil element,
    ''' and reading that back gives Nothing.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=1)>
    Public Property ExpiryDate As Nullable(Of Date)
        Get
            Return Me.ExpiryDateField
        End Get
        Set
            ' Nullable Equals treats two Nothing values as equal and Nothing against any date as
            ' different, so clearing a set expiry, or setting one where none was, raises the event
            ' once.
            If Not Me.ExpiryDateField.Equals(Value) Then
                Me.ExpiryDateField = Value
                Me.RaisePropertyChanged("ExpiryDate")
            End If
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Root record of a series: three form IDs, a Settings object describing links between the forms,
''' and dates plus an access flag that are always present, while every string and the Settings
''' reference may be absent.
''' </summary>
<DataContract(Name:="FormSeries", [Namespace]:="fenmelix")>
<Serializable>
<DebuggerStepThrough>
<System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
Public Class FormSeries
    Implements IExtensibleDataObject, INotifyPropertyChanged

    <NonSerialized>
    Private extensionDataField As ExtensionDataObject

    Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = Value
        End Set
    End Property

    <OptionalField>
    Private IDField As String

    <OptionalField>
    Private APIKeyField As String

    <OptionalField>
    Private NameField As String

    <OptionalField>
    Private DatabaseNameField As String

    <OptionalField>
    Private Form1IDField As String

    <OptionalField>
    Private Form2IDField As String

    <OptionalField>
    Private Form3IDField As String

    <OptionalField>
    Private SettingsField As FormSeriesSettings

    ''' <summary>
    ''' CreateDate, EditDate and IsPrivateAccess are value types without OptionalField, so a binary
    ''' stream that lacks them cannot be deserialized into this class.
    ''' </summary>
    Private CreateDateField As Date

    Private EditDateField As Date

    Private IsPrivateAccessField As Boolean

    <OptionalField>
    Private UseCredentialsFromField As String

    <OptionalField>
    Private DisplayNameField As String

    ''' <summary>
    ''' ID has no Order so it comes first, and the remaining members follow by their Order values 1
    ''' through 12, giving a fixed element sequence.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property ID As String
        Get
            Return Me.IDField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.IDField, Value) Then
                Me.IDField = Value
                Me.RaisePropertyChanged("ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like the other string and object members of this class, APIKey is omitted from the output
    ''' when Nothing.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=1)>
    Public Property APIKey As String
        Get
            Return Me.APIKeyField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.APIKeyField, Value) Then
                Me.APIKeyField = Value
                Me.RaisePropertyChanged("APIKey")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=2)>
    Public Property Name As String
        Get
            Return Me.NameField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.NameField, Value) Then
                Me.NameField = Value
                Me.RaisePropertyChanged("Name")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=3)>
    Public Property DatabaseName As String
        Get
            Return Me.DatabaseNameField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.DatabaseNameField, Value) Then
                Me.DatabaseNameField = Value
                Me.RaisePropertyChanged("DatabaseName")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=4)>
    Public Property Form1ID As String
        Get
            Return Me.Form1IDField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.Form1IDField, Value) Then
                Me.Form1IDField = Value
                Me.RaisePropertyChanged("Form1ID")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=5)>
    Public Property Form2ID As String
        Get
            Return Me.Form2IDField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.Form2IDField, Value) Then
                Me.Form2IDField = Value
                Me.RaisePropertyChanged("Form2ID")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=6)>
    Public Property Form3ID As String
        Get
            Return Me.Form3IDField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.Form3IDField, Value) Then
                Me.Form3IDField = Value
                Me.RaisePropertyChanged("Form3ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Replacing Settings with a different instance raises the event even if its contents match.
    ''' Edits made inside the existing instance raise only that object's own PropertyChanged, not
    ''' this one's.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=7)>
    Public Property Settings As FormSeriesSettings
        Get
            Return Me.SettingsField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.SettingsField, Value) Then
                Me.SettingsField = Value
                Me.RaisePropertyChanged("Settings")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Dates are required and always written, so a FormSeries whose CreateDate was never set sends
    ''' Date.MinValue rather than omitting it. Date.Equals compares ticks only, so assigning the
    ''' same instant with a different Kind raises no event and keeps the old Kind.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=8)>
    Public Property CreateDate As Date
        Get
            Return Me.CreateDateField
        End Get
        Set
            If Not Me.CreateDateField.Equals(Value) Then
                Me.CreateDateField = Value
                Me.RaisePropertyChanged("CreateDate")
            End If
        End Set
    End Property

    <DataMember(IsRequired:=True, Order:=9)>
    Public Property EditDate As Date
        Get
            Return Me.EditDateField
        End Get
        Set
            If Not Me.EditDateField.Equals(Value) Then
                Me.EditDateField = Value
                Me.RaisePropertyChanged("EditDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsPrivateAccess is required, and False is written explicitly because EmitDefaultValue stays
    ''' at its default of True.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=10)>
    Public Property IsPrivateAccess As Boolean
        Get
            Return Me.IsPrivateAccessField
        End Get
        Set
            If Not Me.IsPrivateAccessField.Equals(Value) Then
                Me.IsPrivateAccessField = Value
                Me.RaisePropertyChanged("IsPrivateAccess")
            End If
        End Set
    End Property

    ''' <summary>
    ''' UseCredentialsFrom and DisplayName, at Orders 11 and 12, come last. A member added with a
    ''' higher Order lands after them without shifting the existing sequence.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=11)>
    Public Property UseCredentialsFrom As String
        Get
            Return Me.UseCredentialsFromField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.UseCredentialsFromField, Value) Then
                Me.UseCredentialsFromField = Value
                Me.RaisePropertyChanged("UseCredentialsFrom")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=12)>
    Public Property DisplayName As String
        Get
            Return Me.DisplayNameField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.DisplayNameField, Value) Then
                Me.DisplayNameField = Value
                Me.RaisePropertyChanged("DisplayName")
            End If
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Holds the per-link Boolean flags, link texts and the two ParentChildRelation objects that a
''' FormSeries carries in its Settings member.
''' </summary>
<DataContract(Name:="FormSeriesSettings", [Namespace]:="fenmelix")>
<Serializable>
<DebuggerStepThrough>
<System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
Public Class FormSeriesSettings
    Implements IExtensibleDataObject, INotifyPropertyChanged

    <NonSerialized>
    Private extensionDataField As ExtensionDataObject

    Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = Value
        End Set
    End Property

    Private is1to2OptionalField As Boolean

    Private is2to3OptionalField As Boolean

    <OptionalField>
    Private Link1To2TextField As String

    <OptionalField>
    Private Link2to3TextField As String

    Private isLastFormLoopField As Boolean

    <OptionalField>
    Private LinkLastFormLoopTextField As String

    <OptionalField>
    Private Relation1to2Field As ParentChildRelation

    <OptionalField>
    Private Relation1to3Field As ParentChildRelation

    ''' <summary>
    ''' Members with no Order are written before all ordered ones, alphabetically among themselves,
    ''' so is1to2Optional then is2to3Optional lead, followed by Orders 2 to 7. No member uses Order
    ''' 1, which changes nothing because only the relative order counts.
    ''' </summary>
    <DataMember(IsRequired:=True)>
    Public Property is1to2Optional As Boolean
        Get
            Return Me.is1to2OptionalField
        End Get
        Set
            If Not Me.is1to2OptionalField.Equals(Value) Then
                Me.is1to2OptionalField = Value
                Me.RaisePropertyChanged("is1to2Optional")
            End If
        End Set
    End Property

    <DataMember(IsRequired:=True)>
    Public Property is2to3Optional As Boolean
        Get
            Return Me.is2to3OptionalField
        End Get
        Set
            If Not Me.is2to3OptionalField.Equals(Value) Then
                Me.is2to3OptionalField = Value
                Me.RaisePropertyChanged("is2to3Optional")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=2)>
    Public Property Link1To2Text As String
        Get
            Return Me.Link1To2TextField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.Link1To2TextField, Value) Then
                Me.Link1To2TextField = Value
                Me.RaisePropertyChanged("Link1To2Text")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=3)>
    Public Property Link2to3Text As String
        Get
            Return Me.Link2to3TextField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.Link2to3TextField, Value) Then
                Me.Link2to3TextField = Value
                Me.RaisePropertyChanged("Link2to3Text")
            End If
        End Set
    End Property

    ''' <summary>
    ''' isLastFormLoop is required and always written, even as False. LinkLastFormLoopText follows
    ''' it at Order 5 and is dropped when Nothing.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=4)>
    Public Property isLastFormLoop As Boolean
        Get
            Return Me.isLastFormLoopField
        End Get
        Set
            If Not Me.isLastFormLoopField.Equals(Value) Then
                Me.isLastFormLoopField = Value
                Me.RaisePropertyChanged("isLastFormLoop")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=5)>
    Public Property LinkLastFormLoopText As String
        Get
            Return Me.LinkLastFormLoopTextField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.LinkLastFormLoopTextField, Value) Then
                Me.LinkLastFormLoopTextField = Value
                Me.RaisePropertyChanged("LinkLastFormLoopText")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Relation1to2 and Relation1to3 are both left out of the output when Nothing, so code reading
    ''' a deserialized FormSeriesSettings gets Nothing for any relation that was not sent.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=6)>
    Public Property Relation1to2 As ParentChildRelation
        Get
            Return Me.Relation1to2Field
        End Get
        Set
            If Not Object.ReferenceEquals(Me.Relation1to2Field, Value) Then
                Me.Relation1to2Field = Value
                Me.RaisePropertyChanged("Relation1to2")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=7)>
    Public Property Relation1to3 As ParentChildRelation
        Get
            Return Me.Relation1to3Field
        End Get
        Set
            If Not Object.ReferenceEquals(Me.Relation1to3Field, Value) Then
                Me.Relation1to3Field = Value
                Me.RaisePropertyChanged("Relation1to3")
            End If
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' A pair of optional strings, used by FormSeriesSettings for its Relation1to2 and Relation1to3
''' members.
''' </summary>
<DataContract(Name:="ParentChildRelation", [Namespace]:="fenmelix")>
<Serializable>
<DebuggerStepThrough>
<System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
Public Class ParentChildRelation
    Implements IExtensibleDataObject, INotifyPropertyChanged

    <NonSerialized>
    Private extensionDataField As ExtensionDataObject

    Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = Value
        End Set
    End Property

    <OptionalField>
    Private ChildParentField As String

    <OptionalField>
    Private ParentChildField As String

    ''' <summary>
    ''' Neither member has an Order, so the serializer writes them alphabetically, ChildParent
    ''' before ParentChild, whatever their declaration order.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)>
    Public Property ChildParent As String
        Get
            Return Me.ChildParentField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.ChildParentField, Value) Then
                Me.ChildParentField = Value
                Me.RaisePropertyChanged("ChildParent")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False)>
    Public Property ParentChild As String
        Get
            Return Me.ParentChildField
        End Get
        Set
            If Not Object.ReferenceEquals(Me.ParentChildField, Value) Then
                Me.ParentChildField = Value
                Me.RaisePropertyChanged("ParentChild")
            End If
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
