' Records one import run as a "fenmelix" data contract: a session ID, the form it targeted, when
' it happened, which user ran it and how many records were imported. Strings are optional and
' omitted when Nothing, while Date and ImportCount are required value members that always
' serialize. Each setter raises PropertyChanged only after a real change, comparing strings by
' reference and the value members with Equals.
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace AutoForms
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 DataContract(Name:="ImportSession", Namespace:="fenmelix")> _
Public Class ImportSession
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    <System.NonSerialized()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    <OptionalField()> _
    Private IDField As String

    <OptionalField()> _
    Private FormIDField As String

    ''' <summary>
    ''' Without OptionalField, binary streams must contain DateField and ImportCountField; a new
    ''' instance holds Date.MinValue and 0 until they are set.
    ''' </summary>
    Private DateField As Date

    <OptionalField()> _
    Private UserIDField As String

    Private ImportCountField As Integer

    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False)> _
    Public Property ID() As String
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

    <DataMember(EmitDefaultValue:=False, Order:=1)> _
    Public Property FormID() As String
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
    ''' Brackets escape the Date keyword, and the contract member name stays "Date"; IsRequired
    ''' makes XML without it fail to deserialize.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=2)> _
    Public Property [Date]() As Date
        Get
            Return Me.DateField
        End Get
        Set(ByVal value As Date)
            ' Date.Equals compares ticks only, so the same instant with a different Kind counts as
            ' unchanged and raises nothing.
            If (Me.DateField.Equals(value) <> True) Then
                Me.DateField = value
                Me.RaisePropertyChanged("Date")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=3)> _
    Public Property UserID() As String
        Get
            Return Me.UserIDField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.UserIDField, value) <> True) Then
                Me.UserIDField = value
                Me.RaisePropertyChanged("UserID")
            End If
        End Set
    End Property

    <DataMember(IsRequired:=True, Order:=4)> _
    Public Property ImportCount() As Integer
        Get
            Return Me.ImportCountField
        End Get
        Set(ByVal value As Integer)
            ' Setting 5 when the count is already 5 skips both the store and the event.
            If (Me.ImportCountField.Equals(value) <> True) Then
                Me.ImportCountField = value
                Me.RaisePropertyChanged("ImportCount")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so setters work before any handler is
    ''' attached.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
