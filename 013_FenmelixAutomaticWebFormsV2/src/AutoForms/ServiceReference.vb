' Defines five data contract classes whose values are exchanged with a service through data
' contract serialization: opt-in addresses with dates, a file description with its bytes, a record
' reference with an integer table type, and form import settings with a nested settings object.
' Each class keeps one private backing field per member. Each public property setter stores a
' value and raises PropertyChanged only when the value differs from the stored one. An
' ExtensionData slot carries unknown elements through a read-and-write cycle. The Name, Namespace,
' Order and IsRequired settings fix the element names, their sequence and which elements must be
' present when an instance is read back.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace AutoForms
    
    ''' <summary>
    ''' The Name and Namespace in DataContract are what the other side matches on, so renaming the
    ''' class leaves the wire format alone while editing these values does not. Serializable also
    ''' enables the runtime serialization path, where the NonSerialized and OptionalField marks on
    ''' the fields apply. DebuggerStepThrough makes the debugger step over these members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DoubleOptInDetails", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class DoubleOptInDetails
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Left out of runtime serialization. Under the data contract serializer its contents
        ''' travel through the ExtensionData property instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a runtime-serialized stream that lacks this field still deserialize,
        ''' leaving the field Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IP1Field As String
        
        ''' <summary>
        ''' The Date fields carry no OptionalField mark, so the runtime serialization path treats
        ''' them as part of every stream. An unset Date holds DateTime.MinValue.
        ''' </summary>
        Private Date1Field As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IP2Field As String
        
        Private Date2Field As Date
        
        ''' <summary>
        ''' Holds elements the serializer read but has no member for, and writes them back on the
        ''' next serialization. An instance can therefore pass through this contract without losing
        ''' members it does not know. Browsable(false) hides it from designer property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Without an Order, IP1 is written before every ordered member, so the element sequence is
        ''' IP1, Date1 (1), IP2 (2), Date2 (3). EmitDefaultValue false drops the element when IP1 is
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property IP1() As String
            Get
                Return Me.IP1Field
            End Get
            Set
                ' ReferenceEquals compares instances, not text. A different String object holding
                ' the same characters counts as a change, is stored and raises the event.
                ' Assigning Nothing over Nothing does nothing.
                If (Object.ReferenceEquals(Me.IP1Field, value) <> true) Then
                    Me.IP1Field = value
                    Me.RaisePropertyChanged("IP1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes reading fail when the Date1 element is absent. EmitDefaultValue stays
        ''' at its default, so an unset Date1 is still written, as DateTime.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property Date1() As Date
            Get
                Return Me.Date1Field
            End Get
            Set
                ' DateTime.Equals compares ticks only. A value with the same ticks but a different
                ' Kind is therefore treated as unchanged: it is neither stored nor announced.
                If (Me.Date1Field.Equals(value) <> true) Then
                    Me.Date1Field = value
                    Me.RaisePropertyChanged("Date1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Omitted from the output when Nothing, and read as Nothing when absent, because it is not
        ''' required.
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
        ''' Required on read and always written, like Date1.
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
        
        ''' <summary>
        ''' Raised by RaisePropertyChanged after a setter has already stored the new value, so
        ''' handlers that read the property see the updated value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so derived classes can announce their own changes. The name is passed through
        ''' unchecked. RaiseEvent does nothing when no handler is attached. Handlers run
        ''' synchronously before the calling setter returns.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a FileAttachment description with the file's raw bytes. Neither member is required,
    ''' and each is omitted from the output when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DownloadFile", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class DownloadFile
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' FileAttachment is a data contract type defined elsewhere in this namespace. Only the
        ''' reference is held here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FileAttachmentField As FileAttachment
        
        ''' <summary>
        ''' Stores the caller's array as is, so later writes into that array are visible through
        ''' Content.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ContentField() As Byte
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unordered, so it is written before Content (Order 1).
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property FileAttachment() As FileAttachment
            Get
                Return Me.FileAttachmentField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FileAttachmentField, value) <> true) Then
                    Me.FileAttachmentField = value
                    Me.RaisePropertyChanged("FileAttachment")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property Content() As Byte()
            Get
                Return Me.ContentField
            End Get
            Set
                ' Arrays compare by reference. Content(0) = 5 changes a byte but raises nothing,
                ' because the setter never runs. Content = otherBytes stores the new array and
                ' raises "Content". An empty array is a distinct non-Nothing value and is written.
                If (Object.ReferenceEquals(Me.ContentField, value) <> true) Then
                    Me.ContentField = value
                    Me.RaisePropertyChanged("Content")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Identifies a record by a string ID plus an integer TableType. This class attaches no meaning
    ''' to the TableType values.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ACTRecordInfo", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class ACTRecordInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String
        
        ''' <summary>
        ''' An Integer starts at 0, and TableType is required and emits defaults, so a fresh
        ''' instance serializes TableType as 0.
        ''' </summary>
        Private TableTypeField As Integer
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' ID and TableType both lack an Order, so they are written alphabetically: ID, then
        ''' TableType.
        ''' </summary>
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
        ''' Reading fails if the TableType element is missing. No range check is made, and any
        ''' Integer is accepted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property TableType() As Integer
            Get
                Return Me.TableTypeField
            End Get
            Set
                ' Integer.Equals compares values, so assigning the current number, for example 3
                ' over 3, raises nothing.
                If (Me.TableTypeField.Equals(value) <> true) Then
                    Me.TableTypeField = value
                    Me.RaisePropertyChanged("TableType")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps one settings record: its ID, the FormID it belongs to, the nested Data object, and
    ''' create and edit dates. The dates are kept as strings, so no date parsing or format rule
    ''' applies in this class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormImportSettings", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FormImportSettings
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Every field of this class is optional. An empty stream member leaves it Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataField As FormImportSettingsData
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FormIDField As String
        
        ''' <summary>
        ''' Held as text. Whatever string the service sends is stored unchanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CreateDateField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EditDateField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unordered, so ID comes first. Data, FormID, CreateDate and EditDate follow in Order 1 to
        ''' 4.
        ''' </summary>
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
        Public Property Data() As FormImportSettingsData
            Get
                Return Me.DataField
            End Get
            Set
                ' Only replacing the whole FormImportSettingsData instance raises "Data" here.
                ' Changing a property on the nested object raises that object's own
                ' PropertyChanged event, not this one.
                If (Object.ReferenceEquals(Me.DataField, value) <> true) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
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
        
        ''' <summary>
        ''' Compared by reference like every other string member. Setting the same text from a new
        ''' string still raises "CreateDate".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property CreateDate() As String
            Get
                Return Me.CreateDateField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CreateDateField, value) <> true) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property EditDate() As String
            Get
                Return Me.EditDateField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EditDateField, value) <> true) Then
                    Me.EditDateField = value
                    Me.RaisePropertyChanged("EditDate")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries the flags and identifiers that drive one form import. It also nests
    ''' RecordManagerSettings and the DuplicateManagementAction choice. The Boolean flags and the
    ''' enum are required. All string and object members are optional and omitted when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormImportSettingsData", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FormImportSettingsData
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Boolean fields default to False. Because they are required and emit defaults, a new
        ''' instance writes each of them as false.
        ''' </summary>
        Private IsAutomaticField As Boolean
        
        Private CreateNewGroupField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HistoryIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HistoryOptinIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RegardingSyntaxField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GroupIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GroupNameSyntaxField As String
        
        Private DisplayLookupField As Boolean
        
        ''' <summary>
        ''' Stored as a single string. Any splitting into separate field names happens outside this
        ''' class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DuplicateCheckFieldsField As String
        
        ''' <summary>
        ''' An enum field starts at the enum's zero value until it is set, and that value is written
        ''' because the member is required.
        ''' </summary>
        Private DuplicateManagementActionField As DuplicateManagementAction
        
        ''' <summary>
        ''' The property exposing this field is itself named ValidationURLField, so the backing
        ''' field ends in FieldField.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidationURLFieldField As String
        
        Private ValidationImportDirectlyField As Boolean
        
        ''' <summary>
        ''' RecordManagerSettings is defined elsewhere. Only the reference is stored, and nested
        ''' changes are not forwarded.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RecordManagerSettingsField As RecordManagerSettings
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HistoryConsentsIDField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsAutomatic has no Order, so it is written first. The remaining members follow Order 1
        ''' to 13, from CreateNewGroup to HistoryConsentsID.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IsAutomatic() As Boolean
            Get
                Return Me.IsAutomaticField
            End Get
            Set
                ' Boolean.Equals means setting True over True is silent. Only a real flip stores
                ' the value and raises "IsAutomatic".
                If (Me.IsAutomaticField.Equals(value) <> true) Then
                    Me.IsAutomaticField = value
                    Me.RaisePropertyChanged("IsAutomatic")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required, so reading fails when the CreateNewGroup element is absent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property CreateNewGroup() As Boolean
            Get
                Return Me.CreateNewGroupField
            End Get
            Set
                If (Me.CreateNewGroupField.Equals(value) <> true) Then
                    Me.CreateNewGroupField = value
                    Me.RaisePropertyChanged("CreateNewGroup")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property HistoryID() As String
            Get
                Return Me.HistoryIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HistoryIDField, value) <> true) Then
                    Me.HistoryIDField = value
                    Me.RaisePropertyChanged("HistoryID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property HistoryOptinID() As String
            Get
                Return Me.HistoryOptinIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HistoryOptinIDField, value) <> true) Then
                    Me.HistoryOptinIDField = value
                    Me.RaisePropertyChanged("HistoryOptinID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' An optional string, emitted only when not Nothing. Its content is passed through without
        ''' interpretation.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property RegardingSyntax() As String
            Get
                Return Me.RegardingSyntaxField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RegardingSyntaxField, value) <> true) Then
                    Me.RegardingSyntaxField = value
                    Me.RaisePropertyChanged("RegardingSyntax")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property GroupID() As String
            Get
                Return Me.GroupIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GroupIDField, value) <> true) Then
                    Me.GroupIDField = value
                    Me.RaisePropertyChanged("GroupID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property GroupNameSyntax() As String
            Get
                Return Me.GroupNameSyntaxField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GroupNameSyntaxField, value) <> true) Then
                    Me.GroupNameSyntaxField = value
                    Me.RaisePropertyChanged("GroupNameSyntax")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required like the other flags. An unset DisplayLookup is written as false.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property DisplayLookup() As Boolean
            Get
                Return Me.DisplayLookupField
            End Get
            Set
                If (Me.DisplayLookupField.Equals(value) <> true) Then
                    Me.DisplayLookupField = value
                    Me.RaisePropertyChanged("DisplayLookup")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public Property DuplicateCheckFields() As String
            Get
                Return Me.DuplicateCheckFieldsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DuplicateCheckFieldsField, value) <> true) Then
                    Me.DuplicateCheckFieldsField = value
                    Me.RaisePropertyChanged("DuplicateCheckFields")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The property shares its type's name, so inside this class the name
        ''' DuplicateManagementAction in the As clause refers to the enum type.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=9)>  _
        Public Property DuplicateManagementAction() As DuplicateManagementAction
            Get
                Return Me.DuplicateManagementActionField
            End Get
            Set
                ' Equals on an enum compares the underlying values, so reassigning the current
                ' member raises nothing.
                If (Me.DuplicateManagementActionField.Equals(value) <> true) Then
                    Me.DuplicateManagementActionField = value
                    Me.RaisePropertyChanged("DuplicateManagementAction")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public Property ValidationURLField() As String
            Get
                Return Me.ValidationURLFieldField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ValidationURLFieldField, value) <> true) Then
                    Me.ValidationURLFieldField = value
                    Me.RaisePropertyChanged("ValidationURLField")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required and always written. A missing element on read fails deserialization, just as
        ''' for the other Boolean members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=11)>  _
        Public Property ValidationImportDirectly() As Boolean
            Get
                Return Me.ValidationImportDirectlyField
            End Get
            Set
                If (Me.ValidationImportDirectlyField.Equals(value) <> true) Then
                    Me.ValidationImportDirectlyField = value
                    Me.RaisePropertyChanged("ValidationImportDirectly")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 12, so RecordManagerSettings is written just before HistoryConsentsID, the last
        ''' element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public Property RecordManagerSettings() As RecordManagerSettings
            Get
                Return Me.RecordManagerSettingsField
            End Get
            Set
                ' Only assigning a different instance raises "RecordManagerSettings". Editing the
                ' current instance in place is silent here.
                If (Object.ReferenceEquals(Me.RecordManagerSettingsField, value) <> true) Then
                    Me.RecordManagerSettingsField = value
                    Me.RaisePropertyChanged("RecordManagerSettings")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 13 puts HistoryConsentsID last in the element sequence. When Nothing, it is left
        ''' out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public Property HistoryConsentsID() As String
            Get
                Return Me.HistoryConsentsIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HistoryConsentsIDField, value) <> true) Then
                    Me.HistoryConsentsIDField = value
                    Me.RaisePropertyChanged("HistoryConsentsID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Not serialized, so handlers attached to this event are not carried along when the object
        ''' is written.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Setters call this after storing their new value, so a handler always reads the updated
        ''' state.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
