' Defines the data contracts for one form submission: FormResult holds the submitted values, a
' FieldSchema, a FormResultRelationship, a list of FileAttachment records and a
' DoubleOptInDetails, each of which is its own contract class. Every class follows the same
' pattern: private backing fields, and public properties whose DataMember settings decide element
' order and whether a member is written when it holds its default. Each setter stores a value only
' when it differs from the current one and then raises PropertyChanged through the class's own
' protected RaisePropertyChanged helper. Elements the serializer does not recognise are kept in
' ExtensionData and written back out on the next serialization.
Option Strict On
Option Explicit On


Namespace AutoForms
    
    ''' <summary>
    ''' One form submission as exchanged with the service. The contract Name and the "fenmelix"
    ''' namespace must match the service's contract exactly. Renaming a property changes its element
    ''' name, so incoming values stop binding and the member silently stays Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormResult", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FormResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this out of binary or SOAP formatter streams. Only the data contract
        ''' serializer fills it, through ExtensionData, so unknown elements survive a contract round
        ''' trip but are dropped by a formatter round trip.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a formatter stream that lacks this field load with the field left
        ''' Nothing. The fields without it (CreateDateField, ToBeImportedField,
        ''' IsTiedToNonImportedParentField) get no such tolerance and must be present in the stream.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataField As System.Collections.Generic.List(Of FormResultData)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EntityIDField As String
        
        ''' <summary>
        ''' Carries no OptionalField, matching IsRequired on CreateDate. A result that never had its
        ''' date set holds Date.MinValue, and that value is what gets sent.
        ''' </summary>
        Private CreateDateField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FieldSchemaField As FieldSchema
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IPField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SecurityCodeField As String
        
        ''' <summary>
        ''' Defaults to False. Because the property is required, that False is written explicitly,
        ''' not left out.
        ''' </summary>
        Private ToBeImportedField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RelationToParentField As FormResultRelationship
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AttachmentsField As System.Collections.Generic.List(Of FileAttachment)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RecordIDToValidateField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DoubleOptInDetailsField As DoubleOptInDetails
        
        Private IsTiedToNonImportedParentField As Boolean
        
        ''' <summary>
        ''' The data contract serializer puts elements it cannot map to a member here and emits them
        ''' again when this object is serialized. Assigning a new object or Nothing discards those
        ''' elements. No PropertyChanged is raised for this property.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Has no Order, so it is written before every ordered member. With EmitDefaultValue false,
        ''' a Nothing ID produces no element and the receiver sees Nothing. An empty string is not
        ''' the default, so it is still written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set
                ' ReferenceEquals tests identity, not text. Assigning an equal string held in a
                ' different instance stores it and raises the event, while assigning Nothing over
                ' Nothing does nothing.
                If (Object.ReferenceEquals(Me.IDField, value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Only replacing the list instance raises PropertyChanged. Adding to or removing from the
        ''' list returned by the getter changes the data silently. An empty list is still written as
        ''' an empty element, while Nothing is omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property Data() As System.Collections.Generic.List(Of FormResultData)
            Get
                Return Me.DataField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DataField, value) <> true) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property EntityID() As String
            Get
                Return Me.EntityIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EntityIDField, value) <> true) Then
                    Me.EntityIDField = value
                    Me.RaisePropertyChanged("EntityID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes the serializer always write this member. Reading a message that lacks
        ''' it throws a SerializationException instead of leaving a default.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property CreateDate() As Date
            Get
                Return Me.CreateDateField
            End Get
            Set
                ' Date.Equals compares ticks only. A value that differs from the stored one only
                ' in Kind counts as unchanged, so it is neither stored nor announced.
                If (Me.CreateDateField.Equals(value) <> true) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The whole nested schema is omitted when Nothing. The receiver then gets Nothing, not an
        ''' empty FieldSchema.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property FieldSchema() As FieldSchema
            Get
                Return Me.FieldSchemaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FieldSchemaField, value) <> true) Then
                    Me.FieldSchemaField = value
                    Me.RaisePropertyChanged("FieldSchema")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Held as a plain string. Nothing here checks its format, and Nothing means the element is
        ''' not sent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property IP() As String
            Get
                Return Me.IPField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IPField, value) <> true) Then
                    Me.IPField = value
                    Me.RaisePropertyChanged("IP")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property SecurityCode() As String
            Get
                Return Me.SecurityCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SecurityCodeField, value) <> true) Then
                    Me.SecurityCodeField = value
                    Me.RaisePropertyChanged("SecurityCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required like CreateDate, so both True and False always travel. A message missing this
        ''' element fails to deserialize.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property ToBeImported() As Boolean
            Get
                Return Me.ToBeImportedField
            End Get
            Set
                ' Value comparison for a Boolean: assigning the value already held is a no-op with
                ' no event.
                If (Me.ToBeImportedField.Equals(value) <> true) Then
                    Me.ToBeImportedField = value
                    Me.RaisePropertyChanged("ToBeImported")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Links this result to another through a FormResultRelationship. It is left out entirely
        ''' when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public Property RelationToParent() As FormResultRelationship
            Get
                Return Me.RelationToParentField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RelationToParentField, value) <> true) Then
                    Me.RelationToParentField = value
                    Me.RaisePropertyChanged("RelationToParent")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Behaves like Data: mutating the list in place raises no event, and Nothing omits the
        ''' element while an empty list is sent as empty.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public Property Attachments() As System.Collections.Generic.List(Of FileAttachment)
            Get
                Return Me.AttachmentsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AttachmentsField, value) <> true) Then
                    Me.AttachmentsField = value
                    Me.RaisePropertyChanged("Attachments")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Written only when not Nothing. The receiver cannot tell an omitted value from one that
        ''' was never set.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public Property RecordIDToValidate() As String
            Get
                Return Me.RecordIDToValidateField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RecordIDToValidateField, value) <> true) Then
                    Me.RecordIDToValidateField = value
                    Me.RaisePropertyChanged("RecordIDToValidate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' When this is Nothing, no opt-in details are written. When it is set, its two dates are
        ''' always included, because they are required in DoubleOptInDetails.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Property DoubleOptInDetails() As DoubleOptInDetails
            Get
                Return Me.DoubleOptInDetailsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DoubleOptInDetailsField, value) <> true) Then
                    Me.DoubleOptInDetailsField = value
                    Me.RaisePropertyChanged("DoubleOptInDetails")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 12 is the highest here, so this is the last element written. As a required
        ''' Boolean, it is always present.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=12)>  _
        Public Property IsTiedToNonImportedParent() As Boolean
            Get
                Return Me.IsTiedToNonImportedParentField
            End Get
            Set
                If (Me.IsTiedToNonImportedParentField.Equals(value) <> true) Then
                    Me.IsTiedToNonImportedParentField = value
                    Me.RaisePropertyChanged("IsTiedToNonImportedParent")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Visual Basic backs this event with a hidden PropertyChangedEvent field, which
        ''' RaisePropertyChanged reads directly.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so derived classes can raise the event too. The setters call it only after
        ''' storing the new value, so a handler reading the property sees the updated value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate to a local first means a handler removed on another thread
            ' between the test and the call cannot leave a Nothing delegate to be invoked.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the delegate is Nothing and the change passes unannounced.
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Serialized in the order ID, CreateDate, Data, FormID, EntityTypeID. ID comes first because
    ''' it has no Order. CreateDate is the only member that is always written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FieldSchema", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FieldSchema
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same arrangement as in FormResult: formatter streams skip it, and only contract
        ''' serialization fills it.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String
        
        ''' <summary>
        ''' Defaults to Date.MinValue. With no OptionalField, it must exist in a formatter stream.
        ''' </summary>
        Private CreateDateField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataField As System.Collections.Generic.List(Of FieldSchemaData)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FormIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EntityTypeIDField As String
        
        ''' <summary>
        ''' Holds unrecognised schema elements so they are written back unchanged.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDField, value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required, so an unset schema date is still sent, as Date.MinValue, and a message without
        ''' it cannot be read.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property CreateDate() As Date
            Get
                Return Me.CreateDateField
            End Get
            Set
                ' Ticks-only comparison: changing just the Kind of an equal instant leaves the
                ' stored value and raises nothing.
                If (Me.CreateDateField.Equals(value) <> true) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Replacing the list raises Data, but editing its contents in place does not.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Data() As System.Collections.Generic.List(Of FieldSchemaData)
            Get
                Return Me.DataField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DataField, value) <> true) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Omitted when Nothing. An empty string is still written as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property FormID() As String
            Get
                Return Me.FormIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FormIDField, value) <> true) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property EntityTypeID() As String
            Get
                Return Me.EntityTypeIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EntityTypeIDField, value) <> true) Then
                    Me.EntityTypeIDField = value
                    Me.RaisePropertyChanged("EntityTypeID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same snapshot-then-invoke pattern as in FormResult, so a concurrent unsubscribe cannot
        ''' cause a call through Nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Members sharing an Order are written alphabetically. ChildResultID, ParentResultID and
    ''' ReferenceValue have none, so they go out in that order, ahead of ParentEntityType (3),
    ''' ClientDBParentID (4) and Relation (5). Renaming one of the first three can move its element
    ''' and break binding with a peer that expects the old position.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormResultRelationship", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FormResultRelationship
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from formatter streams, so unknown relationship elements are lost unless
        ''' contract serialization is used.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Every field in this class is optional for formatter streams, so an old stream missing
        ''' any of them still loads.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ChildResultIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParentResultIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReferenceValueField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParentEntityTypeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClientDBParentIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RelationField As ParentChildRelation
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Order, its place among the first three members depends only on its name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ChildResultID() As String
            Get
                Return Me.ChildResultIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ChildResultIDField, value) <> true) Then
                    Me.ChildResultIDField = value
                    Me.RaisePropertyChanged("ChildResultID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Omitted when Nothing, so a relationship may travel with only some of its identifiers
        ''' filled in.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ParentResultID() As String
            Get
                Return Me.ParentResultIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ParentResultIDField, value) <> true) Then
                    Me.ParentResultIDField = value
                    Me.RaisePropertyChanged("ParentResultID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ReferenceValue() As String
            Get
                Return Me.ReferenceValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ReferenceValueField, value) <> true) Then
                    Me.ReferenceValueField = value
                    Me.RaisePropertyChanged("ReferenceValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property ParentEntityType() As String
            Get
                Return Me.ParentEntityTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ParentEntityTypeField, value) <> true) Then
                    Me.ParentEntityTypeField = value
                    Me.RaisePropertyChanged("ParentEntityType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property ClientDBParentID() As String
            Get
                Return Me.ClientDBParentIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClientDBParentIDField, value) <> true) Then
                    Me.ClientDBParentIDField = value
                    Me.RaisePropertyChanged("ClientDBParentID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Its type, ParentChildRelation, is not defined in this file. The setter still uses an
        ''' identity comparison to decide whether to raise Relation.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property Relation() As ParentChildRelation
            Get
                Return Me.RelationField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RelationField, value) <> true) Then
                    Me.RelationField = value
                    Me.RaisePropertyChanged("Relation")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Raises only when a handler is attached, using a local copy of the delegate.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Written in the order ID, FileName, FormResultID, APIKey, Size, Description. Size is the only
    ''' member always emitted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FileAttachment", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FileAttachment
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Only contract serialization fills this. Binary or SOAP formatting leaves it out.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FileNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FormResultIDField As String
        
        ''' <summary>
        ''' An ordinary string member, serialized together with the other members whenever it is not
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private APIKeyField As String
        
        ''' <summary>
        ''' Stored as an Integer, so it can represent at most Integer.MaxValue. It has no
        ''' OptionalField, so it must appear in formatter streams.
        ''' </summary>
        Private SizeField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescriptionField As String
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDField, value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property FileName() As String
            Get
                Return Me.FileNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FileNameField, value) <> true) Then
                    Me.FileNameField = value
                    Me.RaisePropertyChanged("FileName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property FormResultID() As String
            Get
                Return Me.FormResultIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FormResultIDField, value) <> true) Then
                    Me.FormResultIDField = value
                    Me.RaisePropertyChanged("FormResultID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property APIKey() As String
            Get
                Return Me.APIKeyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.APIKeyField, value) <> true) Then
                    Me.APIKeyField = value
                    Me.RaisePropertyChanged("APIKey")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required, so an attachment whose size was never set is sent with 0. A receiver cannot
        ''' tell that apart from a real zero-length file.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property Size() As Integer
            Get
                Return Me.SizeField
            End Get
            Set
                ' Integer equality: assigning the current size again is a no-op and raises
                ' nothing.
                If (Me.SizeField.Equals(value) <> true) Then
                    Me.SizeField = value
                    Me.RaisePropertyChanged("Size")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing description is omitted, and an empty one is sent as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DescriptionField, value) <> true) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same guarded invocation as the other contracts: nothing happens when no handler is
        ''' attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds two IP-and-date pairs, written as IP1, Date1, IP2, Date2. The IPs are dropped when
    ''' Nothing, but both dates are required. A details object with only its first pair filled
    ''' therefore still sends Date2 as Date.MinValue.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DoubleOptInDetails", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class DoubleOptInDetails
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Kept out of formatter streams, like the other extension fields.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IP1Field As String
        
        ''' <summary>
        ''' Both date fields lack OptionalField, so formatter streams must contain them. Each
        ''' defaults to Date.MinValue.
        ''' </summary>
        Private Date1Field As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IP2Field As String
        
        Private Date2Field As Date
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Has no Order, so it is written first. It is omitted when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property IP1() As String
            Get
                Return Me.IP1Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.IP1Field, value) <> true) Then
                    Me.IP1Field = value
                    Me.RaisePropertyChanged("IP1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required: always written, and a message without it cannot be deserialized.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property Date1() As Date
            Get
                Return Me.Date1Field
            End Get
            Set
                ' The ticks-only comparison means a Date1 that differs only in Kind is ignored.
                If (Me.Date1Field.Equals(value) <> true) Then
                    Me.Date1Field = value
                    Me.RaisePropertyChanged("Date1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional like IP1. A second IP can be absent while Date2 is still present.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property IP2() As String
            Get
                Return Me.IP2Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.IP2Field, value) <> true) Then
                    Me.IP2Field = value
                    Me.RaisePropertyChanged("IP2")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required like Date1. An unset Date2 is sent as Date.MinValue, not left out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property Date2() As Date
            Get
                Return Me.Date2Field
            End Get
            Set
                If (Me.Date2Field.Equals(value) <> true) Then
                    Me.Date2Field = value
                    Me.RaisePropertyChanged("Date2")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Snapshots the delegate before invoking, so handlers removed concurrently cannot cause a
        ''' call through Nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
