' Holds one license record exchanged as a data contract: ten string fields, one array field and
' one required integer. Each is exposed through a property whose setter stores a new value and
' then raises PropertyChanged with the property's name. The DataMember attributes fix the order
' and the omission rules for serialization. The ExtensionData property carries any elements the
' contract does not declare, so they survive a read and write cycle. Other code can subscribe to
' PropertyChanged to follow edits, and each setter raises the event only after the field has been
' updated.
Option Strict Off
Option Explicit On

Namespace ACTExpo.ExpoRegService

''' <summary>
''' The Name and Namespace given here, not the class name, set the element names used for
''' serialization, so changing either stops instances from matching messages that use the current
''' names.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://fenmelix.com/", Name:="ExpoLicense")> _
Public Class ExpoLicense
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Keeps elements the contract does not declare, so a record read from a message with extra
    ''' members can be written back without losing them; NonSerialized leaves it out of the binary
    ''' serialization that the Serializable attribute allows.
    ''' </summary>
    <System.NonSerializedAttribute()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' OptionalField lets binary deserialization accept a stream that lacks this field, leaving it
    ''' Nothing; every field below except VersionWhenPurchasedField carries the same attribute.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private IdField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private UsernameField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private RegisteredDateField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TransactionCodeField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private EmailField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private LicenseNumber2005Field As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private LicenseNumber2010Field As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private LicenseNumberV18Field As String

    ''' <summary>
    ''' Unlike the other data fields this one has no OptionalField attribute, in line with its data
    ''' member being marked IsRequired below.
    ''' </summary>
    Private VersionWhenPurchasedField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private MaxValidVersionField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private OldUsernamesField As ArrayOfString

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' With no Order, Id and Username are written before the ordered members 2 to 10,
    ''' alphabetically; EmitDefaultValue False leaves a Nothing value out of the output rather than
    ''' writing an empty element.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)> _
    Public Property Id() As String
        Get
            Return Me.IdField
        End Get
        Set(ByVal value As String)
            ' ReferenceEquals compares string instances, not their text, so assigning equal text
            ' held in a different object still stores it and raises PropertyChanged, while
            ' assigning the same instance, or Nothing over Nothing, raises nothing; the other
            ' string setters work the same way.
            If (Object.ReferenceEquals(Me.IdField, value) <> True) Then
                Me.IdField = value
                Me.RaisePropertyChanged("Id")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)> _
    Public Property Username() As String
        Get
            Return Me.UsernameField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.UsernameField, value) <> True) Then
                Me.UsernameField = value
                Me.RaisePropertyChanged("Username")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
    Public Property RegisteredDate() As String
        Get
            Return Me.RegisteredDateField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.RegisteredDateField, value) <> True) Then
                Me.RegisteredDateField = value
                Me.RaisePropertyChanged("RegisteredDate")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)> _
    Public Property TransactionCode() As String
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

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=4)> _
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

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=5)> _
    Public Property LicenseNumber2005() As String
        Get
            Return Me.LicenseNumber2005Field
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.LicenseNumber2005Field, value) <> True) Then
                Me.LicenseNumber2005Field = value
                Me.RaisePropertyChanged("LicenseNumber2005")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=6)> _
    Public Property LicenseNumber2010() As String
        Get
            Return Me.LicenseNumber2010Field
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.LicenseNumber2010Field, value) <> True) Then
                Me.LicenseNumber2010Field = value
                Me.RaisePropertyChanged("LicenseNumber2010")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=7)> _
    Public Property LicenseNumberV18() As String
        Get
            Return Me.LicenseNumberV18Field
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.LicenseNumberV18Field, value) <> True) Then
                Me.LicenseNumberV18Field = value
                Me.RaisePropertyChanged("LicenseNumberV18")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsRequired makes deserialization fail when this element is absent, and because
    ''' EmitDefaultValue stays at its default of True the value is always written, zero included.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=8)> _
    Public Property VersionWhenPurchased() As Integer
        Get
            Return Me.VersionWhenPurchasedField
        End Get
        Set(ByVal value As Integer)
            ' Integer Equals compares by value, so setting 3 over 3 raises no event while setting
            ' 3 over 4 does.
            If (Me.VersionWhenPurchasedField.Equals(value) <> True) Then
                Me.VersionWhenPurchasedField = value
                Me.RaisePropertyChanged("VersionWhenPurchased")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=9)> _
    Public Property MaxValidVersion() As String
        Get
            Return Me.MaxValidVersionField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.MaxValidVersionField, value) <> True) Then
                Me.MaxValidVersionField = value
                Me.RaisePropertyChanged("MaxValidVersion")
            End If
        End Set
    End Property

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=10)> _
    Public Property OldUsernames() As ArrayOfString
        Get
            Return Me.OldUsernamesField
        End Get
        Set(ByVal value As ArrayOfString)
            If (Object.ReferenceEquals(Me.OldUsernamesField, value) <> True) Then
                Me.OldUsernamesField = value
                Me.RaisePropertyChanged("OldUsernames")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Every setter passes its property name here as literal text, so renaming a property also
    ''' requires changing that string; with no subscribers RaiseEvent does nothing.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
