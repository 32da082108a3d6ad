' Defines the data contracts exchanged between a form service and its clients: a form page with
' its workflow pairs, year and time ranges, parameter name/value pairs, attachment settings and
' double opt-in settings. Each class keeps private backing fields behind public properties. The
' DataMember attributes on those properties fix each element's order and decide whether a missing
' or default value is allowed in the XML. Every setter stores a value only when it differs from
' the current one and then raises PropertyChanged, so bound views refresh once per real change.
' Each class also keeps an ExtensionDataObject, so elements it does not declare survive a
' read-then-write round trip through the DataContractSerializer.
Imports System.Runtime.Serialization

Namespace AutoForms
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AutoFormPage", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AutoFormPage
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the elements the DataContractSerializer met on read but this class does not
        ''' declare, and writes them back on the next write. NonSerialized keeps the field out of
        ''' the Serializable (binary) path, so copies made that way drop this extra data.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a binary stream that lacks this field still deserialize, leaving the
        ''' list Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WorkflowPairsField As System.Collections.Generic.List(Of FieldValuePageNamePair)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TitleField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IntroductoryTextField As String
        
        ''' <summary>
        ''' Has no OptionalField mark, unlike the three fields above. The value defaults to 0 until
        ''' set, and that 0 is still written because the FirstFieldIndex member is required.
        ''' </summary>
        Private FirstFieldIndexField As Integer
        
        ''' <summary>
        ''' Gives the serializer access to the round-trip store. Unlike the data members, this
        ''' setter assigns without comparing and raises no PropertyChanged.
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
        ''' With no Order, this member sorts before Title (1), IntroductoryText (2) and
        ''' FirstFieldIndex (3) in the written XML. EmitDefaultValue false omits the element when
        ''' the list is Nothing, and a reader then leaves the property Nothing rather than an empty
        ''' list.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property WorkflowPairs() As System.Collections.Generic.List(Of FieldValuePageNamePair)
            Get
                Return Me.WorkflowPairsField
            End Get
            Set
                ' Compares references, not contents. Assigning a different list with the same
                ' items still raises PropertyChanged, while adding or removing items in the
                ' current list raises nothing on this class.
                If (Object.ReferenceEquals(Me.WorkflowPairsField, value) <> true) Then
                    Me.WorkflowPairsField = value
                    Me.RaisePropertyChanged("WorkflowPairs")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing title is left out of the XML entirely, while an empty string is still written
        ''' as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property Title() As String
            Get
                Return Me.TitleField
            End Get
            Set
                ' Strings are compared by reference here. Assigning a separately built string with
                ' the same text as the stored one counts as a change and raises the event again.
                If (Object.ReferenceEquals(Me.TitleField, value) <> true) Then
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
        ''' IsRequired makes deserialization throw when the FirstFieldIndex element is missing, and
        ''' the element is written even when the value is 0. No range check is made, so a negative
        ''' index is stored as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property FirstFieldIndex() As Integer
            Get
                Return Me.FirstFieldIndexField
            End Get
            Set
                ' Integers compare by value. Setting 5 when the field already holds 5 raises
                ' nothing, while setting 6 raises one PropertyChanged for FirstFieldIndex.
                If (Me.FirstFieldIndexField.Equals(value) <> true) Then
                    Me.FirstFieldIndexField = value
                    Me.RaisePropertyChanged("FirstFieldIndex")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by every data-member setter after its field changes. Handlers run synchronously
        ''' on the thread that assigned the property, before the setter returns.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by all setters of the class. RaiseEvent does nothing when no handler is attached,
        ''' so properties can be filled before any binding exists. Derived classes can call it to
        ''' report a change by name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="YearSpan", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Partial Public Class YearSpan
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same round-trip store as in AutoFormPage. Neither year field below carries an
        ''' OptionalField mark, so both are expected in binary streams as well.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Stored as given. Nothing in this class checks that StartYear is not greater than
        ''' EndYear, so a start of 10 with an end of 5 is kept and written unchanged.
        ''' </summary>
        Private StartYearField As Integer
        
        Private EndYearField As Integer
        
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
        ''' Written first, followed by EndYear (Order 1). Both members are required, so an incoming
        ''' YearSpan that lacks either element throws during deserialization instead of defaulting
        ''' that year to 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property StartYear() As Integer
            Get
                Return Me.StartYearField
            End Get
            Set
                If (Me.StartYearField.Equals(value) <> true) Then
                    Me.StartYearField = value
                    Me.RaisePropertyChanged("StartYear")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property EndYear() As Integer
            Get
                Return Me.EndYearField
            End Get
            Set
                If (Me.EndYearField.Equals(value) <> true) Then
                    Me.EndYearField = value
                    Me.RaisePropertyChanged("EndYear")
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
     System.Runtime.Serialization.DataContractAttribute(Name:="TimeDetails", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Partial Public Class TimeDetails
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Round-trip store for undeclared elements, kept outside the Serializable path like the
        ''' other classes' stores.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Six value fields back six required members, ordered 0 through 5 as StartHour, EndHour,
        ''' StartMinute, EndMinute, AMPM and Interval. The XML therefore lists both hours before
        ''' both minutes.
        ''' </summary>
        Private StartHourField As Integer
        
        Private EndHourField As Integer
        
        Private StartMinuteField As Integer
        
        Private EndMinuteField As Integer
        
        Private AMPMField As Boolean
        
        Private IntervalField As Integer
        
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
        ''' No range limits apply. A StartHour of 25 or a StartMinute of -3 is stored and reported
        ''' as a change like any other value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property StartHour() As Integer
            Get
                Return Me.StartHourField
            End Get
            Set
                ' Equals on the stored Integer compares values. Assigning the current hour again
                ' leaves the field alone and raises no event.
                If (Me.StartHourField.Equals(value) <> true) Then
                    Me.StartHourField = value
                    Me.RaisePropertyChanged("StartHour")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property EndHour() As Integer
            Get
                Return Me.EndHourField
            End Get
            Set
                If (Me.EndHourField.Equals(value) <> true) Then
                    Me.EndHourField = value
                    Me.RaisePropertyChanged("EndHour")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property StartMinute() As Integer
            Get
                Return Me.StartMinuteField
            End Get
            Set
                If (Me.StartMinuteField.Equals(value) <> true) Then
                    Me.StartMinuteField = value
                    Me.RaisePropertyChanged("StartMinute")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property EndMinute() As Integer
            Get
                Return Me.EndMinuteField
            End Get
            Set
                If (Me.EndMinuteField.Equals(value) <> true) Then
                    Me.EndMinuteField = value
                    Me.RaisePropertyChanged("EndMinute")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required like the integers, so False is still written as an element rather than being
        ''' omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property AMPM() As Boolean
            Get
                Return Me.AMPMField
            End Get
            Set
                If (Me.AMPMField.Equals(value) <> true) Then
                    Me.AMPMField = value
                    Me.RaisePropertyChanged("AMPM")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Stored as given, including 0 or negative numbers. Nothing in this class rejects them.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property Interval() As Integer
            Get
                Return Me.IntervalField
            End Get
            Set
                If (Me.IntervalField.Equals(value) <> true) Then
                    Me.IntervalField = value
                    Me.RaisePropertyChanged("Interval")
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
     System.Runtime.Serialization.DataContractAttribute(Name:="FieldValuePageNamePair", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Partial Public Class FieldValuePageNamePair
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Used as one item of AutoFormPage.WorkflowPairs, pairing a string value with an integer
        ''' page index.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FieldValueField As String
        
        ''' <summary>
        ''' Not marked OptionalField, unlike FieldValueField, so the index must be present in binary
        ''' streams.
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
        
        ''' <summary>
        ''' Neither this member nor PageIndex sets an Order, so both sort alphabetically, with
        ''' FieldValue first. A Nothing FieldValue is omitted, while PageIndex is always written.
        ''' </summary>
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
        
        ''' <summary>
        ''' Required on read. An incoming pair without PageIndex fails to deserialize rather than
        ''' silently pointing at index 0.
        ''' </summary>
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
    Partial Public Class ParameterNameValuePair
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Both data fields of this pair are optional strings. When both are Nothing, the pair is
        ''' written with no child elements.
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
        
        ''' <summary>
        ''' Value has no Order and ParameterName has Order 1, so Value is written before
        ''' ParameterName in the XML.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Value() As String
            Get
                Return Me.ValueField
            End Get
            Set
                ' Inside Set, value names the incoming argument rather than this property, so the
                ' test compares the stored field with the new string by reference.
                If (Object.ReferenceEquals(Me.ValueField, value) <> true) Then
                    Me.ValueField = value
                    Me.RaisePropertyChanged("Value")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing name is omitted on write and read back as Nothing. Nothing here requires a
        ''' name to be present for a given value.
        ''' </summary>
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
    Partial Public Class FormAttachment
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Three optional strings describe an attachment. Each one is omitted from the XML when it
        ''' is Nothing.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescriptionField As String
        
        ''' <summary>
        ''' Kept as one string. The class neither splits it into separate extensions nor checks its
        ''' format.
        ''' </summary>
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
        
        ''' <summary>
        ''' Order runs Description (none), AllowedExtensions (1), ButtonText (2). A reader accepts
        ''' any subset of the three elements.
        ''' </summary>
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
                ' Reference comparison again. Assigning an equal but separately built extension
                ' string still raises PropertyChanged for AllowedExtensions.
                If (Object.ReferenceEquals(Me.AllowedExtensionsField, value) <> true) Then
                    Me.AllowedExtensionsField = value
                    Me.RaisePropertyChanged("AllowedExtensions")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Written last. A missing element on read leaves ButtonText as Nothing rather than an
        ''' empty string.
        ''' </summary>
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
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DoubleOptInData", [Namespace]:="fenmelix"),  _
     System.SerializableAttribute()>  _
    Partial Public Class DoubleOptInData
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Round-trip store for undeclared elements, including any the nested EmailToSubmitterData
        ''' contract does not itself capture at this level.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A nested object reference. The setter compares references only, so changes made inside
        ''' the existing EmailToSubmitterData instance raise nothing on this class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailToSubmitterDataField As EmailToSubmitterData
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HistoryTypeIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ActivityTypeIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ThankYouMessageField As String
        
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
        ''' EmailToSubmitterData and HistoryTypeID both lack an Order, so they are written first in
        ''' alphabetical order, then ActivityTypeID (2) and ThankYouMessage (3). No member uses
        ''' Order 1, and that gap does not change the sorting.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property EmailToSubmitterData() As EmailToSubmitterData
            Get
                Return Me.EmailToSubmitterDataField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailToSubmitterDataField, value) <> true) Then
                    Me.EmailToSubmitterDataField = value
                    Me.RaisePropertyChanged("EmailToSubmitterData")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' HistoryTypeID is a string rather than a number, so no numeric format is enforced here. A
        ''' Nothing value is simply left out of the XML.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property HistoryTypeID() As String
            Get
                Return Me.HistoryTypeIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HistoryTypeIDField, value) <> true) Then
                    Me.HistoryTypeIDField = value
                    Me.RaisePropertyChanged("HistoryTypeID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional on read, like every member of this class. An incoming element with none of the
        ''' four members still deserializes, with all properties Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property ActivityTypeID() As String
            Get
                Return Me.ActivityTypeIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ActivityTypeIDField, value) <> true) Then
                    Me.ActivityTypeIDField = value
                    Me.RaisePropertyChanged("ActivityTypeID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing message is omitted, while an empty string is written as an empty element.
        ''' Readers can therefore tell the two apart.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property ThankYouMessage() As String
            Get
                Return Me.ThankYouMessageField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ThankYouMessageField, value) <> true) Then
                    Me.ThankYouMessageField = value
                    Me.RaisePropertyChanged("ThankYouMessage")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by the four data-member setters. It raises the event with the given name exactly
        ''' as passed, without checking that a property of that name exists.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
