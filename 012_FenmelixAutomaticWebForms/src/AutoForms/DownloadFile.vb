' Pairs a FileAttachment description with the file's raw bytes as a "fenmelix" data contract,
' usable by WCF or binary serialization. Setters replace a member only when the new reference
' differs, then announce the change through PropertyChanged, which RaisePropertyChanged fires
' synchronously on the setting thread.
Imports System.Runtime.Serialization

Namespace AutoForms
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 DataContract(Name:="DownloadFile", Namespace:="fenmelix")> _
Public Class DownloadFile
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    <System.NonSerialized()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' OptionalField lets binary streams that lack these members deserialize, leaving them Nothing.
    ''' </summary>
    <OptionalField()> _
    Private FileAttachmentField As FileAttachment

    <OptionalField()> _
    Private ContentField As Byte()

    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    <DataMember(EmitDefaultValue:=False)> _
    Public Property FileAttachment() As FileAttachment
        Get
            Return Me.FileAttachmentField
        End Get
        Set(ByVal value As FileAttachment)
            If (Object.ReferenceEquals(Me.FileAttachmentField, value) <> True) Then
                Me.FileAttachmentField = value
                Me.RaisePropertyChanged("FileAttachment")
            End If
        End Set
    End Property

    ''' <summary>
    ''' With EmitDefaultValue False a Nothing value omits the element entirely; Order 1 places
    ''' Content after FileAttachment, which has no Order and is written first.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False, Order:=1)> _
    Public Property Content() As Byte()
        Get
            Return Me.ContentField
        End Get
        Set(ByVal value As Byte())
            ' The check is by reference only, so changing bytes inside the same array raises no
            ' event, while assigning a new array with identical bytes does.
            If (Object.ReferenceEquals(Me.ContentField, value) <> True) Then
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
End Namespace
