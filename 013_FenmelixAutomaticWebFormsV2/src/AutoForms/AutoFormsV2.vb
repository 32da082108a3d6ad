' Defines four data contracts, serialized under the contract namespace "fenmelix", that carry
' upload identifiers, gallery entries, a declaration record and tracking settings. Each class
' pairs private backing fields with public properties. Each setter stores a value only when it
' differs from the current one, then raises PropertyChanged through the class's own
' RaisePropertyChanged, so handlers always see the updated field. String, array and object setters
' compare references, while Boolean and Date setters compare values. ExtensionData keeps unknown
' elements across a DataContractSerializer round trip, and OptionalField marks the fields that
' binary deserialization may find absent.
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace AutoForms

    <Serializable(), DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     DataContractAttribute([Namespace]:="fenmelix", Name:="UploadedDetails")> _
    Partial Public Class UploadedDetails
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Contract "UploadedDetails" in namespace "fenmelix" names this type on the wire, whatever
        ''' the class is called. ExtensionData keeps elements the contract does not list, so a
        ''' received object can be sent back without losing them. NonSerialized leaves it out of
        ''' binary copies, and those copies lose the elements.
        ''' </summary>
        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets a binary-formatted stream that lacks this field still deserialize,
        ''' leaving the field Nothing. The data contract form is governed by the DataMember
        ''' attribute on the property, not by this attribute.
        ''' </summary>
        <OptionalField()> _
        Private RecordIdField As String

        <OptionalField()> _
        Private ShortIdField As String

        ''' <summary>
        ''' DataContractSerializer fills this during deserialization with any elements it could not
        ''' map to a member. It reads the value back when writing the object again, which is how
        ''' those elements reappear in the output.
        ''' </summary>
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                ' Stored exactly as given. Setting it to Nothing discards whatever unknown
                ' elements were kept from the last read, so a later send will not include them.
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Neither RecordId nor ShortId sets Order, so the serializer writes them alphabetically:
        ''' RecordId, then ShortId. With EmitDefaultValue False, a Nothing value produces no
        ''' element, and a missing element on read leaves the field Nothing.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False)> _
        Public Property RecordId() As String
            Get
                Return Me.RecordIdField
            End Get
            Set(ByVal value As String)
                ' ReferenceEquals, not string equality. Assigning a separate string with the same
                ' characters counts as a change and raises PropertyChanged. Assigning the same
                ' instance, or Nothing over Nothing, raises nothing.
                If (Object.ReferenceEquals(Me.RecordIdField, value) <> True) Then
                    Me.RecordIdField = value
                    ' Raised only after the field is updated, so a handler that reads RecordId
                    ' inside the event sees the new value.
                    Me.RaisePropertyChanged("RecordId")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False)> _
        Public Property ShortId() As String
            Get
                Return Me.ShortIdField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ShortIdField, value) <> True) Then
                    Me.ShortIdField = value
                    ' The property name is passed as a literal. Renaming the property without
                    ' updating this string leaves handlers matching on the old name.
                    Me.RaisePropertyChanged("ShortId")
                End If
            End Set
        End Property

        ''' <summary>
        ''' One event serves every property of the class. Subscribers tell properties apart by
        ''' PropertyName in the event arguments.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so a derived class can announce its own properties. RaiseEvent does nothing
        ''' when no handler is attached, so no Nothing check is needed, and handlers run
        ''' synchronously on the thread that called the setter.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    <Serializable(), DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     DataContractAttribute([Namespace]:="fenmelix", Name:="GalleryItem")> _
    Partial Public Class GalleryItem
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Contract "GalleryItem" in namespace "fenmelix". As in every type here, strings and the
        ''' byte array that are Nothing are omitted from the message rather than sent empty.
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

        ''' <summary>
        ''' Holds the array the caller assigned, not a copy, and the getter hands back that same
        ''' array. Writing into it therefore changes the stored content without raising
        ''' PropertyChanged.
        ''' </summary>
        <OptionalField()> _
        Private ContentField As Byte()

        <OptionalField()> _
        Private CategoryField As String

        ''' <summary>
        ''' Kept as text, not a number. Compared as strings, "10" comes before "9", because the
        ''' first characters "1" and "9" decide the comparison.
        ''' </summary>
        <OptionalField()> _
        Private SortIndexField As String

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' ID and Name have no Order, so they are written first and alphabetically (ID, then Name).
        ''' The members with Order 2 through 8 follow in ascending order; Order 1 is simply unused,
        ''' since only relative order matters.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False)> _
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.IDField, value) <> True) Then
                    Me.IDField = value
                    ' Handlers match on this exact text, so a listener waiting for "Id" would not
                    ' react to "ID".
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False)> _
        Public Property Name() As String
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

        ''' <summary>
        ''' Order 2 places Description right after ID and Name. DataContractSerializer expects
        ''' elements in contract order when reading, so an element that arrives out of place is not
        ''' mapped to its member; changing any Order value changes what peers must send.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.DescriptionField, value) <> True) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=3)> _
        Public Property Filename() As String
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

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=4)> _
        Public Property Image1() As String
            Get
                Return Me.Image1Field
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.Image1Field, value) <> True) Then
                    Me.Image1Field = value
                    Me.RaisePropertyChanged("Image1")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=5)> _
        Public Property Image2() As String
            Get
                Return Me.Image2Field
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.Image2Field, value) <> True) Then
                    Me.Image2Field = value
                    Me.RaisePropertyChanged("Image2")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Serialized as base64 text in XML, which takes four characters for every three bytes. A
        ''' 300-byte image becomes 400 characters in the message.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=6)> _
        Public Property Content() As Byte()
            Get
                Return Me.ContentField
            End Get
            Set(ByVal value As Byte())
                ' Reference comparison on the array: assigning a new array with identical bytes
                ' still raises PropertyChanged, while refilling the existing array does not.
                If (Object.ReferenceEquals(Me.ContentField, value) <> True) Then
                    Me.ContentField = value
                    Me.RaisePropertyChanged("Content")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=7)> _
        Public Property Category() As String
            Get
                Return Me.CategoryField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.CategoryField, value) <> True) Then
                    Me.CategoryField = value
                    Me.RaisePropertyChanged("Category")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=8)> _
        Public Property SortIndex() As String
            Get
                Return Me.SortIndexField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.SortIndexField, value) <> True) Then
                    Me.SortIndexField = value
                    Me.RaisePropertyChanged("SortIndex")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    <Serializable(), DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     DataContractAttribute([Namespace]:="fenmelix", Name:="GdprDeclarationDetails")> _
    Partial Public Class GdprDeclarationDetails
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Contract "GdprDeclarationDetails" in namespace "fenmelix". The Boolean and Date members
        ''' are required on the wire; the string members are optional and omitted when Nothing.
        ''' </summary>
        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' APIKey is carried as ordinary optional text. With EmitDefaultValue False on its
        ''' property, it appears in the message only once it has been set.
        ''' </summary>
        <OptionalField()> _
        Private APIKeyField As String

        <OptionalField()> _
        Private CustomerIDField As String

        <OptionalField()> _
        Private FirstNameField As String

        <OptionalField()> _
        Private LastNameField As String

        <OptionalField()> _
        Private CompanyField As String

        <OptionalField()> _
        Private PhoneField As String

        <OptionalField()> _
        Private EmailField As String

        <OptionalField()> _
        Private Address1Field As String

        <OptionalField()> _
        Private Address2Field As String

        <OptionalField()> _
        Private CountryField As String

        ''' <summary>
        ''' No OptionalField here, unlike on the string fields. A binary stream that lacks this
        ''' Boolean fails to deserialize, in line with IsRequired on the matching property in the
        ''' contract form.
        ''' </summary>
        Private BasedInEUField As Boolean

        Private ProcessEUDataField As Boolean

        <OptionalField()> _
        Private ActUsernameField As String

        ''' <summary>
        ''' Every Personal_ and Cat_ Boolean field also lacks OptionalField, so binary
        ''' deserialization needs each of them present in the stream.
        ''' </summary>
        Private Personal_NameField As Boolean

        Private Personal_RevenuField As Boolean

        Private Personal_BankField As Boolean

        Private Personal_IdentityField As Boolean

        Private Personal_HealthField As Boolean

        Private Personal_NextOfKinField As Boolean

        <OptionalField()> _
        Private Personal_Other1Field As String

        <OptionalField()> _
        Private Personal_Other2Field As String

        <OptionalField()> _
        Private Personal_Other3Field As String

        Private Cat_ClientsField As Boolean

        Private Cat_ProspectsField As Boolean

        Private Cat_EmployeesField As Boolean

        <OptionalField()> _
        Private Cat_Other1Field As String

        <OptionalField()> _
        Private Cat_Other2Field As String

        <OptionalField()> _
        Private Cat_Other3Field As String

        ''' <summary>
        ''' Neither Date field is optional in either form. Until it is set, the field holds Date's
        ''' default value, and that value is what gets written, because required members are never
        ''' omitted.
        ''' </summary>
        Private CreateDateField As Date

        Private EditDateField As Date

        <OptionalField()> _
        Private ContractField As String

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' APIKey, CustomerID, FirstName and LastName have no Order, so they lead the sequence in
        ''' alphabetical order, ahead of Company at Order 4. Orders 0 through 3 are unused.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False)> _
        Public Property APIKey() As String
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

        <DataMemberAttribute(EmitDefaultValue:=False)> _
        Public Property CustomerID() As String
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

        <DataMemberAttribute(EmitDefaultValue:=False)> _
        Public Property FirstName() As String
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

        <DataMemberAttribute(EmitDefaultValue:=False)> _
        Public Property LastName() As String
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

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=4)> _
        Public Property Company() As String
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

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=5)> _
        Public Property Phone() As String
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

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=6)> _
        Public Property Email() As String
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

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=7)> _
        Public Property Address1() As String
            Get
                Return Me.Address1Field
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.Address1Field, value) <> True) Then
                    Me.Address1Field = value
                    Me.RaisePropertyChanged("Address1")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=8)> _
        Public Property Address2() As String
            Get
                Return Me.Address2Field
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.Address2Field, value) <> True) Then
                    Me.Address2Field = value
                    Me.RaisePropertyChanged("Address2")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=9)> _
        Public Property Country() As String
            Get
                Return Me.CountryField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.CountryField, value) <> True) Then
                    Me.CountryField = value
                    Me.RaisePropertyChanged("Country")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsRequired True means the element is always written, even when False. Reading a message
        ''' without it throws a SerializationException instead of defaulting to False.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=True, Order:=10)> _
        Public Property BasedInEU() As Boolean
            Get
                Return Me.BasedInEUField
            End Get
            Set(ByVal value As Boolean)
                ' Value comparison via Boolean.Equals: setting True over True raises nothing,
                ' unlike the reference checks in the string setters.
                If (Me.BasedInEUField.Equals(value) <> True) Then
                    Me.BasedInEUField = value
                    Me.RaisePropertyChanged("BasedInEU")
                End If
            End Set
        End Property

        <DataMemberAttribute(IsRequired:=True, Order:=11)> _
        Public Property ProcessEUData() As Boolean
            Get
                Return Me.ProcessEUDataField
            End Get
            Set(ByVal value As Boolean)
                If (Me.ProcessEUDataField.Equals(value) <> True) Then
                    Me.ProcessEUDataField = value
                    Me.RaisePropertyChanged("ProcessEUData")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=12)> _
        Public Property ActUsername() As String
            Get
                Return Me.ActUsernameField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ActUsernameField, value) <> True) Then
                    Me.ActUsernameField = value
                    Me.RaisePropertyChanged("ActUsername")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Personal_Name through Personal_NextOfKin are six independent required flags at Orders 13
        ''' to 18. Nothing in this class enforces any combination of them.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=True, Order:=13)> _
        Public Property Personal_Name() As Boolean
            Get
                Return Me.Personal_NameField
            End Get
            Set(ByVal value As Boolean)
                If (Me.Personal_NameField.Equals(value) <> True) Then
                    Me.Personal_NameField = value
                    Me.RaisePropertyChanged("Personal_Name")
                End If
            End Set
        End Property

        <DataMemberAttribute(IsRequired:=True, Order:=14)> _
        Public Property Personal_Revenu() As Boolean
            Get
                Return Me.Personal_RevenuField
            End Get
            Set(ByVal value As Boolean)
                If (Me.Personal_RevenuField.Equals(value) <> True) Then
                    Me.Personal_RevenuField = value
                    Me.RaisePropertyChanged("Personal_Revenu")
                End If
            End Set
        End Property

        <DataMemberAttribute(IsRequired:=True, Order:=15)> _
        Public Property Personal_Bank() As Boolean
            Get
                Return Me.Personal_BankField
            End Get
            Set(ByVal value As Boolean)
                If (Me.Personal_BankField.Equals(value) <> True) Then
                    Me.Personal_BankField = value
                    Me.RaisePropertyChanged("Personal_Bank")
                End If
            End Set
        End Property

        <DataMemberAttribute(IsRequired:=True, Order:=16)> _
        Public Property Personal_Identity() As Boolean
            Get
                Return Me.Personal_IdentityField
            End Get
            Set(ByVal value As Boolean)
                If (Me.Personal_IdentityField.Equals(value) <> True) Then
                    Me.Personal_IdentityField = value
                    Me.RaisePropertyChanged("Personal_Identity")
                End If
            End Set
        End Property

        <DataMemberAttribute(IsRequired:=True, Order:=17)> _
        Public Property Personal_Health() As Boolean
            Get
                Return Me.Personal_HealthField
            End Get
            Set(ByVal value As Boolean)
                If (Me.Personal_HealthField.Equals(value) <> True) Then
                    Me.Personal_HealthField = value
                    Me.RaisePropertyChanged("Personal_Health")
                End If
            End Set
        End Property

        <DataMemberAttribute(IsRequired:=True, Order:=18)> _
        Public Property Personal_NextOfKin() As Boolean
            Get
                Return Me.Personal_NextOfKinField
            End Get
            Set(ByVal value As Boolean)
                If (Me.Personal_NextOfKinField.Equals(value) <> True) Then
                    Me.Personal_NextOfKinField = value
                    Me.RaisePropertyChanged("Personal_NextOfKin")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The three Personal_Other strings at Orders 19 to 21 are optional. When they are Nothing
        ''' they vanish from the message, while the flags before them are still written.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=19)> _
        Public Property Personal_Other1() As String
            Get
                Return Me.Personal_Other1Field
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.Personal_Other1Field, value) <> True) Then
                    Me.Personal_Other1Field = value
                    Me.RaisePropertyChanged("Personal_Other1")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=20)> _
        Public Property Personal_Other2() As String
            Get
                Return Me.Personal_Other2Field
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.Personal_Other2Field, value) <> True) Then
                    Me.Personal_Other2Field = value
                    Me.RaisePropertyChanged("Personal_Other2")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=21)> _
        Public Property Personal_Other3() As String
            Get
                Return Me.Personal_Other3Field
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.Personal_Other3Field, value) <> True) Then
                    Me.Personal_Other3Field = value
                    Me.RaisePropertyChanged("Personal_Other3")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Cat_Clients, Cat_Prospects and Cat_Employees at Orders 22 to 24 are required flags, like
        ''' the Personal_ ones. Three optional Cat_Other strings at Orders 25 to 27 follow them.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=True, Order:=22)> _
        Public Property Cat_Clients() As Boolean
            Get
                Return Me.Cat_ClientsField
            End Get
            Set(ByVal value As Boolean)
                If (Me.Cat_ClientsField.Equals(value) <> True) Then
                    Me.Cat_ClientsField = value
                    Me.RaisePropertyChanged("Cat_Clients")
                End If
            End Set
        End Property

        <DataMemberAttribute(IsRequired:=True, Order:=23)> _
        Public Property Cat_Prospects() As Boolean
            Get
                Return Me.Cat_ProspectsField
            End Get
            Set(ByVal value As Boolean)
                If (Me.Cat_ProspectsField.Equals(value) <> True) Then
                    Me.Cat_ProspectsField = value
                    Me.RaisePropertyChanged("Cat_Prospects")
                End If
            End Set
        End Property

        <DataMemberAttribute(IsRequired:=True, Order:=24)> _
        Public Property Cat_Employees() As Boolean
            Get
                Return Me.Cat_EmployeesField
            End Get
            Set(ByVal value As Boolean)
                If (Me.Cat_EmployeesField.Equals(value) <> True) Then
                    Me.Cat_EmployeesField = value
                    Me.RaisePropertyChanged("Cat_Employees")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=25)> _
        Public Property Cat_Other1() As String
            Get
                Return Me.Cat_Other1Field
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.Cat_Other1Field, value) <> True) Then
                    Me.Cat_Other1Field = value
                    Me.RaisePropertyChanged("Cat_Other1")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=26)> _
        Public Property Cat_Other2() As String
            Get
                Return Me.Cat_Other2Field
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.Cat_Other2Field, value) <> True) Then
                    Me.Cat_Other2Field = value
                    Me.RaisePropertyChanged("Cat_Other2")
                End If
            End Set
        End Property

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=27)> _
        Public Property Cat_Other3() As String
            Get
                Return Me.Cat_Other3Field
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.Cat_Other3Field, value) <> True) Then
                    Me.Cat_Other3Field = value
                    Me.RaisePropertyChanged("Cat_Other3")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required: a message without CreateDate fails to read. Because Date has no Nothing state,
        ''' an unset CreateDate is written as Date's minimum value rather than left out.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=True, Order:=28)> _
        Public Property CreateDate() As Date
            Get
                Return Me.CreateDateField
            End Get
            Set(ByVal value As Date)
                ' DateTime.Equals compares ticks only. Two values with the same clock reading but
                ' a different Kind count as equal, so assigning one over the other raises no
                ' PropertyChanged.
                If (Me.CreateDateField.Equals(value) <> True) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property

        <DataMemberAttribute(IsRequired:=True, Order:=29)> _
        Public Property EditDate() As Date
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

        ''' <summary>
        ''' Contract, at Order 30, is the last element of the sequence. As an optional string, it is
        ''' dropped from the message when Nothing.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=30)> _
        Public Property Contract() As String
            Get
                Return Me.ContractField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ContractField, value) <> True) Then
                    Me.ContractField = value
                    Me.RaisePropertyChanged("Contract")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    <Serializable(), DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     DataContractAttribute([Namespace]:="fenmelix", Name:="TrackingData")> _
    Partial Public Class TrackingData
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Contract "TrackingData" in namespace "fenmelix". It holds a FacebookPixelDetails by
        ''' reference, so that object is serialized nested inside this one.
        ''' </summary>
        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        <OptionalField()> _
        Private GoogleAnalyticsField As String

        ''' <summary>
        ''' Holds a reference to the FacebookPixelDetails object, not a copy. Changes made through
        ''' that object are not observed here and raise no PropertyChanged on this class.
        ''' </summary>
        <OptionalField()> _
        Private FacebookPixelField As FacebookPixelDetails

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' GoogleAnalytics has no Order, so it is written before FacebookPixel at Order 1, even
        ''' though F sorts before G. Members without Order always precede members with one.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False)> _
        Public Property GoogleAnalytics() As String
            Get
                Return Me.GoogleAnalyticsField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.GoogleAnalyticsField, value) <> True) Then
                    Me.GoogleAnalyticsField = value
                    Me.RaisePropertyChanged("GoogleAnalytics")
                End If
            End Set
        End Property

        ''' <summary>
        ''' EmitDefaultValue False drops the whole nested element when FacebookPixel is Nothing. On
        ''' read, a missing element leaves it Nothing, so callers must expect Nothing here.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public Property FacebookPixel() As FacebookPixelDetails
            Get
                Return Me.FacebookPixelField
            End Get
            Set(ByVal value As FacebookPixelDetails)
                ' Reference comparison: assigning the same object again raises nothing, even if
                ' its contents have changed since. Assigning a different object with equal
                ' contents does raise PropertyChanged.
                If (Object.ReferenceEquals(Me.FacebookPixelField, value) <> True) Then
                    Me.FacebookPixelField = value
                    Me.RaisePropertyChanged("FacebookPixel")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Same pattern as in the other classes: the event fires synchronously, after the field
        ''' changes, and only for setters that detected a difference.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

End Namespace
