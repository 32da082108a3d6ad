' Holds one form's payment settings as a data contract in the "fenmelix" namespace, for exchange
' by the data contract serializer or binary serialization. Each property setter compares the
' incoming value with its backing field and raises PropertyChanged only when they differ. Strings
' are compared by reference, while Boolean, Date, enum and nullable values are compared by Equals.
' Elements that this class does not know about are kept in ExtensionData during deserialization,
' so they can be written back out on the next serialization.
Namespace AutoForms
<System.Diagnostics.DebuggerStepThroughAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
 System.Runtime.Serialization.DataContractAttribute(Name:="PaymentSettings", [Namespace]:="fenmelix"),
 System.SerializableAttribute()>
Partial Public Class PaymentSettings
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Payment settings for one form, exchanged in the "fenmelix" data contract namespace. Binary
    ''' serialization leaves out this extension field. The data contract serializer handles it
    ''' through the ExtensionData property instead.
    ''' </summary>
    <System.NonSerializedAttribute()>
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' OptionalField lets binary deserialization accept older payloads that lack this field, and
    ''' the field is then left as Nothing.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private FormIdField As String

    Private EnabledField As Boolean

    Private StripeEnabledField As Boolean

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private IntroTextField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()>
    Private ButtonTextField As String

    Private CreateDateField As Date

    ''' <summary>
    ''' Nullable, so a missing edit date is stored as Nothing rather than as Date's default value.
    ''' </summary>
    Private EditDateField As System.Nullable(Of Date)

    Private ModeField As ModeEnum

    Private RedirectTimeField As System.Nullable(Of Integer)

    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' This member has no Order, so the data contract serializer writes it before all the ordered
    ''' members. EmitDefaultValue False leaves the element out when the value is Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
    Public Property FormId() As String
        Get
            Return Me.FormIdField
        End Get
        Set
            ' Comparison is by reference, so assigning a different string instance with the same
            ' text still raises PropertyChanged. Assigning the same instance, or Nothing over
            ' Nothing, raises nothing.
            If (Object.ReferenceEquals(Me.FormIdField, value) <> True) Then
                Me.FormIdField = value
                Me.RaisePropertyChanged("FormId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsRequired makes deserialization fail when the Enabled element is missing. Order 1 places it
    ''' right after FormId.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=1)>
    Public Property Enabled() As Boolean
        Get
            Return Me.EnabledField
        End Get
        Set
            ' Boolean.Equals compares values, so setting Enabled to its current value raises no
            ' event.
            If (Me.EnabledField.Equals(value) <> True) Then
                Me.EnabledField = value
                Me.RaisePropertyChanged("Enabled")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=2)>
    Public Property StripeEnabled() As Boolean
        Get
            Return Me.StripeEnabledField
        End Get
        Set
            If (Me.StripeEnabledField.Equals(value) <> True) Then
                Me.StripeEnabledField = value
                Me.RaisePropertyChanged("StripeEnabled")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
    Public Property IntroText() As String
        Get
            Return Me.IntroTextField
        End Get
        Set
            If (Object.ReferenceEquals(Me.IntroTextField, value) <> True) Then
                Me.IntroTextField = value
                Me.RaisePropertyChanged("IntroText")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like IntroText, this member is omitted from the output while it is Nothing, because
    ''' EmitDefaultValue is False.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=4)>
    Public Property ButtonText() As String
        Get
            Return Me.ButtonTextField
        End Get
        Set
            If (Object.ReferenceEquals(Me.ButtonTextField, value) <> True) Then
                Me.ButtonTextField = value
                Me.RaisePropertyChanged("ButtonText")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required and always written, even when it still holds Date's default value because it was
    ''' never set.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=5)>
    Public Property CreateDate() As Date
        Get
            Return Me.CreateDateField
        End Get
        Set
            If (Me.CreateDateField.Equals(value) <> True) Then
                Me.CreateDateField = value
                Me.RaisePropertyChanged("CreateDate")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=6)>
    Public Property EditDate() As System.Nullable(Of Date)
        Get
            Return Me.EditDateField
        End Get
        Set
            ' Nullable Equals treats two Nothing values as equal and treats Nothing against a date
            ' as unequal. Clearing a set date therefore raises the event once, and clearing it
            ' again raises nothing.
            If (Me.EditDateField.Equals(value) <> True) Then
                Me.EditDateField = value
                Me.RaisePropertyChanged("EditDate")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=7)>
    Public Property Mode() As ModeEnum
        Get
            Return Me.ModeField
        End Get
        Set
            If (Me.ModeField.Equals(value) <> True) Then
                Me.ModeField = value
                Me.RaisePropertyChanged("Mode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required, so the element must be present in the payload even when its value is Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=8)>
    Public Property RedirectTime() As System.Nullable(Of Integer)
        Get
            Return Me.RedirectTimeField
        End Get
        Set
            If (Me.RedirectTimeField.Equals(value) <> True) Then
                Me.RedirectTimeField = value
                Me.RaisePropertyChanged("RedirectTime")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raising the event with no handlers attached does nothing. The name passed in must match the
    ''' property name exactly, or bound listeners will not refresh that property.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
