' Declares serializable data contracts for e-mail notification settings, activity template schemes
' with their activity templates, and customer user accounts, all bound to one contract namespace
' so their XML element names match the peer they are exchanged with. Each class keeps its values
' in private backing fields and exposes them through properties that raise PropertyChanged only
' when the stored value differs. Unrecognized incoming elements are kept in ExtensionData so they
' survive a read-then-write round trip. ActivityTemplateScheme is the one type that nests another,
' holding a list of ActivityTemplate instances. No class depends on a call order: each instance is
' usable right after construction, with Nothing strings, zero numbers and default dates.
Namespace AutoForms
    
    ''' <summary>
    ''' The DataContract Name and Namespace, not the class name, decide the XML element names.
    ''' Renaming the class therefore leaves the wire format alone, while changing Name or Namespace
    ''' breaks compatibility with existing messages. SerializableAttribute also lets formatters that
    ''' work on fields, rather than on DataMember properties, handle the type. DebuggerStepThrough
    ''' makes the debugger step over these members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EmailNotification", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class EmailNotification
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Marked NonSerialized so field-based formatters skip the leftover elements; the data
        ''' contract serializer carries them only through the ExtensionData property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a field-based formatter accept a stream that lacks this field,
        ''' leaving it Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        Private WithDataField As Boolean
        
        ''' <summary>
        ''' Holds elements received for this contract that match none of its members. The serializer
        ''' fills it on read and writes it back on write, so members a peer knows but this class
        ''' lacks are not lost when an instance is sent back. Browsable(False) hides it from
        ''' property grids.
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
        ''' With EmitDefaultValue False, a Nothing value produces no Email element at all, while an
        ''' empty string is still written; on read, a missing element leaves the property Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                ' Compares references, not text. Assigning an equal string held in a different
                ' instance still stores it and raises PropertyChanged, while reassigning the same
                ' instance does nothing.
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' With IsRequired True, deserialization throws if the incoming XML has no WithData
        ''' element, and because default values are emitted, False is still written. Neither member
        ''' here has an Order, so they sort alphabetically and the element sequence is Email, then
        ''' WithData.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property WithData() As Boolean
            Get
                Return Me.WithDataField
            End Get
            Set
                ' Compares by value: setting True when the field already holds True raises no
                ' event.
                If (Me.WithDataField.Equals(value) <> true) Then
                    Me.WithDataField = value
                    Me.RaisePropertyChanged("WithData")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the setters only after the backing field has been updated, so a handler that
        ''' reads the property sees the new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so a setter costs only the
            ' comparison and the assignment on instances nobody observes.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a ReferenceField string with a list of ActivityTemplate contracts; each template is
    ''' serialized inside this element using its own contract.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ActivityTemplateScheme", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class ActivityTemplateScheme
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReferenceFieldField As String
        
        ''' <summary>
        ''' The list starts as Nothing, not empty, so a caller must create and assign it before
        ''' adding templates.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ActivityTemplatesField As System.Collections.Generic.List(Of ActivityTemplate)
        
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
        ''' Has no Order, so it is written before ActivityTemplates, which has Order 1. The data
        ''' contract serializer always places members without an Order ahead of ordered ones.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ReferenceField() As String
            Get
                Return Me.ReferenceFieldField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ReferenceFieldField, value) <> true) Then
                    Me.ReferenceFieldField = value
                    Me.RaisePropertyChanged("ReferenceField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property ActivityTemplates() As System.Collections.Generic.List(Of ActivityTemplate)
            Get
                Return Me.ActivityTemplatesField
            End Get
            Set
                ' Only replacing the whole list raises PropertyChanged; Add, Remove or Clear on
                ' the existing list change its contents with no notification. When the list is
                ' Nothing, EmitDefaultValue False omits the element, while an empty list is
                ' written as an empty element.
                If (Object.ReferenceEquals(Me.ActivityTemplatesField, value) <> true) Then
                    Me.ActivityTemplatesField = value
                    Me.RaisePropertyChanged("ActivityTemplates")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries the settings for one activity. Its eight Integer, Date and Boolean members are
    ''' required on the wire, while its four strings are left out when Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ActivityTemplate", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class ActivityTemplate
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Value-type fields start at zero, False or Date's default value. Because their
        ''' DataMembers are IsRequired, those defaults are written even when a caller never sets
        ''' them.
        ''' </summary>
        Private ActivityTypeIDField As Integer
        
        Private DaysAfterField As Integer
        
        Private TimeField As Date
        
        Private DurationField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RegardingField As String
        
        Private PriorityIDField As Integer
        
        Private LeadMinutesField As Integer
        
        Private ColorField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SchedForIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReferenceFieldValueField As String
        
        Private isTimelessField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ActivitySeriesIDField As String
        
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
        ''' ActivityTypeID, DaysAfter and Time have no Order, so they are written first,
        ''' alphabetically. Duration (Order 3) through ActivitySeriesID (Order 11) follow. No member
        ''' uses Order 1 or 2; the numbers only sort members and do not affect element names.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ActivityTypeID() As Integer
            Get
                Return Me.ActivityTypeIDField
            End Get
            Set
                If (Me.ActivityTypeIDField.Equals(value) <> true) Then
                    Me.ActivityTypeIDField = value
                    Me.RaisePropertyChanged("ActivityTypeID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property DaysAfter() As Integer
            Get
                Return Me.DaysAfterField
            End Get
            Set
                If (Me.DaysAfterField.Equals(value) <> true) Then
                    Me.DaysAfterField = value
                    Me.RaisePropertyChanged("DaysAfter")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Time() As Date
            Get
                Return Me.TimeField
            End Get
            Set
                ' Date.Equals compares ticks only. Assigning the same clock time with a different
                ' Kind, Local versus Utc, counts as unchanged: the old Kind is kept and no event
                ' is raised.
                If (Me.TimeField.Equals(value) <> true) Then
                    Me.TimeField = value
                    Me.RaisePropertyChanged("Time")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The serializer reads elements in the sorted sequence. A peer that sends Duration ahead
        ''' of ActivityTypeID, DaysAfter or Time would leave those required members unmatched, and
        ''' the read would fail.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property Duration() As Integer
            Get
                Return Me.DurationField
            End Get
            Set
                If (Me.DurationField.Equals(value) <> true) Then
                    Me.DurationField = value
                    Me.RaisePropertyChanged("Duration")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing value leaves out the Regarding element, while an empty string keeps it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property Regarding() As String
            Get
                Return Me.RegardingField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RegardingField, value) <> true) Then
                    Me.RegardingField = value
                    Me.RaisePropertyChanged("Regarding")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No range is checked here or on LeadMinutes, so negative or very large values are stored
        ''' and sent as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property PriorityID() As Integer
            Get
                Return Me.PriorityIDField
            End Get
            Set
                If (Me.PriorityIDField.Equals(value) <> true) Then
                    Me.PriorityIDField = value
                    Me.RaisePropertyChanged("PriorityID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property LeadMinutes() As Integer
            Get
                Return Me.LeadMinutesField
            End Get
            Set
                If (Me.LeadMinutesField.Equals(value) <> true) Then
                    Me.LeadMinutesField = value
                    Me.RaisePropertyChanged("LeadMinutes")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property Color() As Integer
            Get
                Return Me.ColorField
            End Get
            Set
                ' Color is a plain Integer, and the setter stores whatever number it receives.
                If (Me.ColorField.Equals(value) <> true) Then
                    Me.ColorField = value
                    Me.RaisePropertyChanged("Color")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public Property SchedForID() As String
            Get
                Return Me.SchedForIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SchedForIDField, value) <> true) Then
                    Me.SchedForIDField = value
                    Me.RaisePropertyChanged("SchedForID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public Property ReferenceFieldValue() As String
            Get
                Return Me.ReferenceFieldValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ReferenceFieldValueField, value) <> true) Then
                    Me.ReferenceFieldValueField = value
                    Me.RaisePropertyChanged("ReferenceFieldValue")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Written under the name isTimeless exactly as cased, because the DataMember sets no Name
        ''' and the property name is used.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)>  _
        Public Property isTimeless() As Boolean
            Get
                Return Me.isTimelessField
            End Get
            Set
                If (Me.isTimelessField.Equals(value) <> true) Then
                    Me.isTimelessField = value
                    Me.RaisePropertyChanged("isTimeless")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Has the highest Order in this contract, so a member given a larger Order would be
        ''' written after it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Property ActivitySeriesID() As String
            Get
                Return Me.ActivitySeriesIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ActivitySeriesIDField, value) <> true) Then
                    Me.ActivitySeriesIDField = value
                    Me.RaisePropertyChanged("ActivitySeriesID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a derived class can raise the same event for its own properties.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds one customer account: eight contact and service strings, four quota integers, four
    ''' dates and a logo flag. The strings are left out of the XML when Nothing, while every
    ''' Integer, Date and Boolean member is required.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CustomerUser", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class CustomerUser
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Skipped by field-based formatters, as in the other contracts; only the data contract
        ''' serializer round-trips it.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private APIKeyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FirstNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ServiceTypeField As String
        
        ''' <summary>
        ''' The integer, date and boolean fields lack OptionalField, unlike the strings above them.
        ''' </summary>
        Private MaxDatabasesField As Integer
        
        Private AttachmentQuotaField As Integer
        
        Private UploadRecordQuotaField As Integer
        
        Private DateStartField As Date
        
        Private DateEndField As Date
        
        Private CreateDateField As Date
        
        Private EditDateField As Date
        
        Private ImportCountLeftField As Integer
        
        Private HideLogoField As Boolean
        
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
        ''' APIKey, Company, CustomerID, FirstName, LastName and Phone have no Order, so they are
        ''' written first in ordinal alphabetical order; APIKey comes before Company because A sorts
        ''' before C. Email follows at Order 6, and the remaining members run up to HideLogo at
        ''' Order 16.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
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
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Company() As String
            Get
                Return Me.CompanyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CompanyField, value) <> true) Then
                    Me.CompanyField = value
                    Me.RaisePropertyChanged("Company")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property CustomerID() As String
            Get
                Return Me.CustomerIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CustomerIDField, value) <> true) Then
                    Me.CustomerIDField = value
                    Me.RaisePropertyChanged("CustomerID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property FirstName() As String
            Get
                Return Me.FirstNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FirstNameField, value) <> true) Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property LastName() As String
            Get
                Return Me.LastNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastNameField, value) <> true) Then
                    Me.LastNameField = value
                    Me.RaisePropertyChanged("LastName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Phone() As String
            Get
                Return Me.PhoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PhoneField, value) <> true) Then
                    Me.PhoneField = value
                    Me.RaisePropertyChanged("Phone")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 6 sets only a relative position. It does not count the six unordered members
        ''' before it, so gaps or overlaps in the numbering change nothing else.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Property ServiceType() As String
            Get
                Return Me.ServiceTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ServiceTypeField, value) <> true) Then
                    Me.ServiceTypeField = value
                    Me.RaisePropertyChanged("ServiceType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Quota values are accepted as any Integer; this class neither caps them nor keeps
        ''' ImportCountLeft within them.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property MaxDatabases() As Integer
            Get
                Return Me.MaxDatabasesField
            End Get
            Set
                If (Me.MaxDatabasesField.Equals(value) <> true) Then
                    Me.MaxDatabasesField = value
                    Me.RaisePropertyChanged("MaxDatabases")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=9)>  _
        Public Property AttachmentQuota() As Integer
            Get
                Return Me.AttachmentQuotaField
            End Get
            Set
                If (Me.AttachmentQuotaField.Equals(value) <> true) Then
                    Me.AttachmentQuotaField = value
                    Me.RaisePropertyChanged("AttachmentQuota")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)>  _
        Public Property UploadRecordQuota() As Integer
            Get
                Return Me.UploadRecordQuotaField
            End Get
            Set
                If (Me.UploadRecordQuotaField.Equals(value) <> true) Then
                    Me.UploadRecordQuotaField = value
                    Me.RaisePropertyChanged("UploadRecordQuota")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=11)>  _
        Public Property DateStart() As Date
            Get
                Return Me.DateStartField
            End Get
            Set
                ' No check ties DateStart to DateEnd, so a DateEnd earlier than DateStart is
                ' stored and sent as given.
                If (Me.DateStartField.Equals(value) <> true) Then
                    Me.DateStartField = value
                    Me.RaisePropertyChanged("DateStart")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=12)>  _
        Public Property DateEnd() As Date
            Get
                Return Me.DateEndField
            End Get
            Set
                If (Me.DateEndField.Equals(value) <> true) Then
                    Me.DateEndField = value
                    Me.RaisePropertyChanged("DateEnd")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' CreateDate and EditDate are not stamped here. They hold whatever the caller or the
        ''' incoming message supplies, or Date's default value if never set, which is still written
        ''' because the member is required.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=13)>  _
        Public Property CreateDate() As Date
            Get
                Return Me.CreateDateField
            End Get
            Set
                If (Me.CreateDateField.Equals(value) <> true) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=14)>  _
        Public Property EditDate() As Date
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
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=15)>  _
        Public Property ImportCountLeft() As Integer
            Get
                Return Me.ImportCountLeftField
            End Get
            Set
                ' ImportCountLeft is stored as given; nothing in this class decrements it.
                If (Me.ImportCountLeftField.Equals(value) <> true) Then
                    Me.ImportCountLeftField = value
                    Me.RaisePropertyChanged("ImportCountLeft")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' HideLogo starts as False and, being required, is always written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=16)>  _
        Public Property HideLogo() As Boolean
            Get
                Return Me.HideLogoField
            End Get
            Set
                If (Me.HideLogoField.Equals(value) <> true) Then
                    Me.HideLogoField = value
                    Me.RaisePropertyChanged("HideLogo")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each setter passes its property name as a literal string, so a renamed property keeps
        ''' reporting the old name until its literal is changed too.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
