' Defines the data contracts exchanged under the "fenmelix" XML namespace: several
' change-notifying record classes and one plain request body. The record classes each keep their
' values in private backing fields behind properties. Each setter stores a new value and raises
' PropertyChanged only when it differs from the stored one, so bound views refresh just on real
' changes. These classes also implement IExtensibleDataObject, so elements this contract does not
' know are held during DataContractSerializer reads and written back out, surviving a
' read-modify-write round trip. The attributes on each member decide what the serializer emits, in
' what order, and what it demands when reading.
Imports System.Runtime.Serialization

Namespace AutoForms

    ''' <summary>
    ''' Pairs an optional string with a required integer position. DebuggerStepThrough makes the
    ''' debugger step over these accessors, so breakpoints must be set inside them explicitly.
    ''' </summary>
    <Serializable()> _
    <DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")> _
    <DataContract(Name:="Turns", Namespace:="fenmelix")> _
    Public Class Turns
        Implements IExtensibleDataObject
        Implements ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized keeps the extension data out of binary [Serializable] serialization. It
        ''' only carries leftovers from data-contract reads.
        ''' </summary>
        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        ''' <summary>
        ''' OptionalField lets binary deserialization accept streams that lack this field, leaving
        ''' it Nothing.
        ''' </summary>
        <OptionalField()> Private ConcatenatedUserIDsField As String
        ''' <summary>
        ''' Unlike the string above, this field has no OptionalField mark, so a binary stream
        ''' without it fails to deserialize.
        ''' </summary>
        Private LastPositionUsedField As Integer

        ''' <summary>
        ''' On read the serializer fills this with elements it could not match to a member, and on
        ''' write it emits them again. Replacing or clearing it drops them.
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
        ''' With EmitDefaultValue off, a Nothing value is left out of the XML entirely rather than
        ''' written as nil. An empty string is still written.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property ConcatenatedUserIDs As String
            Get
                Return Me.ConcatenatedUserIDsField
            End Get
            Set(value As String)
                ' ReferenceEquals compares instances, not text. Assigning a different String
                ' object with the same characters counts as a change and raises the event.
                ' Assigning the same instance, or Nothing over Nothing, does not.
                If (Object.ReferenceEquals(Me.ConcatenatedUserIDsField, value) <> True) Then
                    Me.ConcatenatedUserIDsField = value
                    Me.RaisePropertyChanged("ConcatenatedUserIDs")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes reading fail when the element is absent. EmitDefaultValue stays at its
        ''' default of True, so a value of 0 is still written and this class's own output always
        ''' satisfies the rule.
        ''' </summary>
        <DataMember(IsRequired:=True)> _
        Public Property LastPositionUsed As Integer
            Get
                Return Me.LastPositionUsedField
            End Get
            Set(value As Integer)
                ' Integers compare by value, so setting 5 when 5 is stored raises nothing.
                If (Me.LastPositionUsedField.Equals(value) <> True) Then
                    Me.LastPositionUsedField = value
                    Me.RaisePropertyChanged("LastPositionUsed")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so setters can call this
        ''' unconditionally. Being Protected, a derived class can raise the event for its own
        ''' properties too.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    ''' <summary>
    ''' Holds six optional strings, with the dates kept as text, so the serializer never parses or
    ''' reformats them and any date format passes through unchanged.
    ''' </summary>
    <Serializable()> _
    <DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")> _
    <DataContract(Name:="FormStyle", Namespace:="fenmelix")> _
    Public Class FormStyle
        Implements IExtensibleDataObject
        Implements ComponentModel.INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        <OptionalField()> Private IDField As String
        <OptionalField()> Private NameField As String
        <OptionalField()> Private FilenameField As String
        <OptionalField()> Private CreateDateField As String
        <OptionalField()> Private EditDateField As String
        <OptionalField()> Private APIKeyField As String

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Members without Order are written first, alphabetically, then the rest by ascending
        ''' Order. Here that gives ID, Name, Filename (2), CreateDate (3), EditDate (4), APIKey (5).
        ''' Renumbering changes the XML sequence that readers of this contract expect.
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

        <DataMember(EmitDefaultValue:=False, Order:=3)> _
        Public Property CreateDate As String
            Get
                Return Me.CreateDateField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.CreateDateField, value) <> True) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=4)> _
        Public Property EditDate As String
            Get
                Return Me.EditDateField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.EditDateField, value) <> True) Then
                    Me.EditDateField = value
                    Me.RaisePropertyChanged("EditDate")
                End If
            End Set
        End Property


        <DataMember(EmitDefaultValue:=False, Order:=5)> _
        Public Property APIKey As String
            Get
                Return Me.APIKeyField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.APIKeyField, value) <> True) Then
                    Me.APIKeyField = value
                    Me.RaisePropertyChanged("APIKey")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    ''' <summary>
    ''' Carries an optional identifier alongside a required count and a required date.
    ''' </summary>
    <Serializable()> _
    <DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")> _
    <DataContract(Name:="FormStats", Namespace:="fenmelix")> _
    Public Class FormStats
        Implements IExtensibleDataObject
        Implements ComponentModel.INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        <OptionalField()> Private FormIDField As String
        Private ResultCountField As Integer
        ''' <summary>
        ''' Left unset, this stays at Date.MinValue, and because the member is required that value
        ''' is still serialized.
        ''' </summary>
        Private LastResultDateField As Date

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property FormID As String
            Get
                Return Me.FormIDField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.FormIDField, value) <> True) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True)> _
        Public Property ResultCount As Integer
            Get
                Return Me.ResultCountField
            End Get
            Set(value As Integer)
                If (Me.ResultCountField.Equals(value) <> True) Then
                    Me.ResultCountField = value
                    Me.RaisePropertyChanged("ResultCount")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ResultCount has no Order and sorts with FormID alphabetically ahead of this member,
        ''' giving the sequence FormID, ResultCount, LastResultDate.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=2)> _
        Public Property LastResultDate As Date
            Get
                Return Me.LastResultDateField
            End Get
            Set(value As Date)
                ' Date.Equals compares ticks only. The same tick count with a different Kind
                ' counts as unchanged: the stored Kind is kept and no event is raised.
                If (Me.LastResultDateField.Equals(value) <> True) Then
                    Me.LastResultDateField = value
                    Me.RaisePropertyChanged("LastResultDate")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    ''' <summary>
    ''' Combines two required enumeration-typed members with optional text and a required date.
    ''' </summary>
    <Serializable()> _
    <DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")> _
    <DataContract(Name:="SoftUpdate", Namespace:="fenmelix")> _
    Public Class SoftUpdate
        Implements IExtensibleDataObject
        Implements ComponentModel.INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        Private SoftwareField As SoftType
        Private LevelField As UpdateType
        <OptionalField()> Private VersionField As String
        <OptionalField()> Private DescriptionField As String
        <OptionalField()> Private URLField As String
        Private CreateDateField As Date

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(IsRequired:=True)> _
        Public Property Software As SoftType
            Get
                Return Me.SoftwareField
            End Get
            Set(value As SoftType)
                ' Enum values compare by their underlying value, so reassigning the current member
                ' is a no-op.
                If (Me.SoftwareField.Equals(value) <> True) Then
                    Me.SoftwareField = value
                    Me.RaisePropertyChanged("Software")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Software has no Order and is written first, followed by Level (1), Version (2),
        ''' Description (3), URL (4) and CreateDate (5).
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=1)> _
        Public Property Level As UpdateType
            Get
                Return Me.LevelField
            End Get
            Set(value As UpdateType)
                If (Me.LevelField.Equals(value) <> True) Then
                    Me.LevelField = value
                    Me.RaisePropertyChanged("Level")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=2)> _
        Public Property Version As String
            Get
                Return Me.VersionField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.VersionField, value) <> True) Then
                    Me.VersionField = value
                    Me.RaisePropertyChanged("Version")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=3)> _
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

        <DataMember(EmitDefaultValue:=False, Order:=4)> _
        Public Property URL As String
            Get
                Return Me.URLField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.URLField, value) <> True) Then
                    Me.URLField = value
                    Me.RaisePropertyChanged("URL")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required with EmitDefaultValue left on, so an unset Date.MinValue is written out rather
        ''' than omitted.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=5)> _
        Public Property CreateDate As Date
            Get
                Return Me.CreateDateField
            End Get
            Set(value As Date)
                If (Me.CreateDateField.Equals(value) <> True) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    ''' <summary>
    ''' Links a form identifier to a nested settings object that is serialized as a child element.
    ''' </summary>
    <Serializable()> _
    <DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")> _
    <DataContract(Name:="EmailToSubmitterSettings", Namespace:="fenmelix")> _
    Public Class EmailToSubmitterSettings
        Implements IExtensibleDataObject
        Implements ComponentModel.INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        <OptionalField()> Private FormIDField As String
        <OptionalField()> Private DataField As EmailToSubmitterData

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property FormID As String
            Get
                Return Me.FormIDField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.FormIDField, value) <> True) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=1)> _
        Public Property Data As EmailToSubmitterData
            Get
                Return Me.DataField
            End Get
            Set(value As EmailToSubmitterData)
                ' Only assigning a different instance raises the event. Changing members inside
                ' the existing object leaves this property's listeners unaware.
                If (Object.ReferenceEquals(Me.DataField, value) <> True) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    ''' <summary>
    ''' Unlike the classes above, this body uses public fields with no change notification and no
    ''' extension data, so unmatched elements read into it are discarded. EditorBrowsable Advanced
    ''' hides it from default IntelliSense listings.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>
    Public Class SetActivityTemplateSchemeRequestBody

        ''' <summary>
        ''' The explicit Orders fix the sequence FormID, APIKey, ats. Without them, ordinal
        ''' alphabetical sorting would put APIKey before FormID.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public FormID As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public APIKey As String

        ''' <summary>
        ''' Nothing here is omitted from the output rather than sent as nil, as with the two strings
        ''' above.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public ats As ActivityTemplateScheme

        'Default constructor
        Public Sub New()
            ' Declaring the three-argument constructor removes Visual Basic's implicit
            ' parameterless one, so this one keeps argument-free construction available.
            MyBase.New()
        End Sub

        'Custom constructor
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal ats As ActivityTemplateScheme)
            ' The parameters share the field names, so the Me qualifier is what directs each value
            ' to the field. Values are stored as given with no checks, and any Nothing is simply
            ' omitted when serialized.
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.ats = ats
        End Sub

    End Class

End Namespace
