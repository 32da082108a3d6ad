' Declares three data-contract classes in the "fenmelix" namespace that carry validation results
' and per-form validation settings. ValidationSettings nests one ValidationSettingsData in its
' Data member, and ValidationData holds a list of FormResultData. Each class keeps unknown
' incoming elements in ExtensionData, so a round trip through DataContractSerializer writes them
' back out instead of dropping them. Setters raise PropertyChanged through each class's own
' RaisePropertyChanged helper, but only when the stored value changes. Reference-typed members are
' compared by reference and value-typed members by value, which decides when a notification fires.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace AutoForms

    ''' <summary>
    ''' Serializable permits binary serialization alongside the data contract, and
    ''' DebuggerStepThrough makes the debugger step over these accessors instead of into them.
    ''' </summary>
    <Serializable(), DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="ValidationData", [Namespace]:="fenmelix")> _
    Public Class ValidationData
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized keeps the unknown-member bag out of binary serialization; only
        ''' DataContractSerializer fills it on read and writes it back.
        ''' </summary>
        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        ''' <summary>
        ''' OptionalField lets binary deserialization of a stream without this field succeed,
        ''' leaving the field Nothing.
        ''' </summary>
        <OptionalField()> Private RecordIDField As String
        <OptionalField()> Private ResultDataListField As List(Of FormResultData)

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
        ''' EmitDefaultValue False leaves RecordID out of the output while it is Nothing; with no
        ''' Order, it is written before any ordered member and alphabetically ahead of
        ''' ResultDataList.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property RecordID() As String
            Get
                Return Me.RecordIDField
            End Get
            Set(ByVal value As String)
                ' ReferenceEquals treats a different String instance holding the same text as a
                ' change and notifies; reassigning the same instance, or Nothing over Nothing,
                ' raises nothing.
                If Not Object.ReferenceEquals(Me.RecordIDField, value) Then
                    Me.RecordIDField = value
                    Me.RaisePropertyChanged("RecordID")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property ResultDataList() As List(Of FormResultData)
            Get
                ' The stored list itself is returned, so adding or removing items through it
                ' changes this object without any PropertyChanged; only replacing the whole list
                ' notifies.
                Return Me.ResultDataListField
            End Get
            Set(ByVal value As List(Of FormResultData))
                If Not Object.ReferenceEquals(Me.ResultDataListField, value) Then
                    Me.ResultDataListField = value
                    Me.RaisePropertyChanged("ResultDataList")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Protected so that derived classes can notify for their own members; RaiseEvent does
        ''' nothing when no handler is attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

    End Class


    <Serializable(), DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="ValidationSettings", [Namespace]:="fenmelix")> _
    Public Class ValidationSettings
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        <OptionalField()> Private FormIDField As String
        <OptionalField()> Private DataField As ValidationSettingsData
        ''' <summary>
        ''' Unlike FormIDField and DataField this is not an OptionalField, and it holds 0 until it
        ''' is set.
        ''' </summary>
        Private AutoDeleteAfterDaysField As Integer

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property FormID() As String
            Get
                Return Me.FormIDField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.FormIDField, value) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 1 places Data after FormID, which has no Order, and before AutoDeleteAfterDays;
        ''' DataContractSerializer reads elements in that same sequence.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)> _
        Public Property Data() As ValidationSettingsData
            Get
                Return Me.DataField
            End Get
            Set(ByVal value As ValidationSettingsData)
                If Not Object.ReferenceEquals(Me.DataField, value) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes deserialization fail when the element is missing, and the value is
        ''' always written, so 0 still appears in the output.
        ''' </summary>
        <DataMember(Order:=2, IsRequired:=True)> _
        Public Property AutoDeleteAfterDays() As Integer
            Get
                Return Me.AutoDeleteAfterDaysField
            End Get
            Set(ByVal value As Integer)
                ' Integer.Equals compares values: setting 30 over 30 is silent, while setting 30
                ' over 7 stores the value and notifies.
                If Not Me.AutoDeleteAfterDaysField.Equals(value) Then
                    Me.AutoDeleteAfterDaysField = value
                    Me.RaisePropertyChanged("AutoDeleteAfterDays")
                End If
            End Set
        End Property

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    <Serializable(), DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="ValidationSettingsData", [Namespace]:="fenmelix")> _
    Public Class ValidationSettingsData
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        ''' <summary>
        ''' The doubled Field suffix follows the property name ValidationURLField, so the two names
        ''' must change together.
        ''' </summary>
        <OptionalField()> Private ValidationURLFieldField As String
        Private ValidationImportDirectlyField As Boolean
        Private AllowSingleValidationOnlyField As Boolean

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property ValidationURLField() As String
            Get
                Return Me.ValidationURLFieldField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.ValidationURLFieldField, value) Then
                    Me.ValidationURLFieldField = value
                    Me.RaisePropertyChanged("ValidationURLField")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Both Boolean members are required: a stream missing either one fails to deserialize, and
        ''' False is written out rather than omitted.
        ''' </summary>
        <DataMember(Order:=1, IsRequired:=True)> _
        Public Property ValidationImportDirectly() As Boolean
            Get
                Return Me.ValidationImportDirectlyField
            End Get
            Set(ByVal value As Boolean)
                ' Boolean.Equals compares values, so assigning the current flag again raises no
                ' notification.
                If Not Me.ValidationImportDirectlyField.Equals(value) Then
                    Me.ValidationImportDirectlyField = value
                    Me.RaisePropertyChanged("ValidationImportDirectly")
                End If
            End Set
        End Property

        <DataMember(Order:=2, IsRequired:=True)> _
        Public Property AllowSingleValidationOnly() As Boolean
            Get
                Return Me.AllowSingleValidationOnlyField
            End Get
            Set(ByVal value As Boolean)
                ' Same value comparison as above, so only a real switch between True and False
                ' notifies.
                If Not Me.AllowSingleValidationOnlyField.Equals(value) Then
                    Me.AllowSingleValidationOnlyField = value
                    Me.RaisePropertyChanged("AllowSingleValidationOnly")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The helper is per class, so listeners attached to a ValidationSettings do not hear
        ''' changes made inside its nested ValidationSettingsData.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
