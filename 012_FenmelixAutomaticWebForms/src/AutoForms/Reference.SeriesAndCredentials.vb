' Declares four serializable data contracts in the "fenmelix" XML namespace for exchanging
' form-series records with a service. FormSeries holds up to three form IDs and nests one
' FormSeriesSettings, which in turn nests two ParentChildRelation objects; Credential is not
' nested in any of them and refers to a form and a series only by string ID. Every class keeps
' each value in a private field and exposes it through a property marked as a DataMember. Each
' class implements IExtensibleDataObject, so elements this contract does not know are kept in
' ExtensionData and written back out on a read-then-write round trip. Each setter raises
' PropertyChanged only when it sees a change, and no class validates content or checks the string
' IDs that link records.
Option Strict On
Option Explicit On


Namespace AutoForms
    
    ''' <summary>
    ''' The contract name "FormSeries" and the namespace "fenmelix" together make the qualified XML
    ''' name that messages are matched on. Renaming either one, or renaming any DataMember, means
    ''' this type no longer matches what the service sends or expects. One record holds up to three
    ''' form IDs, the chain settings and the edit dates.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormSeries", [Namespace]:="fenmelix")>  _
    Public Class FormSeries
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the unknown elements the DataContractSerializer collected while reading.
        ''' NonSerialized keeps it out of formatter-based ([Serializable]) output, so only the
        ''' data-contract path round-trips it.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a formatter-based read succeed when the stream lacks this field. The
        ''' fields behind CreateDate, EditDate and IsPrivateAccess carry no such mark, so such
        ''' streams must contain them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private APIKeyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DatabaseNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Form1IDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Form2IDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Form3IDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SettingsField As FormSeriesSettings
        
        ''' <summary>
        ''' A Date left unset holds Date.MinValue, and because IsRequired members are written even
        ''' at their default, a record built in code but never stamped is sent with that value.
        ''' </summary>
        Private CreateDateField As Date
        
        Private EditDateField As Date
        
        Private IsPrivateAccessField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UseCredentialsFromField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DisplayNameField As String
        
        ''' <summary>
        ''' Browsable(false) hides this from property grids. The serializer fills it while reading
        ''' and reads it again while writing, so replacing or clearing it drops any unknown elements
        ''' that arrived with the record.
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
        ''' No Order is given, so ID is written before every ordered member, giving the sequence ID,
        ''' APIKey (1) and so on up to DisplayName (12). With EmitDefaultValue false, a Nothing ID
        ''' is left out of the XML rather than written as a nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ID() As String
            Get
                Return Me.IDField
            End Get
            Set
                ' ReferenceEquals, not string equality, decides whether this is a change.
                ' Assigning the same string instance is ignored, but a separate instance with
                ' identical text, such as "abc" built at runtime while the field holds another
                ' "abc", is still stored and announced.
                If (Object.ReferenceEquals(Me.IDField, value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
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
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property DatabaseName() As String
            Get
                Return Me.DatabaseNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DatabaseNameField, value) <> true) Then
                    Me.DatabaseNameField = value
                    Me.RaisePropertyChanged("DatabaseName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Form1ID, Form2ID and Form3ID are independent strings. Nothing here requires them to be
        ''' filled in order or to differ, so a series with only Form1ID set simply omits the other
        ''' two elements.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property Form1ID() As String
            Get
                Return Me.Form1IDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Form1IDField, value) <> true) Then
                    Me.Form1IDField = value
                    Me.RaisePropertyChanged("Form1ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property Form2ID() As String
            Get
                Return Me.Form2IDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Form2IDField, value) <> true) Then
                    Me.Form2IDField = value
                    Me.RaisePropertyChanged("Form2ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property Form3ID() As String
            Get
                Return Me.Form3IDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Form3IDField, value) <> true) Then
                    Me.Form3IDField = value
                    Me.RaisePropertyChanged("Form3ID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Settings is compared by reference, so editing a property on the existing
        ''' FormSeriesSettings raises PropertyChanged on that settings object only, not "Settings"
        ''' on this record. Listeners that need nested changes must also subscribe to the nested
        ''' object.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Property Settings() As FormSeriesSettings
            Get
                Return Me.SettingsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SettingsField, value) <> true) Then
                    Me.SettingsField = value
                    Me.RaisePropertyChanged("Settings")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization throw if incoming XML lacks the CreateDate element.
        ''' Because EmitDefaultValue stays at its default, the value is always written, even when it
        ''' is Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property CreateDate() As Date
            Get
                Return Me.CreateDateField
            End Get
            Set
                ' Date.Equals compares ticks only. Assigning the same instant with a different
                ' Kind (for example Local instead of Utc) therefore counts as no change, so the
                ' new Kind is neither stored nor announced.
                If (Me.CreateDateField.Equals(value) <> true) Then
                    Me.CreateDateField = value
                    Me.RaisePropertyChanged("CreateDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=9)>  _
        Public Property EditDate() As Date
            Get
                Return Me.EditDateField
            End Get
            Set
                If (Me.EditDateField.Equals(value) <> true) Then
                    Me.EditDateField = value
                    Me.RaisePropertyChanged("EditDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' As with the dates, a False IsPrivateAccess is still written out, and a message without
        ''' this element fails to deserialize.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)>  _
        Public Property IsPrivateAccess() As Boolean
            Get
                Return Me.IsPrivateAccessField
            End Get
            Set
                If (Me.IsPrivateAccessField.Equals(value) <> true) Then
                    Me.IsPrivateAccessField = value
                    Me.RaisePropertyChanged("IsPrivateAccess")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' UseCredentialsFrom is a free string; this class does not check that it refers to any
        ''' other record.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=11)>  _
        Public Property UseCredentialsFrom() As String
            Get
                Return Me.UseCredentialsFromField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UseCredentialsFromField, value) <> true) Then
                    Me.UseCredentialsFromField = value
                    Me.RaisePropertyChanged("UseCredentialsFrom")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=12)>  _
        Public Property DisplayName() As String
            Get
                Return Me.DisplayNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DisplayNameField, value) <> true) Then
                    Me.DisplayNameField = value
                    Me.RaisePropertyChanged("DisplayName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Declaring the event makes VB generate the hidden PropertyChangedEvent delegate field
        ''' that RaisePropertyChanged reads below.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each setter passes its own property name as a literal. It must match the property
        ''' exactly, because bound listeners match on that string and a misspelling still compiles.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate to a local before the null check means that a handler removed
            ' on another thread between the check and the call cannot leave a null delegate to
            ' invoke. Handlers run synchronously before the setter returns.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries how the forms of a series are chained: whether each step is optional, the link texts
    ''' between forms, whether the last form loops, and two parent-child relations. It is serialized
    ''' inside FormSeries.Settings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormSeriesSettings", [Namespace]:="fenmelix")>  _
    Public Class FormSeriesSettings
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The fields behind is1to2Optional, is2to3Optional and isLastFormLoop have no
        ''' OptionalField mark, so formatter-based reads require them, just as the IsRequired flags
        ''' on their DataMembers do for XML.
        ''' </summary>
        Private is1to2OptionalField As Boolean
        
        Private is2to3OptionalField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Link1To2TextField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Link2to3TextField As String
        
        Private isLastFormLoopField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LinkLastFormLoopTextField As String
        
        ''' <summary>
        ''' Left Nothing, each relation is simply absent from the XML, and readers get Nothing back
        ''' rather than an empty ParentChildRelation.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Relation1to2Field As ParentChildRelation
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Relation1to3Field As ParentChildRelation
        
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
        ''' Neither is1to2Optional nor is2to3Optional has an Order, so both are written first, by
        ''' name, ahead of Link1To2Text (Order 2). The full sequence is is1to2Optional,
        ''' is2to3Optional, Link1To2Text, Link2to3Text, isLastFormLoop, LinkLastFormLoopText,
        ''' Relation1to2, Relation1to3.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property is1to2Optional() As Boolean
            Get
                Return Me.is1to2OptionalField
            End Get
            Set
                If (Me.is1to2OptionalField.Equals(value) <> true) Then
                    Me.is1to2OptionalField = value
                    Me.RaisePropertyChanged("is1to2Optional")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property is2to3Optional() As Boolean
            Get
                Return Me.is2to3OptionalField
            End Get
            Set
                If (Me.is2to3OptionalField.Equals(value) <> true) Then
                    Me.is2to3OptionalField = value
                    Me.RaisePropertyChanged("is2to3Optional")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Element names come from the property names, so the mixed casing of Link1To2Text and
        ''' Link2to3Text is part of the wire format, and XML names are case sensitive.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property Link1To2Text() As String
            Get
                Return Me.Link1To2TextField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Link1To2TextField, value) <> true) Then
                    Me.Link1To2TextField = value
                    Me.RaisePropertyChanged("Link1To2Text")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property Link2to3Text() As String
            Get
                Return Me.Link2to3TextField
            End Get
            Set
                If (Object.ReferenceEquals(Me.Link2to3TextField, value) <> true) Then
                    Me.Link2to3TextField = value
                    Me.RaisePropertyChanged("Link2to3Text")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' isLastFormLoop and LinkLastFormLoopText are stored independently; nothing here clears
        ''' the text when the flag is False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property isLastFormLoop() As Boolean
            Get
                Return Me.isLastFormLoopField
            End Get
            Set
                If (Me.isLastFormLoopField.Equals(value) <> true) Then
                    Me.isLastFormLoopField = value
                    Me.RaisePropertyChanged("isLastFormLoop")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property LinkLastFormLoopText() As String
            Get
                Return Me.LinkLastFormLoopTextField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LinkLastFormLoopTextField, value) <> true) Then
                    Me.LinkLastFormLoopTextField = value
                    Me.RaisePropertyChanged("LinkLastFormLoopText")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Relation1to2 and Relation1to3 are separate references. If one instance is assigned to
        ''' both, a later change to it shows through both properties, and only the
        ''' ParentChildRelation itself raises PropertyChanged.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property Relation1to2() As ParentChildRelation
            Get
                Return Me.Relation1to2Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Relation1to2Field, value) <> true) Then
                    Me.Relation1to2Field = value
                    Me.RaisePropertyChanged("Relation1to2")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)>  _
        Public Property Relation1to3() As ParentChildRelation
            Get
                Return Me.Relation1to3Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Relation1to3Field, value) <> true) Then
                    Me.Relation1to3Field = value
                    Me.RaisePropertyChanged("Relation1to3")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same copy-then-invoke pattern as in FormSeries. Each class owns its own event, so
        ''' notifications do not pass from a nested object to the record that holds it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds two strings, ChildParent and ParentChild. FormSeriesSettings keeps one instance for
    ''' the 1-to-2 step and one for the 1-to-3 step.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ParentChildRelation", [Namespace]:="fenmelix")>  _
    Public Class ParentChildRelation
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ChildParentField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParentChildField As String
        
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
        ''' With no Order on either member, the serializer writes them by name, ChildParent before
        ''' ParentChild, whatever the declaration order. Giving one of them an Order would move it
        ''' after the other.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ChildParent() As String
            Get
                Return Me.ChildParentField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ChildParentField, value) <> true) Then
                    Me.ChildParentField = value
                    Me.RaisePropertyChanged("ChildParent")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property ParentChild() As String
            Get
                Return Me.ParentChildField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ParentChildField, value) <> true) Then
                    Me.ParentChildField = value
                    Me.RaisePropertyChanged("ParentChild")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Handlers run synchronously on the thread that called the setter.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Ties a username and password to a form and a series through the FormID and FormSeriesID
    ''' strings, and isActive is its only required member.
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
        
        ''' <summary>
        ''' FormID and FormSeriesID are plain strings; nothing here checks that they match a
        ''' FormSeries.ID or one of its Form1ID to Form3ID values.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FormIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FormSeriesIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsernameField As String
        
        ''' <summary>
        ''' The password is held as an ordinary String and, when not Nothing, is written into the
        ''' serialized XML like every other member.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PasswordField As String
        
        ''' <summary>
        ''' isActive defaults to False. Its field has no OptionalField mark and its DataMember is
        ''' IsRequired, so both serialization paths expect it.
        ''' </summary>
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
        
        ''' <summary>
        ''' ID has no Order and is written first, followed by FormID (1), FormSeriesID (2), Username
        ''' (3), Password (4) and isActive (5).
        ''' </summary>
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
        
        ''' <summary>
        ''' A Nothing Password is omitted from the XML because EmitDefaultValue is false, so a
        ''' reader cannot tell an omitted password from one that was never set.
        ''' </summary>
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
        ''' A False isActive is still written because EmitDefaultValue is left at its default, and
        ''' an incoming message without the element fails to deserialize.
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
        
        ''' <summary>
        ''' Handlers run before the setter returns, so a handler that assigns another property on
        ''' this Credential re-enters a setter and may raise further notifications before the first
        ''' one finishes.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
