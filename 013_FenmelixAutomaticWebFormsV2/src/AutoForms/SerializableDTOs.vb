' Defines four data-contract records that share the XML namespace "fenmelix": a customer account
' with quotas, flags and dates; an add-on subscription; a form style; and per-form result
' statistics. Each class keeps its values in private backing fields. Every data setter compares
' the incoming value with the stored one and, only when they differ, stores it and then raises
' PropertyChanged with the property's name. The DataMember attributes decide which members travel,
' in what order, and whether a missing element makes deserialization fail. ExtensionData carries
' unknown elements through a read-then-write round trip. No call order is required: an object can
' be created with New, filled through its setters in any sequence, and then serialized.
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace AutoForms

    ''' <summary>
    ''' Customer account, quota and date record exchanged under the contract name CustomerUser in
    ''' the namespace "fenmelix". Both names must match the other side. Changing either breaks the
    ''' wire format even though the code still compiles. The Serializable attribute also lets binary
    ''' formatters copy the object, and that path reads and writes the private fields below rather
    ''' than the properties.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    <DataContract([Namespace]:="fenmelix", Name:="CustomerUser")>
    Public Class CustomerUser
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Holds XML elements that the data-contract serializer read but could not match to any
        ''' member, so that they are written back out when this object is serialized again.
        ''' NonSerialized keeps the field out of binary-formatter copies, which therefore lose those
        ''' unknown elements.
        ''' </summary>
        <NonSerialized()> Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' Unlike the data setters below, this setter stores the reference without comparing values
        ''' or raising PropertyChanged, so replacing the extension data is invisible to listeners.
        ''' </summary>
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' EmitDefaultValue False makes the serializer leave this element out when the string is
        ''' Nothing. Members with no Order, like this one, are written first and sorted ordinally by
        ''' name: APIKey, Company, CustomerID, FirstName, LastName, Phone. Email at Order 6 and the
        ''' rest follow in rising Order.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property APIKey As String
            Get
                Return Me.APIKeyField
            End Get
            Set(ByVal value As String)
                ' Strings are compared by reference, not by text. Assigning a different instance
                ' that holds the same characters still replaces the field and raises
                ' PropertyChanged. Assigning the very same instance, or Nothing over Nothing, is
                ' skipped. Every string setter in this document follows this rule.
                If (Object.ReferenceEquals(Me.APIKeyField, value) <> True) Then
                    Me.APIKeyField = value
                    Me.RaisePropertyChanged("APIKey")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property Company As String
            Get
                Return Me.CompanyField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.CompanyField, value) <> True) Then
                    Me.CompanyField = value
                    Me.RaisePropertyChanged("Company")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property CustomerID As String
            Get
                Return Me.CustomerIDField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.CustomerIDField, value) <> True) Then
                    Me.CustomerIDField = value
                    Me.RaisePropertyChanged("CustomerID")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property FirstName As String
            Get
                Return Me.FirstNameField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.FirstNameField, value) <> True) Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property LastName As String
            Get
                Return Me.LastNameField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.LastNameField, value) <> True) Then
                    Me.LastNameField = value
                    Me.RaisePropertyChanged("LastName")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property Phone As String
            Get
                Return Me.PhoneField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.PhoneField, value) <> True) Then
                    Me.PhoneField = value
                    Me.RaisePropertyChanged("Phone")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 6 places Email after the six unordered members. The unused numbers 0 to 5 do not
        ''' matter, because only the relative order of the values counts.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=6)>
        Public Property Email As String
            Get
                Return Me.EmailField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.EmailField, value) <> True) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=7)>
        Public Property ServiceType As String
            Get
                Return Me.ServiceTypeField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ServiceTypeField, value) <> True) Then
                    Me.ServiceTypeField = value
                    Me.RaisePropertyChanged("ServiceType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsRequired True makes deserialization throw a SerializationException when the
        ''' MaxDatabases element is absent. EmitDefaultValue keeps its default of True, so an unset
        ''' value of 0 is still written and this object's own output carries the element.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=8)>
        Public Property MaxDatabases As Integer
            Get
                Return Me.MaxDatabasesField
            End Get
            Set(ByVal value As Integer)
                ' Value types are compared with Equals. Setting 5 over a stored 5 raises nothing,
                ' while 5 to 6 stores 6 and raises PropertyChanged("MaxDatabases"). The other
                ' numeric and Boolean setters behave the same way.
                If (Me.MaxDatabasesField.Equals(value) <> True) Then
                    Me.MaxDatabasesField = value
                    Me.RaisePropertyChanged("MaxDatabases")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=9)>
        Public Property AttachmentQuota As Integer
            Get
                Return Me.AttachmentQuotaField
            End Get
            Set(ByVal value As Integer)
                If (Me.AttachmentQuotaField.Equals(value) <> True) Then
                    Me.AttachmentQuotaField = value
                    Me.RaisePropertyChanged("AttachmentQuota")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=10)>
        Public Property UploadRecordQuota As Integer
            Get
                Return Me.UploadRecordQuotaField
            End Get
            Set(ByVal value As Integer)
                If (Me.UploadRecordQuotaField.Equals(value) <> True) Then
                    Me.UploadRecordQuotaField = value
                    Me.RaisePropertyChanged("UploadRecordQuota")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date.Equals compares only the tick count and ignores Kind. Assigning the same instant
        ''' with a different Kind (Local instead of Utc, with equal ticks) therefore keeps the old
        ''' value and its Kind and raises no event. A Date that was never set holds Date.MinValue
        ''' and, being required, is still serialized.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=11)>
        Public Property DateStart As Date
            Get
                Return Me.DateStartField
            End Get
            Set(ByVal value As Date)
                If (Me.DateStartField.Equals(value) <> True) Then
                    Me.DateStartField = value
                    Me.RaisePropertyChanged("DateStart")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The setter accepts any Date. Nothing in this class relates DateEnd to DateStart, so any
        ''' ordering between the two is left to whoever fills the object.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=12)>
        Public Property DateEnd As Date
            Get
                Return Me.DateEndField
            End Get
            Set(ByVal value As Date)
                If (Me.DateEndField.Equals(value) <> True) Then
                    Me.DateEndField = value
                    Me.RaisePropertyChanged("DateEnd")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=13)>
        Public Property CreateDate As Date
            Get
                Return Me.CreateDateField
            End Get
            Set(ByVal value As Date)
                If (Me.CreateDateField.Equals(value) <> True) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=14)>
        Public Property EditDate As Date
            Get
                Return Me.EditDateField
            End Get
            Set(ByVal value As Date)
                If (Me.EditDateField.Equals(value) <> True) Then
                    Me.EditDateField = value
                    Me.RaisePropertyChanged("EditDate")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=15)>
        Public Property ImportCountLeft As Integer
            Get
                Return Me.ImportCountLeftField
            End Get
            Set(ByVal value As Integer)
                If (Me.ImportCountLeftField.Equals(value) <> True) Then
                    Me.ImportCountLeftField = value
                    Me.RaisePropertyChanged("ImportCountLeft")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required Booleans are written even when False, so the output states this flag explicitly
        ''' instead of leaving it to the receiver's default.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=16)>
        Public Property HideLogo As Boolean
            Get
                Return Me.HideLogoField
            End Get
            Set(ByVal value As Boolean)
                If (Me.HideLogoField.Equals(value) <> True) Then
                    Me.HideLogoField = value
                    Me.RaisePropertyChanged("HideLogo")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=17)>
        Public Property KeepAfterImportPeriod As Integer
            Get
                Return Me.KeepAfterImportPeriodField
            End Get
            Set(ByVal value As Integer)
                If (Me.KeepAfterImportPeriodField.Equals(value) <> True) Then
                    Me.KeepAfterImportPeriodField = value
                    Me.RaisePropertyChanged("KeepAfterImportPeriod")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=18)>
        Public Property GDPRLimit As Date
            Get
                Return Me.GDPRLimitField
            End Get
            Set(ByVal value As Date)
                If (Me.GDPRLimitField.Equals(value) <> True) Then
                    Me.GDPRLimitField = value
                    Me.RaisePropertyChanged("GDPRLimit")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=19)>
        Public Property AllowUpdate As Boolean
            Get
                Return Me.AllowUpdateField
            End Get
            Set(ByVal value As Boolean)
                If (Me.AllowUpdateField.Equals(value) <> True) Then
                    Me.AllowUpdateField = value
                    Me.RaisePropertyChanged("AllowUpdate")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The string backing fields carry OptionalField, so a binary-formatter stream that lacks
        ''' one of them still deserializes, with that field left Nothing. Renaming one of these
        ''' fields changes the binary form even if the property keeps its name.
        ''' </summary>
        <OptionalField()> Private APIKeyField As String

        <OptionalField()> Private CompanyField As String

        <OptionalField()> Private CustomerIDField As String

        <OptionalField()> Private FirstNameField As String

        <OptionalField()> Private LastNameField As String

        <OptionalField()> Private PhoneField As String

        <OptionalField()> Private EmailField As String

        <OptionalField()> Private ServiceTypeField As String

        ''' <summary>
        ''' The value-type fields carry no OptionalField, so they do not get the allowance for
        ''' absence that the string fields above have.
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

        Private KeepAfterImportPeriodField As Integer

        Private GDPRLimitField As Date

        Private AllowUpdateField As Boolean

        ''' <summary>
        ''' Handlers run synchronously inside the setter, after the new value has been stored, so a
        ''' handler that reads the property sees the new value.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so the setters need no Nothing
        ''' check. The names passed in are literals: renaming a property without updating its
        ''' literal makes listeners receive the old name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Add-on subscription record under contract name AddonSubscription in the same namespace. It
    ''' repeats CustomerUser's pattern of extension data, change-checked setters and
    ''' PropertyChanged. It shares no base type with the other records, so a change to that pattern
    ''' has to be made in each class.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    <DataContract([Namespace]:="fenmelix", Name:="AddonSubscription")>
    Public Class AddonSubscription
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' SubscriptionId has no Order, so it is written first. AddonType, ApiKey, TransactionCode,
        ''' DateStart, DateEnd, CreateDate and EditDate follow by Orders 1 to 7.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property SubscriptionId As String
            Get
                Return Me.SubscriptionIdField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.SubscriptionIdField, value) <> True) Then
                    Me.SubscriptionIdField = value
                    Me.RaisePropertyChanged("SubscriptionId")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Property AddonType As String
            Get
                Return Me.AddonTypeField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.AddonTypeField, value) <> True) Then
                    Me.AddonTypeField = value
                    Me.RaisePropertyChanged("AddonType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' XML element names are case-sensitive, so this ApiKey element and the APIKey element of
        ''' CustomerUser and FormStyle are distinct names on the wire.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Property ApiKey As String
            Get
                Return Me.ApiKeyField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ApiKeyField, value) <> True) Then
                    Me.ApiKeyField = value
                    Me.RaisePropertyChanged("ApiKey")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Property TransactionCode As String
            Get
                Return Me.TransactionCodeField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.TransactionCodeField, value) <> True) Then
                    Me.TransactionCodeField = value
                    Me.RaisePropertyChanged("TransactionCode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required, so an unset DateStart travels as Date.MinValue, and a message without the
        ''' element fails to deserialize.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=4)>
        Public Property DateStart As Date
            Get
                Return Me.DateStartField
            End Get
            Set(ByVal value As Date)
                If (Me.DateStartField.Equals(value) <> True) Then
                    Me.DateStartField = value
                    Me.RaisePropertyChanged("DateStart")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=5)>
        Public Property DateEnd As Date
            Get
                Return Me.DateEndField
            End Get
            Set(ByVal value As Date)
                If (Me.DateEndField.Equals(value) <> True) Then
                    Me.DateEndField = value
                    Me.RaisePropertyChanged("DateEnd")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=6)>
        Public Property CreateDate As Date
            Get
                Return Me.CreateDateField
            End Get
            Set(ByVal value As Date)
                If (Me.CreateDateField.Equals(value) <> True) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property

        ''' <summary>
        ''' EditDate is Nullable yet IsRequired. The element must be present, but it may carry a nil
        ''' value, which deserializes to Nothing. When the value is Nothing, the serializer writes
        ''' the element as nil rather than omitting it.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=7)>
        Public Property EditDate As Nullable(Of Date)
            Get
                Return Me.EditDateField
            End Get
            Set(ByVal value As Nullable(Of Date))
                ' Nullable.Equals treats two empty values as equal, so Nothing over Nothing raises
                ' nothing. Nothing to a date, or a date to Nothing, raises PropertyChanged.
                ' Between two dates it compares ticks, as Date.Equals does.
                If (Me.EditDateField.Equals(value) <> True) Then
                    Me.EditDateField = value
                    Me.RaisePropertyChanged("EditDate")
                End If
            End Set
        End Property

        ''' <summary>
        ''' As in CustomerUser, only the string fields are marked OptionalField for binary
        ''' deserialization. The three Date fields and the Nullable field below are not.
        ''' </summary>
        <OptionalField()> Private SubscriptionIdField As String

        <OptionalField()> Private AddonTypeField As String

        <OptionalField()> Private ApiKeyField As String

        <OptionalField()> Private TransactionCodeField As String

        Private DateStartField As Date

        Private DateEndField As Date

        Private CreateDateField As Date

        Private EditDateField As Nullable(Of Date)

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Each record declares its own copy of this helper and event, so listeners attach to each
        ''' object separately.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Form style record under contract name FormStyle. All six members are strings and may be
    ''' Nothing, and a Nothing member is left out of the output entirely, so a received FormStyle
    ''' can be missing any of them.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    <DataContract([Namespace]:="fenmelix", Name:="FormStyle")>
    Public Class FormStyle
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' ID and Name have no Order, so they are written first in ordinal name order, ID before
        ''' Name. Filename (2), CreateDate (3), EditDate (4) and APIKey (5) follow.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property ID As String
            Get
                Return Me.IDField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.IDField, value) <> True) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)>
        Public Property Name As String
            Get
                Return Me.NameField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.NameField, value) <> True) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Property Filename As String
            Get
                Return Me.FilenameField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.FilenameField, value) <> True) Then
                    Me.FilenameField = value
                    Me.RaisePropertyChanged("Filename")
                End If
            End Set
        End Property

        ''' <summary>
        ''' CreateDate and EditDate are plain strings here, unlike the Date members of the other
        ''' records. Their text is kept as received with no parsing or format check, and comparing
        ''' two of them compares text, not instants.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Property CreateDate As String
            Get
                Return Me.CreateDateField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.CreateDateField, value) <> True) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public Property EditDate As String
            Get
                Return Me.EditDateField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.EditDateField, value) <> True) Then
                    Me.EditDateField = value
                    Me.RaisePropertyChanged("EditDate")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=5)>
        Public Property APIKey As String
            Get
                Return Me.APIKeyField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.APIKeyField, value) <> True) Then
                    Me.APIKeyField = value
                    Me.RaisePropertyChanged("APIKey")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Every FormStyle field is a string marked OptionalField, so a binary stream missing any
        ''' of them still yields an object with that field Nothing.
        ''' </summary>
        <OptionalField()> Private IDField As String

        <OptionalField()> Private NameField As String

        <OptionalField()> Private FilenameField As String

        <OptionalField()> Private CreateDateField As String

        <OptionalField()> Private EditDateField As String

        <OptionalField()> Private APIKeyField As String

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Raises PropertyChanged only after an effective change. A setter call that leaves the
        ''' reference unchanged returns without raising anything.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Statistics record under contract name FormStats, holding a form identifier, a result count
    ''' and a date.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    <DataContract([Namespace]:="fenmelix", Name:="FormStats")>
    Public Class FormStats
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' FormID and ResultCount have no Order, so they are written first in ordinal name order,
        ''' FormID before ResultCount. LastResultDate follows at Order 2.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property FormID As String
            Get
                Return Me.FormIDField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.FormIDField, value) <> True) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ResultCount is a required value type. An unset count travels as 0, and a message lacking
        ''' the element fails to deserialize. FormID, by contrast, is simply left out when it is
        ''' Nothing.
        ''' </summary>
        <DataMember(IsRequired:=True)>
        Public Property ResultCount As Integer
            Get
                Return Me.ResultCountField
            End Get
            Set(ByVal value As Integer)
                If (Me.ResultCountField.Equals(value) <> True) Then
                    Me.ResultCountField = value
                    Me.RaisePropertyChanged("ResultCount")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Until it is set this holds Date.MinValue, which is serialized like any other date. A
        ''' receiver therefore cannot tell an unset value from the minimum date by this member
        ''' alone.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=2)>
        Public Property LastResultDate As Date
            Get
                Return Me.LastResultDateField
            End Get
            Set(ByVal value As Date)
                If (Me.LastResultDateField.Equals(value) <> True) Then
                    Me.LastResultDateField = value
                    Me.RaisePropertyChanged("LastResultDate")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Only FormID is marked optional for binary deserialization. The count and date fields are
        ''' not.
        ''' </summary>
        <OptionalField()> Private FormIDField As String

        Private ResultCountField As Integer

        Private LastResultDateField As Date

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' A change from 3 to 4 results raises PropertyChanged("ResultCount") once. Setting 4 again
        ''' raises nothing, so a listener counts changes, not setter calls.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
