' Carries one stored record as a data contract: string identifiers, creation and edit dates, two
' Boolean flags, nested settings objects and lists of field definitions and pages. Each public
' property wraps one private backing field, and DataContractSerializer reads and writes those
' properties in the sequence set by their Order values. Every setter stores a new value only when
' it differs from the current one and then raises PropertyChanged with the property's name, so
' bound listeners are told about real changes. Elements the contract does not know are kept in
' ExtensionData, so they survive a read-and-write round trip.
Imports System.Runtime.Serialization

Namespace AutoForms
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these accessors. DataContract fixes the
    ''' element name and XML namespace used on the wire, independent of the .NET class name.
    ''' Serializable lets the class also pass through the formatter path, which works on the private
    ''' fields rather than on the data-member properties.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AutoFormV2", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class AutoFormV2
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Marked NonSerialized so the formatter path skips it; the data-contract path fills and
        ''' writes it through the ExtensionData property instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets the formatter path deserialize a stream that lacks this field,
        ''' leaving it Nothing instead of failing. All the reference-type fields below carry the
        ''' same mark.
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
        ''' CreateDateField, EditDateField, isPrivateAccessField and NoCaptchaField lack
        ''' OptionalField, so under the formatter path a stream missing any of them is not tolerated
        ''' the same way.
        ''' </summary>
        Private CreateDateField As Date
        
        Private EditDateField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FieldDetailsAndSchemasField As List(Of FieldDetailsAndSchema)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataField As AutoFormDataV2
        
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
        Private ReturnURLSettingsField As ReturnURLSettings
        
        Private isPrivateAccessField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UseCredentialFromField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VersionField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DoubleOptinSettingsField As DoubleOptInSettings
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberSettingsField As TicketNumberSettings
        
        Private NoCaptchaField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DisplayNameField As String
        
        ''' <summary>
        ''' On read, the data-contract serializer stores unknown elements here; on write, it emits
        ''' them again. Replacing or clearing this object drops that preserved data.
        ''' Browsable(false) hides it from property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Without an Order value, this member is written before all the ordered ones. With
        ''' EmitDefaultValue false, a Nothing ID produces no element at all rather than an empty or
        ''' nil one.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ID As String
            Get
                Return Me.IDField
            End Get
            Set
                ' ReferenceEquals compares string instances, not text. Assigning the identical
                ' instance does nothing, and assigning Nothing when the field is already Nothing
                ' raises nothing. A different instance holding the same characters counts as a
                ' change and still raises PropertyChanged. All the string and object setters below
                ' follow this same rule.
                If (Object.ReferenceEquals(Me.IDField, value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 places APIKey right after ID. Later members follow in ascending Order up to 22.
        ''' Changing these numbers changes element order, which readers that expect the old sequence
        ''' would reject or misread.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property APIKey As String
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
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Name As String
            Get
                Return Me.NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property DatabaseName As String
            Get
                Return Me.DatabaseNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DatabaseNameField, value) <> true) Then
                    Me.DatabaseNameField = value
                    Me.RaisePropertyChanged("DatabaseName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired true makes deserialization throw when the CreateDate element is absent.
        ''' Because a Date is never Nothing, an unset value is still written as the default date.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property CreateDate As Date
            Get
                Return Me.CreateDateField
            End Get
            Set
                ' Date.Equals compares only ticks, ignoring Kind. Setting a Utc value with the
                ' same ticks as the stored Local value therefore raises no event and keeps the old
                ' Kind.
                If (Me.CreateDateField.Equals(value) <> true) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property EditDate As Date
            Get
                Return Me.EditDateField
            End Get
            Set
                If (Me.EditDateField.Equals(value) <> true) Then
                    Me.EditDateField = value
                    Me.RaisePropertyChanged("EditDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The list is held by reference and never copied. Adding or removing items in the returned
        ''' list changes this object's state without raising PropertyChanged.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property FieldDetailsAndSchemas As List(Of FieldDetailsAndSchema)
            Get
                Return Me.FieldDetailsAndSchemasField
            End Get
            Set
                ' Only replacing the whole list passes this test. Assigning the same list back
                ' after editing it raises nothing.
                If (Object.ReferenceEquals(Me.FieldDetailsAndSchemasField, value) <> true) Then
                    Me.FieldDetailsAndSchemasField = value
                    Me.RaisePropertyChanged("FieldDetailsAndSchemas")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Data and the other nested contract types are compared by reference too. Edits made
        ''' inside them are not reported by this class.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Property Data As AutoFormDataV2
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
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public Property FieldSchemaID As String
            Get
                Return Me.FieldSchemaIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FieldSchemaIDField, value) <> true) Then
                    Me.FieldSchemaIDField = value
                    Me.RaisePropertyChanged("FieldSchemaID")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public Property FieldDetailsID As String
            Get
                Return Me.FieldDetailsIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FieldDetailsIDField, value) <> true) Then
                    Me.FieldDetailsIDField = value
                    Me.RaisePropertyChanged("FieldDetailsID")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public Property StyleID As String
            Get
                Return Me.StyleIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StyleIDField, value) <> true) Then
                    Me.StyleIDField = value
                    Me.RaisePropertyChanged("StyleID")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Property EntityTypeID As String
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
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public Property CustomTableInfo As FormCustomTableInfo
            Get
                Return Me.CustomTableInfoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CustomTableInfoField, value) <> true) Then
                    Me.CustomTableInfoField = value
                    Me.RaisePropertyChanged("CustomTableInfo")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=13)>  _
        Public Property Pages As List(Of AutoFormPage)
            Get
                Return Me.PagesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PagesField, value) <> true) Then
                    Me.PagesField = value
                    Me.RaisePropertyChanged("Pages")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=14)>  _
        Public Property CustomStyleSheetContent As String
            Get
                Return Me.CustomStyleSheetContentField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CustomStyleSheetContentField, value) <> true) Then
                    Me.CustomStyleSheetContentField = value
                    Me.RaisePropertyChanged("CustomStyleSheetContent")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=15)>  _
        Public Property ReturnURLSettings As ReturnURLSettings
            Get
                Return Me.ReturnURLSettingsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ReturnURLSettingsField, value) <> true) Then
                    Me.ReturnURLSettingsField = value
                    Me.RaisePropertyChanged("ReturnURLSettings")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required like the dates. As a Boolean it always has a value, so False is written
        ''' explicitly rather than omitted.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=true, Order:=16)>  _
        Public Property isPrivateAccess As Boolean
            Get
                Return Me.isPrivateAccessField
            End Get
            Set
                ' Boolean.Equals compares values, so assigning False over False raises no event.
                If (Me.isPrivateAccessField.Equals(value) <> true) Then
                    Me.isPrivateAccessField = value
                    Me.RaisePropertyChanged("isPrivateAccess")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=17)>  _
        Public Property UseCredentialFrom As String
            Get
                Return Me.UseCredentialFromField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UseCredentialFromField, value) <> true) Then
                    Me.UseCredentialFromField = value
                    Me.RaisePropertyChanged("UseCredentialFrom")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=18)>  _
        Public Property Version As String
            Get
                Return Me.VersionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VersionField, value) <> true) Then
                    Me.VersionField = value
                    Me.RaisePropertyChanged("Version")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=19)>  _
        Public Property DoubleOptinSettings As DoubleOptInSettings
            Get
                Return Me.DoubleOptinSettingsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DoubleOptinSettingsField, value) <> true) Then
                    Me.DoubleOptinSettingsField = value
                    Me.RaisePropertyChanged("DoubleOptinSettings")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=20)>  _
        Public Property TicketNumberSettings As TicketNumberSettings
            Get
                Return Me.TicketNumberSettingsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TicketNumberSettingsField, value) <> true) Then
                    Me.TicketNumberSettingsField = value
                    Me.RaisePropertyChanged("TicketNumberSettings")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required and always written. This is the last non-string member in the ordered sequence.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=true, Order:=21)>  _
        Public Property NoCaptcha As Boolean
            Get
                Return Me.NoCaptchaField
            End Get
            Set
                If (Me.NoCaptchaField.Equals(value) <> true) Then
                    Me.NoCaptchaField = value
                    Me.RaisePropertyChanged("NoCaptcha")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 22 makes DisplayName the final element this contract writes, ahead of any
        ''' preserved extension data.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=22)>  _
        Public Property DisplayName As String
            Get
                Return Me.DisplayNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DisplayNameField, value) <> true) Then
                    Me.DisplayNameField = value
                    Me.RaisePropertyChanged("DisplayName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by RaisePropertyChanged after every accepted setter change. It carries only the
        ''' property name, not the old or new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so derived classes can report changes to their own added properties through
        ''' the same event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The setters call this after assigning the backing field, so handlers that read the
            ' property see the new value. In Visual Basic, RaiseEvent with no subscribers does
            ' nothing, so no null check is needed.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
