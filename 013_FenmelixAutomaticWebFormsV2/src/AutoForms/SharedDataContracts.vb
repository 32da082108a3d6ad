Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Runtime.Serialization

' The web-forms service's data contracts that both generations of forms use.

Namespace AutoForms

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AutoFormPage", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class AutoFormPage
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The contract name and namespace are fixed in the attribute, so renaming this class
        ''' leaves the XML element name unchanged, while editing either attribute value breaks
        ''' matching with the service. This field keeps elements the serializer received but could
        ''' not map to a member, so they are written back on the next send. NonSerialized keeps it
        ''' out of binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream without this field. It has no
        ''' effect on the data contract, where only EmitDefaultValue and IsRequired apply.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WorkflowPairsField As System.Collections.Generic.List(Of FieldValuePageNamePair)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TitleField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IntroductoryTextField As String
        
        Private FirstFieldIndexField As Integer
        
        ''' <summary>
        ''' The serializer reads and writes this property, and no code in this file calls it; hence
        ''' the suppressed analysis warning.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Members without Order come first, in alphabetical order, followed by members in
        ''' ascending Order. The element sequence is therefore WorkflowPairs, Title,
        ''' IntroductoryText, FirstFieldIndex, and changing an Order changes the sequence expected.
        ''' With EmitDefaultValue false, a Nothing list is left out, but an empty list is still
        ''' written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property WorkflowPairs() As System.Collections.Generic.List(Of FieldValuePageNamePair)
            Get
                Return Me.WorkflowPairsField
            End Get
            Set
                ' Only replacing the list raises PropertyChanged. Adding items to or removing
                ' items from the current list raises nothing.
                If (Object.ReferenceEquals(Me.WorkflowPairsField, value) <> true) Then
                    Me.WorkflowPairsField = value
                    Me.RaisePropertyChanged("WorkflowPairs")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property Title() As String
            Get
                Return Me.TitleField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning an equal string
                ' held in a different instance still raises PropertyChanged. For example, if Title
                ' holds "AB", assigning String.Concat("A", "B") raises the event because Concat
                ' builds a new instance.
                If (Object.ReferenceEquals(Me.TitleField, value) <> true) Then
                    ' The field is assigned before the event is raised, so handlers that read
                    ' Title already see the new value.
                    Me.TitleField = value
                    Me.RaisePropertyChanged("Title")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property IntroductoryText() As String
            Get
                Return Me.IntroductoryTextField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IntroductoryTextField, value) <> true) Then
                    Me.IntroductoryTextField = value
                    Me.RaisePropertyChanged("IntroductoryText")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization fail when this element is missing. EmitDefaultValue
        ''' stays true, so a 0 is always written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property FirstFieldIndex() As Integer
            Get
                Return Me.FirstFieldIndexField
            End Get
            Set
                ' Integers compare by value, so assigning the current number again raises no
                ' event.
                If (Me.FirstFieldIndexField.Equals(value) <> true) Then
                    Me.FirstFieldIndexField = value
                    Me.RaisePropertyChanged("FirstFieldIndex")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so no Nothing check is needed. The
        ''' name passed must match the property name exactly, or bound controls will not refresh
        ''' that property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FieldValuePageNamePair", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FieldValuePageNamePair
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Instances are the items of AutoFormPage.WorkflowPairs.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FieldValueField As String
        
        ''' <summary>
        ''' Neither member has an Order, so FieldValue is written before PageIndex alphabetically.
        ''' PageIndex is always written. FieldValue is left out when it is Nothing.
        ''' </summary>
        Private PageIndexField As Integer
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property FieldValue() As String
            Get
                Return Me.FieldValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FieldValueField, value) <> true) Then
                    Me.FieldValueField = value
                    Me.RaisePropertyChanged("FieldValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property PageIndex() As Integer
            Get
                Return Me.PageIndexField
            End Get
            Set
                If (Me.PageIndexField.Equals(value) <> true) Then
                    Me.PageIndexField = value
                    Me.RaisePropertyChanged("PageIndex")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ParameterNameValuePair", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class ParameterNameValuePair
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Value is written first and ParameterName second (Order 1), which is the reverse of the
        ''' order in the class name. A Nothing in either is omitted, so the receiver cannot tell
        ''' Nothing from an absent element.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValueField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParameterNameField As String
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Value() As String
            Get
                Return Me.ValueField
            End Get
            Set
                ' Inside this setter, value means the setter parameter, not the Value property. VB
                ' names are case-insensitive, and the parameter hides the property.
                If (Object.ReferenceEquals(Me.ValueField, value) <> true) Then
                    Me.ValueField = value
                    Me.RaisePropertyChanged("Value")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property ParameterName() As String
            Get
                Return Me.ParameterNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ParameterNameField, value) <> true) Then
                    Me.ParameterNameField = value
                    Me.RaisePropertyChanged("ParameterName")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormAttachment", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FormAttachment
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' All three strings are optional. Empty strings are still written, and only Nothing is
        ''' omitted. Elements follow Description, AllowedExtensions (Order 1), ButtonText (Order 2).
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescriptionField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AllowedExtensionsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ButtonTextField As String
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DescriptionField, value) <> true) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property AllowedExtensions() As String
            Get
                Return Me.AllowedExtensionsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AllowedExtensionsField, value) <> true) Then
                    Me.AllowedExtensionsField = value
                    Me.RaisePropertyChanged("AllowedExtensions")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property ButtonText() As String
            Get
                Return Me.ButtonTextField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ButtonTextField, value) <> true) Then
                    Me.ButtonTextField = value
                    Me.RaisePropertyChanged("ButtonText")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' One activity template. Its eight value-type members are required, so a message missing any
    ''' of them fails to read. Only the four strings may be absent.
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
        
        Private ActivityTypeIDField As Integer
        
        Private DaysAfterField As Integer
        
        ''' <summary>
        ''' TimeField has no OptionalField, so a binary stream being read must contain it.
        ''' </summary>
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
        ''' Members without an Order are written first, sorted alphabetically: ActivityTypeID,
        ''' DaysAfter, Time, and then Duration. Renaming any of these three can change where it sits
        ''' on the wire.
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
                ' Date.Equals compares ticks only. Assigning the same instant with a different
                ' Kind therefore raises no event, and the stored value keeps its old Kind.
                If (Me.TimeField.Equals(value) <> true) Then
                    Me.TimeField = value
                    Me.RaisePropertyChanged("Time")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order jumps from the unordered members straight to 3. Only relative order matters, so
        ''' the gap changes nothing on the wire.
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
        ''' Both isTimeless and Time are required, so a Time value is still sent when isTimeless is
        ''' True.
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
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Groups a list of ActivityTemplate items under one ReferenceField string. Either may be
    ''' Nothing and is then omitted from the message.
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
        
        ''' <summary>
        ''' Order 1 places ActivityTemplates after ReferenceField, which has no Order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property ActivityTemplates() As System.Collections.Generic.List(Of ActivityTemplate)
            Get
                Return Me.ActivityTemplatesField
            End Get
            Set
                ' Only replacing the list raises ActivityTemplates. Adding to or removing from the
                ' current list goes through no setter and notifies no one.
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
    ''' Notification settings exchanged with the administration service. Email is optional on the
    ''' wire, while WithData must always be present.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EmailNotification", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class EmailNotification
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' ExtensionData keeps elements this contract does not declare, so they survive a
        ''' read-modify-write round trip. NonSerialized keeps it out of binary serialization, so
        ''' those extra elements are lost on that path.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a binary stream that lacks this field still be read. Fields without
        ''' it, such as WithDataField, must be present in the stream or deserialization fails.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        Private WithDataField As Boolean
        
        ''' <summary>
        ''' Browsable false hides ExtensionData from property grids and designers.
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
        ''' With EmitDefaultValue false, an Email of Nothing is left out of the message entirely.
        ''' The receiver then sees Nothing, not an empty string.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                ' ReferenceEquals tests identity, not text. A different string instance with the
                ' same characters counts as a change and raises Email, while assigning the same
                ' instance again raises nothing.
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes reading fail when the WithData element is absent. False is always
        ''' written explicitly, never omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property WithData() As Boolean
            Get
                Return Me.WithDataField
            End Get
            Set
                ' Boolean.Equals compares values, so assigning the current value raises no event.
                If (Me.WithDataField.Equals(value) <> true) Then
                    Me.WithDataField = value
                    Me.RaisePropertyChanged("WithData")
                End If
            End Set
        End Property
        
        ' The second generation's notification settings: an HTML message, fields named by their labels.
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Html As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property UseLabelsInsteadOfFieldNames As Boolean
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The event is raised after the field is assigned, so handlers read the new value. With no
        ''' handler attached, RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

''' <summary>
''' Each Guid is written as an element named guid in the fenmelix namespace. The contract name and
''' item name must match what the service sends, or the list reads back empty or fails.
''' </summary>
<Serializable(), _
 DebuggerStepThrough(), _
 GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 CollectionDataContract(Name:="ArrayOfGuid", [Namespace]:="fenmelix", ItemName:="guid")> _
Public Class ArrayOfGuid
    Inherits List(Of Guid)

#Region "Constructors"
    Public Sub New()
        MyBase.New
    End Sub
#End Region

End Class

    ''' <summary>
    ''' Each record links a username and password to one form through FormID and to one series
    ''' through FormSeriesID. Both are plain strings, and nothing in this type checks them against a
    ''' series' Form1ID, Form2ID or Form3ID.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Credential", [Namespace]:="fenmelix")>  _
    Public Class Credential
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FormIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FormSeriesIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsernameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PasswordField As String
        
        Private isActiveField As Boolean
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDField, value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property FormID() As String
            Get
                Return Me.FormIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FormIDField, value) <> true) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property FormSeriesID() As String
            Get
                Return Me.FormSeriesIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FormSeriesIDField, value) <> true) Then
                    Me.FormSeriesIDField = value
                    Me.RaisePropertyChanged("FormSeriesID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property Username() As String
            Get
                Return Me.UsernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UsernameField, value) <> true) Then
                    Me.UsernameField = value
                    Me.RaisePropertyChanged("Username")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property Password() As String
            Get
                Return Me.PasswordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PasswordField, value) <> true) Then
                    Me.PasswordField = value
                    Me.RaisePropertyChanged("Password")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' isActive is required and always written. A new instance defaults to False, so a
        ''' credential created without setting it is sent as inactive.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property isActive() As Boolean
            Get
                Return Me.isActiveField
            End Get
            Set
                If (Me.isActiveField.Equals(value) <> true) Then
                    Me.isActiveField = value
                    Me.RaisePropertyChanged("isActive")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    <Serializable()> _
    <DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")> _
    <DataContract(Name:="EmailToSubmitterSettings", Namespace:="fenmelix")> _
    Public Class EmailToSubmitterSettings
        Implements IExtensibleDataObject
        Implements ComponentModel.INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        <OptionalField()> Private FormIDField As String
        <OptionalField()> Private DataField As EmailToSubmitterData

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property FormID As String
            Get
                Return Me.FormIDField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.FormIDField, value) <> True) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=1)> _
        Public Property Data As EmailToSubmitterData
            Get
                Return Me.DataField
            End Get
            Set(value As EmailToSubmitterData)
                If (Object.ReferenceEquals(Me.DataField, value) <> True) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    ''' <summary>
    ''' Serializable covers binary use and DataContract covers WCF. The two paths honour different
    ''' attributes (NonSerialized and OptionalField versus DataMember), so a new member needs both
    ''' kinds considered.
    ''' </summary>
    <Serializable()> _
    <DebuggerStepThrough()> _
    <CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0")> _
    <DataContract(Name:="Turns", Namespace:="fenmelix")> _
    Public Class Turns
        Implements IExtensibleDataObject
        Implements ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds elements the contract does not declare, so a round trip back to the service keeps
        ''' them. NonSerialized excludes it from binary serialization, so a binary copy loses them.
        ''' </summary>
        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        ''' <summary>
        ''' OptionalField lets binary deserialization accept streams without this field.
        ''' LastPositionUsedField has no such mark and must be present.
        ''' </summary>
        <OptionalField()> Private ConcatenatedUserIDsField As String
        Private LastPositionUsedField As Integer

        Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' With EmitDefaultValue False, Nothing is left out of the XML instead of being sent as
        ''' nil.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property ConcatenatedUserIDs As String
            Get
                Return Me.ConcatenatedUserIDsField
            End Get
            Set(value As String)
                ' Compares references, not text. Assigning an equal string that is a different
                ' instance still raises PropertyChanged; only the same instance, or Nothing over
                ' Nothing, stays silent. Every string and object setter in these classes follows
                ' this rule.
                If (Object.ReferenceEquals(Me.ConcatenatedUserIDsField, value) <> True) Then
                    Me.ConcatenatedUserIDsField = value
                    Me.RaisePropertyChanged("ConcatenatedUserIDs")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes deserialization throw when the element is missing. A value of 0 is
        ''' still written.
        ''' </summary>
        <DataMember(IsRequired:=True)> _
        Public Property LastPositionUsed As Integer
            Get
                Return Me.LastPositionUsedField
            End Get
            Set(value As Integer)
                ' Value comparison, so assigning the current number raises nothing.
                If (Me.LastPositionUsedField.Equals(value) <> True) Then
                    Me.LastPositionUsedField = value
                    Me.RaisePropertyChanged("LastPositionUsed")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Raised synchronously on the thread that runs the setter. With no handlers attached,
        ''' RaiseEvent does nothing.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Setters pass the name as a string literal. Renaming a property needs its literal changed
        ''' to match, or bindings to it stop updating.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    ''' <summary>
    ''' Layout of a form's fields. Wire order is ID (no Order, written first), then CreateDate,
    ''' Data, FormID and EntityTypeID by their Order values 1 to 4.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FieldSchema", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FieldSchema
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String
        
        Private CreateDateField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataField As System.Collections.Generic.List(Of FieldSchemaData)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FormIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EntityTypeIDField As String
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDField, value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required; a missing element fails deserialization and an unset value is sent as
        ''' Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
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
        
        ''' <summary>
        ''' As with FormResult.Data, only replacing the list instance raises PropertyChanged.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Data() As System.Collections.Generic.List(Of FieldSchemaData)
            Get
                Return Me.DataField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DataField, value) <> true) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property FormID() As String
            Get
                Return Me.FormIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FormIDField, value) <> true) Then
                    Me.FormIDField = value
                    Me.RaisePropertyChanged("FormID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property EntityTypeID() As String
            Get
                Return Me.EntityTypeIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EntityTypeIDField, value) <> true) Then
                    Me.EntityTypeIDField = value
                    Me.RaisePropertyChanged("EntityTypeID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' File attached to a submission. ID is written first, then FileName, FormResultID, APIKey,
    ''' Size and Description by Order 1 to 5.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FileAttachment", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FileAttachment
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FileNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FormResultIDField As String
        
        ''' <summary>
        ''' Like every string member here, a Nothing value is omitted from the payload instead of
        ''' being sent empty.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private APIKeyField As String
        
        Private SizeField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescriptionField As String
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDField, value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property FileName() As String
            Get
                Return Me.FileNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FileNameField, value) <> true) Then
                    Me.FileNameField = value
                    Me.RaisePropertyChanged("FileName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property FormResultID() As String
            Get
                Return Me.FormResultIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FormResultIDField, value) <> true) Then
                    Me.FormResultIDField = value
                    Me.RaisePropertyChanged("FormResultID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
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
        
        ''' <summary>
        ''' Required; an unset size is sent as 0. Being an Integer, a payload value above
        ''' 2,147,483,647 cannot be read and fails deserialization.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property Size() As Integer
            Get
                Return Me.SizeField
            End Get
            Set
                ' Integer.Equals compares values, so setting the same size twice raises
                ' PropertyChanged once.
                If (Me.SizeField.Equals(value) <> true) Then
                    Me.SizeField = value
                    Me.RaisePropertyChanged("Size")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DescriptionField, value) <> true) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' One form submission as exchanged with the service. The contract Name and the "fenmelix"
    ''' namespace must match the service's contract exactly. Renaming a property changes its element
    ''' name, so incoming values stop binding and the member silently stays Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormResult", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FormResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps the field-based serialization enabled by SerializableAttribute away
        ''' from this field. It matters only for data contract round trips.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream that lacks this field. Fields
        ''' without it (CreateDateField, ToBeImportedField, IsTiedToNonImportedParentField) must be
        ''' present in such a stream.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataField As System.Collections.Generic.List(Of FormResultData)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EntityIDField As String
        
        ''' <summary>
        ''' No OptionalField here, matching IsRequired on CreateDate: this value is expected in
        ''' every stream.
        ''' </summary>
        Private CreateDateField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FieldSchemaField As FieldSchema
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IPField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SecurityCodeField As String
        
        Private ToBeImportedField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RelationToParentField As FormResultRelationship
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AttachmentsField As System.Collections.Generic.List(Of FileAttachment)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RecordIDToValidateField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DoubleOptInDetailsField As DoubleOptInDetails
        
        Private IsTiedToNonImportedParentField As Boolean
        
        ''' <summary>
        ''' DataContractSerializer stores elements the contract does not know here and writes them
        ''' back on serialization. A read-modify-write therefore keeps members added on the service
        ''' side. Clearing or replacing this object drops them.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' ID has no Order, so it is written before every ordered member. With EmitDefaultValue
        ''' false, a Nothing ID is left out of the payload rather than sent empty.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set
                ' ReferenceEquals compares string instances, not text. Assigning an equal string
                ' held in another instance still raises PropertyChanged, while assigning Nothing
                ' over Nothing does not.
                If (Object.ReferenceEquals(Me.IDField, value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Elements are read in the sequence set by Order. An element arriving out of that sequence
        ''' is not bound to its member and ends up in ExtensionData, so Order values must stay as
        ''' the service sends them.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property Data() As System.Collections.Generic.List(Of FormResultData)
            Get
                Return Me.DataField
            End Get
            Set
                ' Only assigning a different list instance raises PropertyChanged. Adding,
                ' removing or editing items in the current list raises nothing.
                If (Object.ReferenceEquals(Me.DataField, value) <> true) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property EntityID() As String
            Get
                Return Me.EntityIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EntityIDField, value) <> true) Then
                    Me.EntityIDField = value
                    Me.RaisePropertyChanged("EntityID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization throw SerializationException when the element is
        ''' absent. Being a value type it is always written. An unset value goes out as
        ''' Date.MinValue (0001-01-01 00:00:00), never as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property CreateDate() As Date
            Get
                Return Me.CreateDateField
            End Get
            Set
                ' Date.Equals compares the value, so reassigning the same moment raises nothing.
                If (Me.CreateDateField.Equals(value) <> true) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property FieldSchema() As FieldSchema
            Get
                Return Me.FieldSchemaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FieldSchemaField, value) <> true) Then
                    Me.FieldSchemaField = value
                    Me.RaisePropertyChanged("FieldSchema")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property IP() As String
            Get
                Return Me.IPField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IPField, value) <> true) Then
                    Me.IPField = value
                    Me.RaisePropertyChanged("IP")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property SecurityCode() As String
            Get
                Return Me.SecurityCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SecurityCodeField, value) <> true) Then
                    Me.SecurityCodeField = value
                    Me.RaisePropertyChanged("SecurityCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required and always sent. If never set, the service receives False, which cannot be told
        ''' apart from an explicit False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property ToBeImported() As Boolean
            Get
                Return Me.ToBeImportedField
            End Get
            Set
                If (Me.ToBeImportedField.Equals(value) <> true) Then
                    Me.ToBeImportedField = value
                    Me.RaisePropertyChanged("ToBeImported")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing here is omitted from the payload because of EmitDefaultValue false, so a missing
        ''' relationship and an unsent one look the same on the wire.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=8)>  _
        Public Property RelationToParent() As FormResultRelationship
            Get
                Return Me.RelationToParentField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RelationToParentField, value) <> true) Then
                    Me.RelationToParentField = value
                    Me.RaisePropertyChanged("RelationToParent")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing list is omitted, while an empty list is written as an empty element. Code
        ''' reading this must handle both Nothing and zero items.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public Property Attachments() As System.Collections.Generic.List(Of FileAttachment)
            Get
                Return Me.AttachmentsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AttachmentsField, value) <> true) Then
                    Me.AttachmentsField = value
                    Me.RaisePropertyChanged("Attachments")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=10)>  _
        Public Property RecordIDToValidate() As String
            Get
                Return Me.RecordIDToValidateField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RecordIDToValidateField, value) <> true) Then
                    Me.RecordIDToValidateField = value
                    Me.RaisePropertyChanged("RecordIDToValidate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Property DoubleOptInDetails() As DoubleOptInDetails
            Get
                Return Me.DoubleOptInDetailsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DoubleOptInDetailsField, value) <> true) Then
                    Me.DoubleOptInDetailsField = value
                    Me.RaisePropertyChanged("DoubleOptInDetails")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required like ToBeImported; an unset value is sent as False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=12)>  _
        Public Property IsTiedToNonImportedParent() As Boolean
            Get
                Return Me.IsTiedToNonImportedParentField
            End Get
            Set
                If (Me.IsTiedToNonImportedParentField.Equals(value) <> true) Then
                    Me.IsTiedToNonImportedParentField = value
                    Me.RaisePropertyChanged("IsTiedToNonImportedParent")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Declaring the event gives VB the hidden backing field PropertyChangedEvent read by
        ''' RaisePropertyChanged.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The handler list is copied to a local before the test. A handler removed between the
        ''' Nothing check and the call then cannot cause a NullReferenceException. Handlers run
        ''' synchronously on the thread that called the setter.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Link between a child submission and its parent. Members without Order come first, sorted
    ''' alphabetically: ChildResultID, ParentResultID, ReferenceValue. ParentEntityType (3),
    ''' ClientDBParentID (4) and Relation (5) follow. Giving any of the first three an Order would
    ''' move it and change the expected sequence.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormResultRelationship", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Public Class FormResultRelationship
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ChildResultIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParentResultIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReferenceValueField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParentEntityTypeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClientDBParentIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RelationField As ParentChildRelation
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No Order, so its position comes from alphabetical sorting among the unordered members.
        ''' Renaming it can reorder it against ParentResultID and ReferenceValue.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ChildResultID() As String
            Get
                Return Me.ChildResultIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ChildResultIDField, value) <> true) Then
                    Me.ChildResultIDField = value
                    Me.RaisePropertyChanged("ChildResultID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ParentResultID() As String
            Get
                Return Me.ParentResultIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ParentResultIDField, value) <> true) Then
                    Me.ParentResultIDField = value
                    Me.RaisePropertyChanged("ParentResultID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ReferenceValue() As String
            Get
                Return Me.ReferenceValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ReferenceValueField, value) <> true) Then
                    Me.ReferenceValueField = value
                    Me.RaisePropertyChanged("ReferenceValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property ParentEntityType() As String
            Get
                Return Me.ParentEntityTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ParentEntityTypeField, value) <> true) Then
                    Me.ParentEntityTypeField = value
                    Me.RaisePropertyChanged("ParentEntityType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property ClientDBParentID() As String
            Get
                Return Me.ClientDBParentIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClientDBParentIDField, value) <> true) Then
                    Me.ClientDBParentIDField = value
                    Me.RaisePropertyChanged("ClientDBParentID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property Relation() As ParentChildRelation
            Get
                Return Me.RelationField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RelationField, value) <> true) Then
                    Me.RelationField = value
                    Me.RaisePropertyChanged("Relation")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Wire order is DisplayName and RealName first (no Order, alphabetical), then FieldType (2),
    ''' FieldLength (3) and Disabled (4). Elements arriving out of that order are not assigned to
    ''' these members.
    ''' </summary>
    <Serializable(), DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="FieldSchemaData", [Namespace]:="fenmelix")> _
    Public Class FieldSchemaData
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Excluded from [Serializable] formatter output; unknown members round-trip only through
        ''' data contract serialization.
        ''' </summary>
        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        <OptionalField()> Private DisplayNameField As String
        <OptionalField()> Private RealNameField As String
        Private FieldTypeField As TypeOfField
        Private FieldLengthField As Integer
        Private DisabledField As Boolean

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Set by the serializer during reading; it raises no PropertyChanged.
        ''' </summary>
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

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
        ''' This and the next two members are IsRequired: a message missing any of them fails to
        ''' deserialize, and zero or False values are still written.
        ''' </summary>
        <DataMember(Order:=2, IsRequired:=True)> _
        Public Property FieldType() As TypeOfField
            Get
                Return Me.FieldTypeField
            End Get
            Set(ByVal value As TypeOfField)
                ' Compares enum values, so reassigning the current TypeOfField raises nothing.
                If Not Me.FieldTypeField.Equals(value) Then
                    Me.FieldTypeField = value
                    Me.RaisePropertyChanged("FieldType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' No bounds are checked; zero or negative lengths are stored and sent as given.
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
        ''' Handlers run synchronously inside the setter, after the field already holds the new
        ''' value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Contract name and namespace must match the form service. Unknown members received are kept
    ''' in ExtensionData and written back.
    ''' </summary>
    <Serializable(), DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
     DataContract(Name:="TicketNumberData", [Namespace]:="fenmelix")> _
    Public Class TicketNumberData
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject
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
        ''' Nothing is omitted from the message rather than written as nil.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property Syntax() As String
            Get
                Return Me.SyntaxField
            End Get
            Set(ByVal value As String)
                ' Reference comparison: an equal string from another instance still raises
                ' PropertyChanged.
                If Not Object.ReferenceEquals(Me.SyntaxField, value) Then
                    Me.SyntaxField = value
                    Me.RaisePropertyChanged("Syntax")
                End If
            End Set
        End Property

        ''' <summary>
        ''' With no IsReference on FieldSchemaData, this is written as a full copy. After
        ''' deserialization it is a separate instance from any equal field elsewhere in the message.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)> _
        Public Property TargetField() As FieldSchemaData
            Get
                Return Me.TargetFieldField
            End Get
            Set(ByVal value As FieldSchemaData)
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

    ''' <summary>
    ''' Attachment settings for a form. The wire order is FormAttachments, Instructions,
    ''' MaxAllowedFileCount, MaxAllowedFileSize (no Order, so alphabetical). AllowedExtensions,
    ''' ButtonText and Description follow by Order 4, 5 and 6.
    ''' </summary>
    <System.Serializable(), _
        System.Diagnostics.DebuggerStepThrough(), _
        System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
        DataContract(Name:="FormAttachmentDetails", [Namespace]:="fenmelix")> _
    Public Class FormAttachmentDetails
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        <OptionalField()> _
        Private FormAttachmentsField As List(Of FormAttachment)

        <OptionalField()> _
        Private InstructionsField As String

        ''' <summary>
        ''' These Integer fields carry no OptionalField mark, so the binary stream must contain
        ''' them.
        ''' </summary>
        Private MaxAllowedFileCountField As Integer

        Private MaxAllowedFileSizeField As Integer

        <OptionalField()> _
        Private AllowedExtensionsField As String

        <OptionalField()> _
        Private ButtonTextField As String

        <OptionalField()> _
        Private DescriptionField As String

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property FormAttachments() As List(Of FormAttachment)
            Get
                Return Me.FormAttachmentsField
            End Get
            Set(value As List(Of FormAttachment))
                If Not Object.ReferenceEquals(Me.FormAttachmentsField, value) Then
                    Me.FormAttachmentsField = value
                    Me.RaisePropertyChanged("FormAttachments")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False)> _
        Public Property Instructions() As String
            Get
                Return Me.InstructionsField
            End Get
            Set(value As String)
                ' For strings, ReferenceEquals means an equal text held in a different instance
                ' can still raise PropertyChanged.
                If Not Object.ReferenceEquals(Me.InstructionsField, value) Then
                    Me.InstructionsField = value
                    Me.RaisePropertyChanged("Instructions")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required: a message without this element fails to deserialize. A zero is always written,
        ''' never omitted.
        ''' </summary>
        <DataMember(IsRequired:=True)> _
        Public Property MaxAllowedFileCount() As Integer
            Get
                Return Me.MaxAllowedFileCountField
            End Get
            Set(value As Integer)
                If Not Me.MaxAllowedFileCountField.Equals(value) Then
                    Me.MaxAllowedFileCountField = value
                    Me.RaisePropertyChanged("MaxAllowedFileCount")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True)> _
        Public Property MaxAllowedFileSize() As Integer
            Get
                Return Me.MaxAllowedFileSizeField
            End Get
            Set(value As Integer)
                If Not Me.MaxAllowedFileSizeField.Equals(value) Then
                    Me.MaxAllowedFileSizeField = value
                    Me.RaisePropertyChanged("MaxAllowedFileSize")
                End If
            End Set
        End Property

        ''' <summary>
        ''' A string that is Nothing is omitted from the message. An empty string is still written.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=4)> _
        Public Property AllowedExtensions() As String
            Get
                Return Me.AllowedExtensionsField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.AllowedExtensionsField, value) Then
                    Me.AllowedExtensionsField = value
                    Me.RaisePropertyChanged("AllowedExtensions")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=5)> _
        Public Property ButtonText() As String
            Get
                Return Me.ButtonTextField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.ButtonTextField, value) Then
                    Me.ButtonTextField = value
                    Me.RaisePropertyChanged("ButtonText")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=6)> _
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set(value As String)
                If Not Object.ReferenceEquals(Me.DescriptionField, value) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Redirect settings exchanged with the service under the contract name "ReturnURLSettings" in
    ''' namespace "fenmelix". Both names must match the service's contract, or the two sides stop
    ''' exchanging these members. On the wire, AutoRedirect and RedirectInterval come first,
    ''' alphabetically, because they have no Order. Parameters follows with Order 2.
    ''' </summary>
    <System.Serializable(), _
        System.Diagnostics.DebuggerStepThrough(), _
        System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
        DataContract(Name:="ReturnURLSettings", [Namespace]:="fenmelix")> _
    Public Class ReturnURLSettings
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Holds elements the service sent that this contract does not declare, so they go back to
        ''' the service on the next send instead of being dropped. NonSerialized affects only the
        ''' binary path that uses the Serializable attribute. The data-contract path reaches this
        ''' value through ExtensionData.
        ''' </summary>
        <NonSerialized()> _
        Private extensionDataField As ExtensionDataObject

        Private AutoRedirectField As Boolean

        Private RedirectIntervalField As Integer

        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream that lacks this field.
        ''' AutoRedirectField and RedirectIntervalField have no such mark, so a stream without them
        ''' cannot be read.
        ''' </summary>
        <OptionalField()> _
        Private ParametersField As List(Of ParameterNameValuePair)

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes reading fail when the service omits this element, rather than quietly
        ''' leaving it False.
        ''' </summary>
        <DataMember(IsRequired:=True)> _
        Public Property AutoRedirect() As Boolean
            Get
                Return Me.AutoRedirectField
            End Get
            Set(value As Boolean)
                ' Raises PropertyChanged only on a real change, so assigning the current value
                ' triggers no rebinding.
                If Not Me.AutoRedirectField.Equals(value) Then
                    Me.AutoRedirectField = value
                    Me.RaisePropertyChanged("AutoRedirect")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True)> _
        Public Property RedirectInterval() As Integer
            Get
                Return Me.RedirectIntervalField
            End Get
            Set(value As Integer)
                If Not Me.RedirectIntervalField.Equals(value) Then
                    Me.RedirectIntervalField = value
                    Me.RaisePropertyChanged("RedirectInterval")
                End If
            End Set
        End Property

        ''' <summary>
        ''' With EmitDefaultValue False, a list that is Nothing is left out of the message, and the
        ''' receiver sees Nothing rather than an empty list. An empty list is still written.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=2)> _
        Public Property Parameters() As List(Of ParameterNameValuePair)
            Get
                Return Me.ParametersField
            End Get
            Set(value As List(Of ParameterNameValuePair))
                ' Compares references only. Assigning a different list with the same items still
                ' raises PropertyChanged. Adding to or removing from the current list raises
                ' nothing, so callers must assign a new list for bound screens to refresh.
                If Not Object.ReferenceEquals(Me.ParametersField, value) Then
                    Me.ParametersField = value
                    Me.RaisePropertyChanged("Parameters")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' propertyName must be exactly the property's name, because bindings match on that string.
        ''' When no handler is attached, RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Name and Namespace fix the XML type this enum maps to, whatever the VB name is. Both must
    ''' match the service's schema. The numbers stay local and never travel. Under Option Strict an
    ''' Integer needs an explicit conversion to become this enum. A field of this type that is never
    ''' set holds 0, which is Text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="TypeOfField", [Namespace]:="fenmelix")>  _
    Public Enum TypeOfField
        
        ''' <summary>
        ''' EnumMemberAttribute with no Value sends the member name, not the number, so the service
        ''' receives "Text", not 0. Renaming a member changes what goes on the wire. If the service
        ''' returns a name that has no member here, reading the reply throws a
        ''' SerializationException. The same holds for every member of both enums.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Text = 0
        
        ''' <summary>
        ''' The brackets are not part of the name, so the member travels as "Email". The same holds
        ''' for Date and Decimal below, where the brackets are needed because those words are VB
        ''' keywords.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Email] = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        URL = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Memo = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Numeric = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Dropdown_Text = 5
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Checkbox = 6
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Date] = 7
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Decimal] = 8
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Note = 9
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        MultiselectDropdown = 10
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        MultiselectDropdownLimitedToList = 11
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DropdownLimitedToList_Text = 12
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Upload = 13
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Phone = 14
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Time = 15
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DropdownDoNotShowList = 16
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Attachment = 17
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Dropdown_Numeric = 18
        
        ''' <summary>
        ''' Each field type is a distinct name on the wire. A Dropdown_Numeric field and a
        ''' DropdownLimitedToList_Numeric field are different values to the service, even though
        ''' they differ only in the suffix.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DropdownLimitedToList_Numeric = 19
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Dropdown_Decimal = 20
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DropdownLimitedToList_Decimal = 21
        
        ' The kinds the second generation's forms add: a signature pad, an amount of money.
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Signature = 22
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Currency = 23
    End Enum

    ''' <summary>
    ''' Same wire rules as TypeOfField: the member name travels and the number stays local. A field
    ''' of this type that is never set holds 0, which is CurrentUser.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RecordManagerEnum", [Namespace]:="fenmelix")>  _
    Public Enum RecordManagerEnum
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CurrentUser = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SpecificUser = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        FieldValueBased = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        TurnBased = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ParentRecord = 4
    End Enum

	<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
	 Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
	 Global.System.Runtime.Serialization.DataContractAttribute(Name:="FormCustomTableInfo", [Namespace]:="fenmelix"), _
	 Global.System.SerializableAttribute()> _
	Public Class FormCustomTableInfo
		Implements Global.System.Runtime.Serialization.IExtensibleDataObject, Global.System.ComponentModel.INotifyPropertyChanged

		<Global.System.NonSerializedAttribute()> _
		Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject

		<Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
		Private MainTableField As String

		<Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
		Private CustomTableNameField As String

		<Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
		Private MainTableReferenceFieldSchemaField As Fenmelix.AutomaticWebFormsV2.AutoForms.FieldDetailsAndSchema

		<Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
		Private LinkedFormIDField As String

		<Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
		Private LinkTextField As String

		<Global.System.ComponentModel.BrowsableAttribute(false)> _
		Public Property ExtensionData() As Global.System.Runtime.Serialization.ExtensionDataObject Implements Global.System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
			Get
				Return Me.extensionDataField
			End Get
			Set
				Me.extensionDataField = value
			End Set
		End Property

		<Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)> _
		Public Property MainTable() As String
			Get
				Return Me.MainTableField
			End Get
			Set
				If (Object.ReferenceEquals(Me.MainTableField, value) <> True) Then
					Me.MainTableField = value
					Me.RaisePropertyChanged("MainTable")
				End If
			End Set
		End Property

		<Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)> _
		Public Property CustomTableName() As String
			Get
				Return Me.CustomTableNameField
			End Get
			Set
				If (Object.ReferenceEquals(Me.CustomTableNameField, value) <> True) Then
					Me.CustomTableNameField = value
					Me.RaisePropertyChanged("CustomTableName")
				End If
			End Set
		End Property

		<Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)> _
		Public Property MainTableReferenceFieldSchema() As Fenmelix.AutomaticWebFormsV2.AutoForms.FieldDetailsAndSchema
			Get
				Return Me.MainTableReferenceFieldSchemaField
			End Get
			Set
				If (Object.ReferenceEquals(Me.MainTableReferenceFieldSchemaField, value) <> True) Then
					Me.MainTableReferenceFieldSchemaField = value
					Me.RaisePropertyChanged("MainTableReferenceFieldSchema")
				End If
			End Set
		End Property

		<Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)> _
		Public Property LinkedFormID() As String
			Get
				Return Me.LinkedFormIDField
			End Get
			Set
				If (Object.ReferenceEquals(Me.LinkedFormIDField, value) <> True) Then
					Me.LinkedFormIDField = value
					Me.RaisePropertyChanged("LinkedFormID")
				End If
			End Set
		End Property

		<Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)> _
		Public Property LinkText() As String
			Get
				Return Me.LinkTextField
			End Get
			Set
				If (Object.ReferenceEquals(Me.LinkTextField, value) <> True) Then
					Me.LinkTextField = value
					Me.RaisePropertyChanged("LinkText")
				End If
			End Set
		End Property

		Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class

End Namespace
