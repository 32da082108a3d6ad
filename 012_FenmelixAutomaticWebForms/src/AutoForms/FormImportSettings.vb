' Describes a saved import configuration for a form as a "fenmelix" data contract: its own ID, a
' FormImportSettingsData payload, the owning FormID, and create and edit dates held as strings.
' Every field is OptionalField and every member EmitDefaultValue False, so any of them may be
' Nothing after deserialization, and Nothing members are left out of the XML. Setters compare
' references, assign, then call RaisePropertyChanged with the property name that handlers receive.
Imports System.Runtime.Serialization

Namespace AutoForms
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 DataContract(Name:="FormImportSettings", Namespace:="fenmelix")> _
Public Class FormImportSettings
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    <System.NonSerialized()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    <OptionalField()> _
    Private IDField As String

    <OptionalField()> _
    Private DataField As FormImportSettingsData

    <OptionalField()> _
    Private FormIDField As String

    <OptionalField()> _
    Private CreateDateField As String

    <OptionalField()> _
    Private EditDateField As String

    ''' <summary>
    ''' DataContractSerializer fills this with elements it cannot map and writes them back, so
    ''' members added by a newer contract survive a round trip through this class.
    ''' </summary>
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' ID has no Order, so it is serialized before the ordered members, which follow as Data,
    ''' FormID, CreateDate and EditDate by Order 1 to 4.
    ''' </summary>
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
    Public Property Data() As FormImportSettingsData
        Get
            Return Me.DataField
        End Get
        Set(ByVal value As FormImportSettingsData)
            If (Object.ReferenceEquals(Me.DataField, value) <> True) Then
                Me.DataField = value
                Me.RaisePropertyChanged("Data")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=2)> _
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
    ''' Dates travel as plain strings; nothing here parses or checks their format.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=3)> _
    Public Property CreateDate() As String
        Get
            Return Me.CreateDateField
        End Get
        Set(ByVal value As String)
            ' As in every setter in this class, a new string instance with equal text counts as a
            ' change, because the check is ReferenceEquals rather than value equality.
            If (Object.ReferenceEquals(Me.CreateDateField, value) <> True) Then
                Me.CreateDateField = value
                Me.RaisePropertyChanged("CreateDate")
            End If
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False, Order:=4)> _
    Public Property EditDate() As String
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

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The name passed in must match the property name exactly, since INotifyPropertyChanged
    ''' listeners match on that string.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
