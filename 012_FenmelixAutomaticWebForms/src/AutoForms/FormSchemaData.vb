' Declares three data-contract classes in the "fenmelix" namespace. FieldSchemaData describes one
' form field with two names, a TypeOfField value, a length and a disabled flag. TicketNumberData
' pairs a Syntax string with a reference to one FieldSchemaData, so serializing it nests that
' field's data. EmailToSubmitterData holds four strings for a message. Every class keeps unknown
' elements in ExtensionData for round trips and raises PropertyChanged only when a setter stores a
' changed value. On the wire, members without Order come first in alphabetical order, followed by
' the ordered ones.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace AutoForms

    ''' <summary>
    ''' Serializable allows binary serialization next to the data contract, and DebuggerStepThrough
    ''' makes the debugger skip over these accessors.
    ''' </summary>
    <Serializable(), DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="TicketNumberData", [Namespace]:="fenmelix")> _
    Public Class TicketNumberData
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized excludes the unknown-member bag from binary serialization;
        ''' DataContractSerializer alone fills and re-emits it.
        ''' </summary>
        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        ''' <summary>
        ''' OptionalField lets binary deserialization of a stream without this field succeed,
        ''' leaving the field Nothing.
        ''' </summary>
        <OptionalField()> Private SyntaxField As String
        <OptionalField()> Private TargetFieldField As FieldSchemaData

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Syntax and TargetField have no Order, so they are written alphabetically, Syntax first,
        ''' and each is omitted while Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property Syntax() As String
            Get
                Return Me.SyntaxField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.SyntaxField, value) Then
                    Me.SyntaxField = value
                    Me.RaisePropertyChanged("Syntax")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property TargetField() As FieldSchemaData
            Get
                Return Me.TargetFieldField
            End Get
            Set(ByVal value As FieldSchemaData)
                ' The check is by reference, so assigning a different FieldSchemaData with
                ' identical contents still notifies, while editing the current instance's members
                ' raises nothing here.
                If Not Object.ReferenceEquals(Me.TargetFieldField, value) Then
                    Me.TargetFieldField = value
                    Me.RaisePropertyChanged("TargetField")
                End If
            End Set
        End Property

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <Serializable(), DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="FieldSchemaData", [Namespace]:="fenmelix")> _
    Public Class FieldSchemaData
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        <OptionalField()> Private DisplayNameField As String
        <OptionalField()> Private RealNameField As String
        ''' <summary>
        ''' These three value fields are not OptionalField and start as the zero value of
        ''' TypeOfField, 0 and False until they are set.
        ''' </summary>
        Private FieldTypeField As TypeOfField
        Private FieldLengthField As Integer
        Private DisabledField As Boolean

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' With no Order, DisplayName and RealName are written first, alphabetically, and each is
        ''' skipped when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property DisplayName() As String
            Get
                Return Me.DisplayNameField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.DisplayNameField, value) Then
                    Me.DisplayNameField = value
                    Me.RaisePropertyChanged("DisplayName")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property RealName() As String  'facultatif
            Get
                Return Me.RealNameField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.RealNameField, value) Then
                    Me.RealNameField = value
                    Me.RaisePropertyChanged("RealName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Numbering starts at 2 with no member at 1; only the relative order counts, giving
        ''' DisplayName, RealName, FieldType, FieldLength, Disabled.
        ''' </summary>
        <DataMember(Order:=2, IsRequired:=True)> _
        Public Property FieldType() As TypeOfField
            Get
                Return Me.FieldTypeField
            End Get
            Set(ByVal value As TypeOfField)
                ' Equals on the enum compares the underlying value, so reassigning the current
                ' type raises no notification.
                If Not Me.FieldTypeField.Equals(value) Then
                    Me.FieldTypeField = value
                    Me.RaisePropertyChanged("FieldType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsRequired means a stream without FieldLength fails to deserialize, and a length of 0 is
        ''' still written out.
        ''' </summary>
        <DataMember(Order:=3, IsRequired:=True)> _
        Public Property FieldLength() As Integer
            Get
                Return Me.FieldLengthField
            End Get
            Set(ByVal value As Integer)
                If Not Me.FieldLengthField.Equals(value) Then
                    Me.FieldLengthField = value
                    Me.RaisePropertyChanged("FieldLength")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Disabled is also required, so False is emitted explicitly and a missing element is
        ''' rejected on read.
        ''' </summary>
        <DataMember(Order:=4, IsRequired:=True)> _
        Public Property Disabled() As Boolean
            Get
                Return Me.DisabledField
            End Get
            Set(ByVal value As Boolean)
                If Not Me.DisabledField.Equals(value) Then
                    Me.DisabledField = value
                    Me.RaisePropertyChanged("Disabled")
                End If
            End Set
        End Property

        ''' <summary>
        ''' RaiseEvent is a no-op when nothing is subscribed, so the setters cost only the
        ''' comparison when unobserved.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <Serializable(), DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="EmailToSubmitterData", [Namespace]:="fenmelix")> _
    Public Class EmailToSubmitterData
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' All four strings are OptionalField, so binary streams lacking any of them still load
        ''' with that member left Nothing.
        ''' </summary>
        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        <OptionalField()> Private FromAddressField As String
        <OptionalField()> Private SubjectField As String
        <OptionalField()> Private BodyField As String
        <OptionalField()> Private EmailFieldField As String

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' FromAddress and Subject carry no Order, so they are written before Body and EmailField,
        ''' in alphabetical order.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property FromAddress() As String
            Get
                Return Me.FromAddressField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.FromAddressField, value) Then
                    Me.FromAddressField = value
                    Me.RaisePropertyChanged("FromAddress")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property Subject() As String
            Get
                Return Me.SubjectField
            End Get
            Set(ByVal value As String)
                ' Because the comparison is by reference, a new String with the same subject text
                ' still counts as a change.
                If Not Object.ReferenceEquals(Me.SubjectField, value) Then
                    Me.SubjectField = value
                    Me.RaisePropertyChanged("Subject")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 2 follows the unordered members; with EmitDefaultValue False on every string, an
        ''' instance with all four left Nothing serializes as an empty element.
        ''' </summary>
        <DataMember(Order:=2, EmitDefaultValue:=False)> _
        Public Property Body() As String
            Get
                Return Me.BodyField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.BodyField, value) Then
                    Me.BodyField = value
                    Me.RaisePropertyChanged("Body")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 3 makes EmailField the last element written and the last one expected on read.
        ''' </summary>
        <DataMember(Order:=3, EmitDefaultValue:=False)> _
        Public Property EmailField() As String
            Get
                Return Me.EmailFieldField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.EmailFieldField, value) Then
                    Me.EmailFieldField = value
                    Me.RaisePropertyChanged("EmailField")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each class has its own copy of this helper, so notifications from a nested object reach
        ''' only that object's own subscribers.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class


End Namespace
