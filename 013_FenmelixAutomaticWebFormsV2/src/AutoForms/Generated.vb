' Plain data contracts that DataContractSerializer reads and writes under the contract namespace
' in their attributes: a software update notice, double opt-in settings with their nested email
' data, save-and-resume settings and ticket number settings. DoubleOptInSettings holds a
' DoubleOptInData, which in turn holds an EmailToSubmitterData, so those three serialize as one
' nested tree. Every class keeps an ExtensionDataObject so that elements it does not know survive
' a read-then-write round trip. Each setter stores the new value and then raises PropertyChanged,
' but only when the old and new values differ. No method here needs to be called before any other.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization
Imports System.CodeDom.Compiler
Imports System.Diagnostics
Imports System.ComponentModel

Namespace AutoForms
    ''' <summary>
    ''' Update notice whose members serialize in this order: Software (no Order, so it comes first),
    ''' then Level, Version, Description, URL and CreateDate by ascending Order; reading fails if
    ''' Software, Level or CreateDate is missing.
    ''' </summary>
    <System.Serializable(),  _
     DebuggerStepThrough(),  _
     GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     DataContractAttribute(Name:="SoftUpdate", [Namespace]:="fenmelix")>  _
    Public Class SoftUpdate
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged
        
        ''' <summary>
        ''' Left out of [Serializable] formatter serialization, so unknown elements kept by the data
        ''' contract serializer are lost if an instance is copied through a binary formatter.
        ''' </summary>
        <NonSerialized()>  _
        Private extensionDataField As ExtensionDataObject
        
        ''' <summary>
        ''' Required on read; how SoftType values compare in the setter depends on that type's
        ''' Equals.
        ''' </summary>
        Private SoftwareField As SoftType
        
        Private LevelField As UpdateType
        
        <OptionalField()>  _
        Private VersionField As String
        
        <OptionalField()>  _
        Private DescriptionField As String
        
        <OptionalField()>  _
        Private URLField As String
        
        ''' <summary>
        ''' Starts at Date.MinValue; because the member is required and default values are emitted,
        ''' an unset instance still writes that minimum date.
        ''' </summary>
        Private CreateDateField As Date
        
        ''' <summary>
        ''' Set by the serializer when a document has elements no member maps to; its setter raises
        ''' no PropertyChanged, and the Browsable(false) attribute hides it from property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <DataMemberAttribute(IsRequired:=true)>  _
        Public Property Software() As SoftType
            Get
                Return Me.SoftwareField
            End Get
            Set
                ' Value comparison through Equals, so assigning a value equal to the current one
                ' neither writes the field nor raises the event.
                If (Me.SoftwareField.Equals(value) <> true) Then
                    Me.SoftwareField = value
                    Me.RaisePropertyChanged("Software")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 places Level after Software, which has no Order; members without an Order always
        ''' serialize before those that have one.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property Level() As UpdateType
            Get
                Return Me.LevelField
            End Get
            Set
                If (Me.LevelField.Equals(value) <> true) Then
                    Me.LevelField = value
                    Me.RaisePropertyChanged("Level")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue false means a Nothing version is left out of the output entirely rather
        ''' than written as an empty or nil element.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Version() As String
            Get
                Return Me.VersionField
            End Get
            Set
                ' Strings are compared by reference, not content: assigning Nothing over Nothing
                ' raises nothing, but assigning "1.0" over a different string instance that also
                ' holds "1.0" still raises the event.
                If (Object.ReferenceEquals(Me.VersionField, value) <> true) Then
                    Me.VersionField = value
                    Me.RaisePropertyChanged("Version")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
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
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property URL() As String
            Get
                Return Me.URLField
            End Get
            Set
                If (Object.ReferenceEquals(Me.URLField, value) <> true) Then
                    Me.URLField = value
                    Me.RaisePropertyChanged("URL")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required on read, so a document missing CreateDate fails to deserialize even though
        ''' every other member may be present.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property CreateDate() As Date
            Get
                Return Me.CreateDateField
            End Get
            Set
                ' Date equality compares the full tick count, so a value differing only in time of
                ' day counts as a change.
                If (Me.CreateDateField.Equals(value) <> true) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised synchronously on the thread that runs the setter, after the backing field already
        ''' holds the new value, so handlers reading the property see the update.
        ''' </summary>
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so derived classes can announce their own changes; with no handlers attached
        ''' the RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<summary>
    '''Double Opt-In
    '''</summary>
    <System.Serializable(),  _
     DebuggerStepThrough(),  _
     GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     DataContractAttribute(Name:="DoubleOptInSettings", [Namespace]:="fenmelix")>  _
    Public Class DoubleOptInSettings
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged
        
        ''' <summary>
        ''' Double opt-in settings: both members are optional and left out when Nothing, and FormID
        ''' serializes before Data because only Data carries an Order.
        ''' </summary>
        <NonSerialized()>  _
        Private extensionDataField As ExtensionDataObject
        
        <OptionalField()>  _
        Private FormIDField As String
        
        <OptionalField()>  _
        Private DataField As DoubleOptInData
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No Order, so FormID is written first; absence on read leaves it Nothing instead of
        ''' failing.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false)>  _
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
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property Data() As DoubleOptInData
            Get
                Return Me.DataField
            End Get
            Set
                ' Replacing Data with a different instance raises the event even if its contents
                ' match, while changes made inside the held DoubleOptInData raise only that
                ' object's own PropertyChanged, not this one's.
                If (Object.ReferenceEquals(Me.DataField, value) <> true) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Member order traced from the attributes: EmailToSubmitterData and HistoryTypeID have no
    ''' Order and come first alphabetically, then ActivityTypeID (Order 2) and ThankYouMessage
    ''' (Order 3); every member is optional.
    ''' </summary>
    <System.Serializable(),  _
     DebuggerStepThrough(),  _
     GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     DataContractAttribute(Name:="DoubleOptInData", [Namespace]:="fenmelix")>  _
    Public Class DoubleOptInData
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged
        
        <NonSerialized()>  _
        Private extensionDataField As ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a [Serializable] formatter read a stream that lacks this field
        ''' without failing.
        ''' </summary>
        <OptionalField()>  _
        Private EmailToSubmitterDataField As EmailToSubmitterData
        
        <OptionalField()>  _
        Private HistoryTypeIDField As String
        
        <OptionalField()>  _
        Private ActivityTypeIDField As String
        
        <OptionalField()>  _
        Private ThankYouMessageField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property EmailToSubmitterData() As EmailToSubmitterData
            Get
                Return Me.EmailToSubmitterDataField
            End Get
            Set
                ' Swapping in another EmailToSubmitterData instance always notifies, whereas
                ' editing the held instance notifies only through that instance's event.
                If (Object.ReferenceEquals(Me.EmailToSubmitterDataField, value) <> true) Then
                    Me.EmailToSubmitterDataField = value
                    Me.RaisePropertyChanged("EmailToSubmitterData")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false)>  _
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
        ''' Order values only rank members; the gap left by the missing Order 1 changes nothing in
        ''' the output.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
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
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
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
        
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Email settings nested in DoubleOptInData; written order is FromAddress and Subject (no
    ''' Order, alphabetical), then Body, EmailField, CC and BCC by Order 2 through 5, each left out
    ''' when Nothing.
    ''' </summary>
    <System.Serializable(),  _
     DebuggerStepThrough(),  _
     GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     DataContractAttribute(Name:="EmailToSubmitterData", [Namespace]:="fenmelix")>  _
    Public Class EmailToSubmitterData
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged
        
        <NonSerialized()>  _
        Private extensionDataField As ExtensionDataObject
        
        <OptionalField()>  _
        Private FromAddressField As String
        
        <OptionalField()>  _
        Private SubjectField As String
        
        <OptionalField()>  _
        Private BodyField As String
        
        ''' <summary>
        ''' Named EmailFieldField because the property it backs is itself called EmailField.
        ''' </summary>
        <OptionalField()>  _
        Private EmailFieldField As String
        
        <OptionalField()>  _
        Private CCField As String
        
        <OptionalField()>  _
        Private BCCField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property FromAddress() As String
            Get
                Return Me.FromAddressField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FromAddressField, value) <> true) Then
                    Me.FromAddressField = value
                    Me.RaisePropertyChanged("FromAddress")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Subject() As String
            Get
                Return Me.SubjectField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SubjectField, value) <> true) Then
                    Me.SubjectField = value
                    Me.RaisePropertyChanged("Subject")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Body() As String
            Get
                Return Me.BodyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BodyField, value) <> true) Then
                    Me.BodyField = value
                    Me.RaisePropertyChanged("Body")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property EmailField() As String
            Get
                Return Me.EmailFieldField
            End Get
            Set
                ' Reference comparison as in the other string setters, so an equal string held in
                ' a separate instance still counts as a change.
                If (Object.ReferenceEquals(Me.EmailFieldField, value) <> true) Then
                    Me.EmailFieldField = value
                    Me.RaisePropertyChanged("EmailField")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property CC() As String
            Get
                Return Me.CCField
            End Get
            Set
                ' Stored as one string; nothing here splits it into separate recipients.
                If (Object.ReferenceEquals(Me.CCField, value) <> true) Then
                    Me.CCField = value
                    Me.RaisePropertyChanged("CC")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property BCC() As String
            Get
                Return Me.BCCField
            End Get
            Set
                If (Object.ReferenceEquals(Me.BCCField, value) <> true) Then
                    Me.BCCField = value
                    Me.RaisePropertyChanged("BCC")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<summary>
    '''Save and Resume
    '''</summary>
    <System.Serializable(),  _
     DebuggerStepThrough(),  _
     GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     DataContractAttribute(Name:="SaveAndResumeDetails", [Namespace]:="fenmelix")>  _
    Public Class SaveAndResumeDetails
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged
        
        ''' <summary>
        ''' Save-and-resume settings: Allowed is the only required member, and the unordered
        ''' Allowed, ButtonText and CustomUrl are written first alphabetically, ahead of the members
        ''' ranked by Order 3 through 7.
        ''' </summary>
        <NonSerialized()>  _
        Private extensionDataField As ExtensionDataObject
        
        ''' <summary>
        ''' Defaults to False, and as a required member with default values emitted it is always
        ''' written, even when False.
        ''' </summary>
        Private AllowedField As Boolean
        
        <OptionalField()>  _
        Private ButtonTextField As String
        
        <OptionalField()>  _
        Private CustomUrlField As String
        
        <OptionalField()>  _
        Private ButtonBackColorField As String
        
        <OptionalField()>  _
        Private ButtonForeColorField As String
        
        <OptionalField()>  _
        Private ExplanationsField As String
        
        <OptionalField()>  _
        Private EmailField As String
        
        <OptionalField()>  _
        Private FromEmailField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A document without Allowed fails to deserialize; comparison uses Boolean Equals, so
        ''' setting False over False raises nothing.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=true)>  _
        Public Property Allowed() As Boolean
            Get
                Return Me.AllowedField
            End Get
            Set
                If (Me.AllowedField.Equals(value) <> true) Then
                    Me.AllowedField = value
                    Me.RaisePropertyChanged("Allowed")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false)>  _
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
        
        <DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property CustomUrl() As String
            Get
                Return Me.CustomUrlField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CustomUrlField, value) <> true) Then
                    Me.CustomUrlField = value
                    Me.RaisePropertyChanged("CustomUrl")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 follows the unordered members directly; with no member at Order 1 or 2 the
        ''' numbering is only relative.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property ButtonBackColor() As String
            Get
                Return Me.ButtonBackColorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ButtonBackColorField, value) <> true) Then
                    Me.ButtonBackColorField = value
                    Me.RaisePropertyChanged("ButtonBackColor")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property ButtonForeColor() As String
            Get
                Return Me.ButtonForeColorField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ButtonForeColorField, value) <> true) Then
                    Me.ButtonForeColorField = value
                    Me.RaisePropertyChanged("ButtonForeColor")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property Explanations() As String
            Get
                Return Me.ExplanationsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExplanationsField, value) <> true) Then
                    Me.ExplanationsField = value
                    Me.RaisePropertyChanged("Explanations")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property Email() As String
            Get
                ' Backed by EmailField, the private field, which is distinct from this public
                ' Email property.
                Return Me.EmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Property FromEmail() As String
            Get
                Return Me.FromEmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FromEmailField, value) <> true) Then
                    Me.FromEmailField = value
                    Me.RaisePropertyChanged("FromEmail")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<summary>
    '''TicketNumber
    '''</summary>
    <System.Serializable(),  _
     DebuggerStepThrough(),  _
     GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     DataContractAttribute(Name:="TicketNumberSettings", [Namespace]:="fenmelix")>  _
    Public Class TicketNumberSettings
        Inherits Object
        Implements IExtensibleDataObject, INotifyPropertyChanged
        
        ''' <summary>
        ''' Ticket number settings: NextNumber has no Order and serializes first, then Data (Order
        ''' 1) and FormID (Order 2), all optional and left out when Nothing.
        ''' </summary>
        <NonSerialized()>  _
        Private extensionDataField As ExtensionDataObject
        
        ''' <summary>
        ''' Held as text, so no arithmetic or increment happens in this class; any counting is up to
        ''' the caller.
        ''' </summary>
        <OptionalField()>  _
        Private NextNumberField As String
        
        <OptionalField()>  _
        Private DataField As TicketNumberData
        
        <OptionalField()>  _
        Private FormIDField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property NextNumber() As String
            Get
                Return Me.NextNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NextNumberField, value) <> true) Then
                    Me.NextNumberField = value
                    Me.RaisePropertyChanged("NextNumber")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property Data() As TicketNumberData
            Get
                Return Me.DataField
            End Get
            Set
                ' Reference comparison again: only a different TicketNumberData instance triggers
                ' the event.
                If (Object.ReferenceEquals(Me.DataField, value) <> true) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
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
        
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same pattern as the other classes: the event name matches the property whose setter
        ''' called it, which lets bindings refresh that one property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
