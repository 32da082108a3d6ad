' Holds one form's settings record of strings plus an Enabled flag, built to be read and written
' by the data contract serializer and by binary serialization, and to report edits through
' INotifyPropertyChanged. Each public property wraps a private backing field. Its setter compares
' the incoming value with the stored one, assigns it, and then calls RaisePropertyChanged with the
' property's own name, which raises PropertyChanged to any bound listener. Data contract reading
' goes through the properties, so it fires the same notifications, while binary reading fills the
' fields directly. A new instance has every string Nothing and Enabled False, and members can be
' set in any order.
Namespace AutoForms
    ''' <summary>
    ''' The wire name "BeyondTrustSettings" under "fenmelix" must stay as is for peers to match.
    ''' DebuggerStepThrough makes the debugger step over these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix", Name:="BeyondTrustSettings")>
    Public Class BeyondTrustSettings
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Unknown members from newer payloads are kept here and written back out. Binary
        ''' serialization skips this field.
        ''' </summary>
        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' When an older binary stream lacks this entry, OptionalField lets deserialization finish
        ''' and leaves the field Nothing instead of throwing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private FormIdField As String

        ''' <summary>
        ''' Stays Nothing until assigned, and while it is Nothing the ApiKey element is left out of
        ''' data contract output.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ApiKeyField As String

        ''' <summary>
        ''' Enabled is the only field here without OptionalField. A binary payload missing it fails
        ''' to deserialize, while every string field may be absent.
        ''' </summary>
        Private EnabledField As Boolean

        ''' <summary>
        ''' Backs ClientId. Binary output records the value under this field name, not under the
        ''' property name.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ClientIdField As String

        ''' <summary>
        ''' Backs ClientSecret and follows the same Nothing-until-set rule as the other strings.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ClientSecretField As String

        ''' <summary>
        ''' Backs CustomUrl. It is held as plain text, and nothing here checks its format.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CustomUrlField As String

        ''' <summary>
        ''' Backs ButtonText. The field is read directly and gets no fallback text when it is
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ButtonTextField As String

        ''' <summary>
        ''' The "FieldField" backing names come from properties ending in "Field". Binary data is
        ''' keyed on these exact field names.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private NameFieldField As String

        ''' <summary>
        ''' Like NameFieldField, it is named property plus "Field", so renaming the property without
        ''' the field splits the two wire names.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private IssuesFieldField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ProblemFieldField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private RepresentativeFieldField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private SessionIdFieldField As String

        ''' <summary>
        ''' Backs SessionDateField as text, so no date parsing or culture conversion happens in this
        ''' class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private SessionDateFieldField As String

        ''' <summary>
        ''' TeamIdField has only one "Field" suffix because its property name does not end in
        ''' "Field".
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private TeamIdField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ImportSessionIdFieldField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ImportSessionDateFieldField As String

        ''' <summary>
        ''' Backs a property whose name does not end in "Field", so only one suffix is added.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ImportRepSurveyConcatenatedFieldNamesField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ImportRepresentativeFieldField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ImportRepImportedFieldField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ImportSecondaryRepresentativeFieldField As String

        ''' <summary>
        ''' Holds a duration setting as a string. Any numeric meaning is left to whatever code reads
        ''' it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ImportSessionDurationFieldField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private CompanyFieldField As String

        ''' <summary>
        ''' The last backing field, matching the contract member with the highest Order.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>
        Private ImportAbandonedFieldField As String

        ''' <summary>
        ''' Browsable False keeps ExtensionData out of the Windows Forms property grid.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(False)>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns the data the serializer kept during the last read. For an object built
                ' in code this is Nothing.
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                ' The serializer calls this during a read. Replacing or clearing the object drops
                ' the unknown members that would otherwise be written back, and unlike the other
                ' setters it raises no PropertyChanged.
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' FormId has no Order, so it is written first, and the rest follow by Order 1 to 22. The
        ''' serializer expects elements in that sequence, so changing an Order value moves where a
        ''' peer must place the element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property FormId() As String
            Get
                ' Returns the stored reference with no defaulting, so an element that was absent
                ' when read comes back as Nothing.
                Return Me.FormIdField
            End Get
            Set(ByVal value As String)
                ' ReferenceEquals is True when both sides are Nothing, so assigning Nothing to a
                ' fresh instance raises nothing. Assigning "A" and then that same variable again
                ' raises only the first time.
                If (Object.ReferenceEquals(Me.FormIdField, value) <> True) Then
                    ' The field is assigned before the event, so a handler that reads FormId
                    ' during the notification already sees the new value.
                    Me.FormIdField = value
                    ' The text must match the property name exactly, because binding listeners
                    ' look the property up by this string. A misspelling raises the event without
                    ' any error, but the bound value does not refresh.
                    Me.RaisePropertyChanged("FormId")
                End If
            End Set
        End Property

        ''' <summary>
        ''' EmitDefaultValue False omits the element only when the value is Nothing. An empty string
        ''' is not the default and is still written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public Property ApiKey() As String
            Get
                ' Returns the value exactly as stored, including an empty string, which
                ' EmitDefaultValue still writes.
                Return Me.ApiKeyField
            End Get
            Set(ByVal value As String)
                ' Only the same string instance suppresses the notification. An equal but separate
                ' string raises PropertyChanged again.
                If (Object.ReferenceEquals(Me.ApiKeyField, value) <> True) Then
                    ' Stores the caller's string reference itself. The value is not trimmed or
                    ' validated.
                    Me.ApiKeyField = value
                    ' Raised only after the reference check above, so it fires once per new
                    ' instance that is assigned, even when the text is unchanged.
                    Me.RaisePropertyChanged("ApiKey")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes reading fail when Enabled is missing. False is always emitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=2)>
        Public Property Enabled() As Boolean
            Get
                ' A new instance returns False here, because a Boolean field starts at False until
                ' a setter or deserializer changes it.
                Return Me.EnabledField
            End Get
            Set(ByVal value As Boolean)
                ' Boolean Equals compares values, so assigning the current value raises no
                ' notification.
                If (Me.EnabledField.Equals(value) <> True) Then
                    ' Reached only on an actual flip, for example False to True. Setting True
                    ' while already True skips both this line and the event.
                    Me.EnabledField = value
                    ' Because data contract reading goes through this setter, reading a payload
                    ' with Enabled True into a new object raises this event once.
                    Me.RaisePropertyChanged("Enabled")
                End If
            End Set
        End Property

        ''' <summary>
        ''' With Order 3, ClientId is written right after Enabled. Members that share an Order are
        ''' sorted by name instead.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>
        Public Property ClientId() As String
            Get
                Return Me.ClientIdField
            End Get
            Set(ByVal value As String)
                ' Same reference test as the other string setters, so setting Nothing when the
                ' field is already Nothing does nothing.
                If (Object.ReferenceEquals(Me.ClientIdField, value) <> True) Then
                    Me.ClientIdField = value
                    Me.RaisePropertyChanged("ClientId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=4)>
        Public Property ClientSecret() As String
            Get
                ' Returns the stored text as it is. Nothing here masks or transforms it.
                Return Me.ClientSecretField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ClientSecretField, value) <> True) Then
                    Me.ClientSecretField = value
                    Me.RaisePropertyChanged("ClientSecret")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 5 puts CustomUrl after ClientSecret and before ButtonText in the written element
        ''' sequence.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=5)>
        Public Property CustomUrl() As String
            Get
                Return Me.CustomUrlField
            End Get
            Set(ByVal value As String)
                ' Any string, including a malformed address, passes this test and is stored,
                ' because no format check is made.
                If (Object.ReferenceEquals(Me.CustomUrlField, value) <> True) Then
                    Me.CustomUrlField = value
                    Me.RaisePropertyChanged("CustomUrl")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=6)>
        Public Property ButtonText() As String
            Get
                Return Me.ButtonTextField
            End Get
            Set(ByVal value As String)
                ' An empty string and Nothing are different references. Switching between them
                ' raises PropertyChanged, and on write "" becomes an empty element while Nothing
                ' is omitted.
                If (Object.ReferenceEquals(Me.ButtonTextField, value) <> True) Then
                    Me.ButtonTextField = value
                    Me.RaisePropertyChanged("ButtonText")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The data member name is "NameField", taken from the property, while binary data uses
        ''' "NameFieldField". Renaming one of them breaks only that format.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=7)>
        Public Property NameField() As String
            Get
                Return Me.NameFieldField
            End Get
            Set(ByVal value As String)
                ' Same notify-on-new-reference pattern. Listeners get "NameField", not the backing
                ' field name.
                If (Object.ReferenceEquals(Me.NameFieldField, value) <> True) Then
                    Me.NameFieldField = value
                    Me.RaisePropertyChanged("NameField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=8)>
        Public Property IssuesField() As String
            Get
                Return Me.IssuesFieldField
            End Get
            Set(ByVal value As String)
                ' When the field is Nothing and value is "", the check fails as intended and the
                ' empty string is stored with a notification.
                If (Object.ReferenceEquals(Me.IssuesFieldField, value) <> True) Then
                    Me.IssuesFieldField = value
                    Me.RaisePropertyChanged("IssuesField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=9)>
        Public Property ProblemField() As String
            Get
                Return Me.ProblemFieldField
            End Get
            Set(ByVal value As String)
                ' Same guard as the sibling setters. Only the property name passed to
                ' RaisePropertyChanged differs.
                If (Object.ReferenceEquals(Me.ProblemFieldField, value) <> True) Then
                    Me.ProblemFieldField = value
                    Me.RaisePropertyChanged("ProblemField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=10)>
        Public Property RepresentativeField() As String
            Get
                Return Me.RepresentativeFieldField
            End Get
            Set(ByVal value As String)
                ' The assignment and the event happen together inside the check, so a repeated
                ' reference leaves both the field and any listener untouched.
                If (Object.ReferenceEquals(Me.RepresentativeFieldField, value) <> True) Then
                    Me.RepresentativeFieldField = value
                    Me.RaisePropertyChanged("RepresentativeField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=11)>
        Public Property SessionIdField() As String
            Get
                Return Me.SessionIdFieldField
            End Get
            Set(ByVal value As String)
                ' Identical reference guard. The value is stored without checking whether it names
                ' anything.
                If (Object.ReferenceEquals(Me.SessionIdFieldField, value) <> True) Then
                    Me.SessionIdFieldField = value
                    Me.RaisePropertyChanged("SessionIdField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=12)>
        Public Property SessionDateField() As String
            Get
                Return Me.SessionDateFieldField
            End Get
            Set(ByVal value As String)
                ' Text is stored unparsed, so "2-30" and "30-2" are both accepted and round-trip
                ' unchanged.
                If (Object.ReferenceEquals(Me.SessionDateFieldField, value) <> True) Then
                    Me.SessionDateFieldField = value
                    Me.RaisePropertyChanged("SessionDateField")
                End If
            End Set
        End Property

        ''' <summary>
        ''' TeamId takes Order 13 between the session members. Order, not the member name, sets its
        ''' position on the wire.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=13)>
        Public Property TeamId() As String
            Get
                Return Me.TeamIdField
            End Get
            Set(ByVal value As String)
                ' TeamId follows the same pattern even though its position falls between the
                ' session members.
                If (Object.ReferenceEquals(Me.TeamIdField, value) <> True) Then
                    Me.TeamIdField = value
                    Me.RaisePropertyChanged("TeamId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=14)>
        Public Property ImportSessionIdField() As String
            Get
                Return Me.ImportSessionIdFieldField
            End Get
            Set(ByVal value As String)
                ' Import-related values go through the same guard and notification as the other
                ' settings.
                If (Object.ReferenceEquals(Me.ImportSessionIdFieldField, value) <> True) Then
                    Me.ImportSessionIdFieldField = value
                    Me.RaisePropertyChanged("ImportSessionIdField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=15)>
        Public Property ImportSessionDateField() As String
            Get
                Return Me.ImportSessionDateFieldField
            End Get
            Set(ByVal value As String)
                ' Stored verbatim as a string. No date handling happens on assignment.
                If (Object.ReferenceEquals(Me.ImportSessionDateFieldField, value) <> True) Then
                    Me.ImportSessionDateFieldField = value
                    Me.RaisePropertyChanged("ImportSessionDateField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=16)>
        Public Property ImportRepSurveyConcatenatedFieldNames() As String
            Get
                Return Me.ImportRepSurveyConcatenatedFieldNamesField
            End Get
            Set(ByVal value As String)
                ' Whatever delimiter format the caller uses is stored whole. This setter does not
                ' split or check the concatenated text.
                If (Object.ReferenceEquals(Me.ImportRepSurveyConcatenatedFieldNamesField, value) <> True) Then
                    Me.ImportRepSurveyConcatenatedFieldNamesField = value
                    Me.RaisePropertyChanged("ImportRepSurveyConcatenatedFieldNames")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=17)>
        Public Property ImportRepresentativeField() As String
            Get
                Return Me.ImportRepresentativeFieldField
            End Get
            Set(ByVal value As String)
                ' Same reference guard. The raised name drops the backing field's extra "Field"
                ' suffix.
                If (Object.ReferenceEquals(Me.ImportRepresentativeFieldField, value) <> True) Then
                    Me.ImportRepresentativeFieldField = value
                    Me.RaisePropertyChanged("ImportRepresentativeField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=18)>
        Public Property ImportRepImportedField() As String
            Get
                Return Me.ImportRepImportedFieldField
            End Get
            Set(ByVal value As String)
                ' Notifies only on a new reference, like the other import members.
                If (Object.ReferenceEquals(Me.ImportRepImportedFieldField, value) <> True) Then
                    Me.ImportRepImportedFieldField = value
                    Me.RaisePropertyChanged("ImportRepImportedField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=19)>
        Public Property ImportSecondaryRepresentativeField() As String
            Get
                Return Me.ImportSecondaryRepresentativeFieldField
            End Get
            Set(ByVal value As String)
                ' Same rule again: the field is updated and the notification sent only when the
                ' reference changes.
                If (Object.ReferenceEquals(Me.ImportSecondaryRepresentativeFieldField, value) <> True) Then
                    Me.ImportSecondaryRepresentativeFieldField = value
                    Me.RaisePropertyChanged("ImportSecondaryRepresentativeField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=20)>
        Public Property ImportSessionDurationField() As String
            Get
                Return Me.ImportSessionDurationFieldField
            End Get
            Set(ByVal value As String)
                ' Accepts any text, for example "abc", because the value is never converted to a
                ' number here.
                If (Object.ReferenceEquals(Me.ImportSessionDurationFieldField, value) <> True) Then
                    Me.ImportSessionDurationFieldField = value
                    Me.RaisePropertyChanged("ImportSessionDurationField")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=21)>
        Public Property CompanyField() As String
            Get
                Return Me.CompanyFieldField
            End Get
            Set(ByVal value As String)
                ' Order 21 puts this just before ImportAbandonedField, and the setter follows the
                ' shared pattern.
                If (Object.ReferenceEquals(Me.CompanyFieldField, value) <> True) Then
                    Me.CompanyFieldField = value
                    Me.RaisePropertyChanged("CompanyField")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 22 is the highest in this contract. A member appended later needs a higher Order
        ''' to keep the existing sequence intact.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=22)>
        Public Property ImportAbandonedField() As String
            Get
                ' Returns Nothing until set or read from a payload that contains the element.
                Return Me.ImportAbandonedFieldField
            End Get
            Set(ByVal value As String)
                ' Last of the ordered setters, and it uses the same reference check and
                ' notification as the rest.
                If (Object.ReferenceEquals(Me.ImportAbandonedFieldField, value) <> True) Then
                    Me.ImportAbandonedFieldField = value
                    Me.RaisePropertyChanged("ImportAbandonedField")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Declared to satisfy INotifyPropertyChanged. Every property setter except ExtensionData
        ''' raises it through RaisePropertyChanged.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' With no subscribers, RaiseEvent does nothing. Handlers run on the setter's thread before
        ''' the setter returns.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Passes Me as the sender and builds a new event-args object on every call, so a
            ' handler can identify which instance changed.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
