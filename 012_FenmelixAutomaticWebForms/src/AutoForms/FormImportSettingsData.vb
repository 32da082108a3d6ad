' Holds the import settings of one form as a data contract in the fenmelix namespace, usable by
' the DataContractSerializer and, through the Serializable attribute, by binary serialization.
' Each public property wraps a private backing field. Its setter stores a new value and raises
' PropertyChanged only when the value differs, so listeners see each real change once. The
' DataMember attributes fix which elements are required, which are left out when Nothing, and
' their sequence on the wire. ExtensionData keeps elements this contract does not know, so they
' survive a read-and-write round trip.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace AutoForms
''' <summary>
''' Import options for one form: group creation, history IDs, duplicate handling, validation and
''' manager assignment.
''' </summary>
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 DataContract(Name:="FormImportSettingsData", Namespace:="fenmelix")> _
Public Class FormImportSettingsData
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Marked NonSerialized, so binary serialization skips the unknown contract elements kept here;
    ''' only the data contract serializer fills and writes them, through ExtensionData.
    ''' </summary>
    <System.NonSerialized()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' This field has no OptionalField, so a binary stream without it fails to load; the same holds
    ''' for the other value-type fields.
    ''' </summary>
    Private CreateNewGroupField As Boolean

    ''' <summary>
    ''' OptionalField lets a binary stream that lacks this field still load, leaving it Nothing; the
    ''' same holds for the other OptionalField strings and for RecordManagerSettingsField.
    ''' </summary>
    <OptionalField()> _
    Private HistoryIDField As String

    <OptionalField()> _
    Private HistoryOptinIDField As String

    <OptionalField()> _
    Private RegardingSyntaxField As String

    <OptionalField()> _
    Private GroupIDField As String

    <OptionalField()> _
    Private GroupNameSyntaxField As String

    Private DisplayLookupField As Boolean

    <OptionalField()> _
    Private DuplicateCheckFieldsField As String

    ''' <summary>
    ''' A value-type field with no OptionalField; until set it holds the enum's default zero value.
    ''' </summary>
    Private DuplicateManagementActionField As DuplicateManagementAction

    <OptionalField()> _
    Private ValidationURLFieldField As String

    Private ValidationImportDirectlyField As Boolean

    <OptionalField()> _
    Private RecordManagerSettingsField As RecordManagerSettings

    ''' <summary>
    ''' The data contract serializer fills this with elements it finds but cannot map to a member,
    ''' and writes them back out, so data from a newer contract is not lost when an instance is read
    ''' and sent on.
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
    ''' Members without Order (CreateNewGroup, HistoryID, HistoryOptinID, RegardingSyntax) are
    ''' written first, alphabetically. The numbered ones follow, starting with GroupID at 4. Orders
    ''' 1 to 3 are unused, so a member given one of them lands just before GroupID.
    ''' </summary>
    <DataMember(IsRequired:=True)> _
    Public Property CreateNewGroup() As Boolean
        Get
            Return Me.CreateNewGroupField
        End Get
        Set(ByVal value As Boolean)
            ' Booleans compare by value, so assigning the current value raises no event.
            If (Me.CreateNewGroupField.Equals(value) <> True) Then
                Me.CreateNewGroupField = value
                Me.RaisePropertyChanged("CreateNewGroup")
            End If
        End Set
    End Property

    ''' <summary>
    ''' With EmitDefaultValue False, a Nothing HistoryID is left out of the output, and an absent
    ''' element leaves it Nothing on read; the other optional strings and RecordManagerSettings work
    ''' the same way.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> _
    Public Property HistoryID() As String
        Get
            Return Me.HistoryIDField
        End Get
        Set(ByVal value As String)
            ' Compares references, not text: a different String instance with the same characters
            ' is still stored and raises PropertyChanged, while assigning the same instance, or
            ' Nothing over Nothing, raises nothing.
            If (Object.ReferenceEquals(Me.HistoryIDField, value) <> True) Then
                Me.HistoryIDField = value
                Me.RaisePropertyChanged("HistoryID")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False)> _
    Public Property HistoryOptinID() As String
        Get
            Return Me.HistoryOptinIDField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.HistoryOptinIDField, value) <> True) Then
                Me.HistoryOptinIDField = value
                Me.RaisePropertyChanged("HistoryOptinID")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False)> _
    Public Property RegardingSyntax() As String
        Get
            Return Me.RegardingSyntaxField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.RegardingSyntaxField, value) <> True) Then
                Me.RegardingSyntaxField = value
                Me.RaisePropertyChanged("RegardingSyntax")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The serializer reads elements in this Order sequence, here and at 5 to 11 below, so changing
    ''' any number changes the wire layout and both ends must agree on it.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=4)> _
    Public Property GroupID() As String
        Get
            Return Me.GroupIDField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.GroupIDField, value) <> True) Then
                Me.GroupIDField = value
                Me.RaisePropertyChanged("GroupID")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=5)> _
    Public Property GroupNameSyntax() As String
        Get
            Return Me.GroupNameSyntaxField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.GroupNameSyntaxField, value) <> True) Then
                Me.GroupNameSyntaxField = value
                Me.RaisePropertyChanged("GroupNameSyntax")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsRequired means reading XML without a DisplayLookup element throws a SerializationException
    ''' instead of defaulting to False.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=6)> _
    Public Property DisplayLookup() As Boolean
        Get
            Return Me.DisplayLookupField
        End Get
        Set(ByVal value As Boolean)
            If (Me.DisplayLookupField.Equals(value) <> True) Then
                Me.DisplayLookupField = value
                Me.RaisePropertyChanged("DisplayLookup")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=7)> _
    Public Property DuplicateCheckFields() As String
        Get
            Return Me.DuplicateCheckFieldsField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.DuplicateCheckFieldsField, value) <> True) Then
                Me.DuplicateCheckFieldsField = value
                Me.RaisePropertyChanged("DuplicateCheckFields")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required enum: the element must be present, and a value with no matching
    ''' DuplicateManagementAction member fails deserialization.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=8)> _
    Public Property DuplicateManagementAction() As DuplicateManagementAction
        Get
            Return Me.DuplicateManagementActionField
        End Get
        Set(ByVal value As DuplicateManagementAction)
            ' The enum compares by value; assigning the same member again is ignored.
            If (Me.DuplicateManagementActionField.Equals(value) <> True) Then
                Me.DuplicateManagementActionField = value
                Me.RaisePropertyChanged("DuplicateManagementAction")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The property name itself ends in "Field", so its backing field is ValidationURLFieldField.
    ''' The element name sent is ValidationURLField.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=9)> _
    Public Property ValidationURLField() As String
        Get
            Return Me.ValidationURLFieldField
        End Get
        Set(ByVal value As String)
            ' Like the other string setters, this compares references, so an equal but separately
            ' built string still raises the event.
            If (Object.ReferenceEquals(Me.ValidationURLFieldField, value) <> True) Then
                Me.ValidationURLFieldField = value
                Me.RaisePropertyChanged("ValidationURLField")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required like the other Booleans here: False is always written, never omitted.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=10)> _
    Public Property ValidationImportDirectly() As Boolean
        Get
            Return Me.ValidationImportDirectlyField
        End Get
        Set(ByVal value As Boolean)
            If (Me.ValidationImportDirectlyField.Equals(value) <> True) Then
                Me.ValidationImportDirectlyField = value
                Me.RaisePropertyChanged("ValidationImportDirectly")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing when absent. Changes inside the settings object raise events on that object, not on
    ''' this one.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=11)> _
    Public Property RecordManagerSettings() As RecordManagerSettings
        Get
            Return Me.RecordManagerSettingsField
        End Get
        Set(ByVal value As RecordManagerSettings)
            ' Reference comparison: replacing the settings with another object raises
            ' PropertyChanged, even when that object holds equal values.
            If (Object.ReferenceEquals(Me.RecordManagerSettingsField, value) <> True) Then
                Me.RecordManagerSettingsField = value
                Me.RaisePropertyChanged("RecordManagerSettings")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Data contract serialization ignores this event, so a freshly read instance starts with no
    ''' handlers, and setters run while reading raise nothing anyone sees.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Protected, so derived classes can announce their own changes. In Visual Basic, RaiseEvent
    ''' does nothing when no handler is attached, so no null check is needed.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' This instance is the sender, and the name passed must match the property name exactly
        ' for bindings to react to it.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
