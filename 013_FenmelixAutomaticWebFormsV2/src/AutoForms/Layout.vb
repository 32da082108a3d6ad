' Defines six data-contract classes that carry per-field form settings: time ranges, layout
' placement, attachment limits, phone country options, item display, and checkbox labels. Each
' class is serialized by DataContractSerializer under the "fenmelix" contract namespace. Each
' class keeps unknown incoming members in ExtensionData so they survive a read-then-write round
' trip. Each class raises PropertyChanged from its setters only when the stored value actually
' changes. InvididualItemsDetails nests a CheckboxDisplayDetails, so that object graph is
' serialized as one unit.
Option Infer Off
Imports System.CodeDom.Compiler
Imports System.Runtime.Serialization

Namespace AutoForms

    ''' <summary>
    ''' Holds a time window made of start and end hour and minute, a Boolean flag, and an integer
    ''' step. Because DataContract is present, DataContractSerializer follows the DataMember rules
    ''' below rather than the Serializable field rules, and the fixed Name keeps the wire name
    ''' stable if the class is renamed.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <DataContract(Name:="TimeDetails", [Namespace]:="fenmelix")>
    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    Public Class TimeDetails
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized keeps this field out of the Serializable (field-based) formatter path, so
        ''' extension data is preserved only through the data-contract path.
        ''' </summary>
        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        Private StartHourField As Integer

        Private EndHourField As Integer

        Private StartMinuteField As Integer

        Private EndMinuteField As Integer

        Private AMPMField As Boolean

        Private IntervalField As Integer

        ''' <summary>
        ''' DataContractSerializer fills this with elements it does not recognise when reading and
        ''' writes them back out when serializing. A newer peer's extra members therefore survive
        ''' being read here and sent back.
        ''' </summary>
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes deserialization throw a SerializationException if the StartHour element
        ''' is absent. Having no Order, it is written before every member that has one.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property StartHour() As Integer
            Get
                Return Me.StartHourField
            End Get
            Set
                ' Comparing before assigning stops PropertyChanged from firing on no-op sets.
                ' Setting 9 over 9 raises nothing, while 9 to 10 raises "StartHour".
                If (Me.StartHourField.Equals(value) <> True) Then
                    Me.StartHourField = value
                    Me.RaisePropertyChanged("StartHour")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Wire order for this class is StartHour, then Order 1 to 5 ascending: EndHour,
        ''' StartMinute, EndMinute, AMPM, Interval. Changing an Order value changes the element
        ''' sequence peers expect.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=1)>
        Public Property EndHour() As Integer
            Get
                Return Me.EndHourField
            End Get
            Set
                If (Me.EndHourField.Equals(value) <> True) Then
                    Me.EndHourField = value
                    Me.RaisePropertyChanged("EndHour")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=2)>
        Public Property StartMinute() As Integer
            Get
                Return Me.StartMinuteField
            End Get
            Set
                If (Me.StartMinuteField.Equals(value) <> True) Then
                    Me.StartMinuteField = value
                    Me.RaisePropertyChanged("StartMinute")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=3)>
        Public Property EndMinute() As Integer
            Get
                Return Me.EndMinuteField
            End Get
            Set
                If (Me.EndMinuteField.Equals(value) <> True) Then
                    Me.EndMinuteField = value
                    Me.RaisePropertyChanged("EndMinute")
                End If
            End Set
        End Property

        ''' <summary>
        ''' EmitDefaultValue is left at its default, so False is still written. This matters because
        ''' IsRequired would reject a missing element on the way back in.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=4)>
        Public Property AMPM() As Boolean
            Get
                Return Me.AMPMField
            End Get
            Set
                If (Me.AMPMField.Equals(value) <> True) Then
                    Me.AMPMField = value
                    Me.RaisePropertyChanged("AMPM")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like the other integers here, Interval is written even when 0, because only members
        ''' marked EmitDefaultValue:=False are omitted.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=5)>
        Public Property Interval() As Integer
            Get
                Return Me.IntervalField
            End Get
            Set
                If (Me.IntervalField.Equals(value) <> True) Then
                    Me.IntervalField = value
                    Me.RaisePropertyChanged("Interval")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Listeners such as data-binding code subscribe here. The string passed with each
        ''' notification must match the property name exactly, so renaming a property requires
        ''' updating its literal too.
        ''' </summary>
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' VB's RaiseEvent does nothing when there are no subscribers, so setters can call this
        ''' unconditionally. Being Protected lets subclasses raise notifications for their own
        ''' members.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Describes where a field sits in a grid row: whether it starts a new row, how many columns it
    ''' spans, and how many it skips first. All three members are required, so a payload missing any
    ''' one of them fails to deserialize.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <DataContract(Name:="FieldLayoutData", [Namespace]:="fenmelix")>
    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    Public Class FieldLayoutData
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        Private ForceNewRowField As Boolean

        Private ColumnSpanField As Integer

        Private ColumnOffsetField As Integer

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Without an Order, ForceNewRow is written first, followed by ColumnSpan (1) and then
        ''' ColumnOffset (2).
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property ForceNewRow() As Boolean
            Get
                Return Me.ForceNewRowField
            End Get
            Set
                If (Me.ForceNewRowField.Equals(value) <> True) Then
                    Me.ForceNewRowField = value
                    Me.RaisePropertyChanged("ForceNewRow")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ColumnSpan is a plain Integer with no range check in this setter, so any value,
        ''' including 0 or a negative number, is stored and announced.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=1)>
        Public Property ColumnSpan() As Integer
            Get
                Return Me.ColumnSpanField
            End Get
            Set
                If (Me.ColumnSpanField.Equals(value) <> True) Then
                    Me.ColumnSpanField = value
                    Me.RaisePropertyChanged("ColumnSpan")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ColumnOffset is stored as given; any interpretation against ColumnSpan or the row width
        ''' happens in code that reads it.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=2)>
        Public Property ColumnOffset() As Integer
            Get
                Return Me.ColumnOffsetField
            End Get
            Set
                If (Me.ColumnOffsetField.Equals(value) <> True) Then
                    Me.ColumnOffsetField = value
                    Me.RaisePropertyChanged("ColumnOffset")
                End If
            End Set
        End Property

        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Carries upload settings: a required integer size limit plus three optional strings. The
    ''' strings are left out of the payload when they are Nothing.
    ''' </summary>
    <Serializable()> _
    <DebuggerStepThrough()> _
    <DataContractAttribute(Name:="FieldAttachmentDetails", [Namespace]:="fenmelix")> _
    <GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")> _
    Public Class FieldAttachmentDetails
        Inherits Object
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <NonSerializedAttribute()> _
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' This field has no OptionalField mark, unlike the three strings, so the Serializable
        ''' formatter expects it in every stream it reads.
        ''' </summary>
        Private MaxAllowedFileSizeField As Integer

        ''' <summary>
        ''' OptionalField lets the Serializable formatter read older streams that lack this field,
        ''' leaving it as Nothing instead of failing.
        ''' </summary>
        <OptionalField>
        Private FileDescriptionField As String

        <OptionalField>
        Private ButtonTextField As String

        <OptionalField>
        Private AllowedExtensionsField As String

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' This is the only required member here. Because it has no Order, it precedes
        ''' FileDescription (1), ButtonText (2) and AllowedExtensions (3) on the wire.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=True)> _
        Public Property MaxAllowedFileSize() As Integer
            Get
                Return Me.MaxAllowedFileSizeField
            End Get
            Set(value As Integer)
                If (Me.MaxAllowedFileSizeField.Equals(value) <> True) Then
                    Me.MaxAllowedFileSizeField = value
                    Me.RaisePropertyChanged("MaxAllowedFileSize")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub

        ''' <summary>
        ''' With EmitDefaultValue:=False and no IsRequired, a Nothing value is not written, and
        ''' reading a payload without this element leaves the property as Nothing.
        ''' </summary>
        <DataMemberAttribute(Order:=1, EmitDefaultValue:=False)>
        Public Property FileDescription As String
            Get
                Return Me.FileDescriptionField
            End Get
            Set(value As String)
                ' Strings are compared by reference, not by content. Assigning a different
                ' instance with the same text still raises the event, while Nothing over Nothing
                ' raises nothing.
                If (Object.ReferenceEquals(Me.FileDescriptionField, value) <> True) Then
                    Me.FileDescriptionField = value
                    Me.RaisePropertyChanged("FileDescription")
                End If
            End Set
        End Property

        <DataMemberAttribute(Order:=2, EmitDefaultValue:=False)>
        Public Property ButtonText As String
            Get
                Return Me.ButtonTextField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.ButtonTextField, value) <> True) Then
                    Me.ButtonTextField = value
                    Me.RaisePropertyChanged("ButtonText")
                End If
            End Set
        End Property

        <DataMemberAttribute(Order:=3, EmitDefaultValue:=False)>
        Public Property AllowedExtensions As String
            Get
                Return Me.AllowedExtensionsField
            End Get
            Set(value As String)
                ' AllowedExtensions is kept as one opaque String; this class does no splitting or
                ' validation of it.
                If (Object.ReferenceEquals(Me.AllowedExtensionsField, value) <> True) Then
                    Me.AllowedExtensionsField = value
                    Me.RaisePropertyChanged("AllowedExtensions")
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds country options for a phone input as three optional strings, none of them required. An
    ''' empty payload therefore deserializes into an object with all three left as Nothing.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <DataContract(Name:="PhoneDetails", [Namespace]:="fenmelix")>
    <GeneratedCode("System.Runtime.Serialization", "4.0.0.0")>
    Public Class PhoneDetails
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' The OptionalFieldAttribute marks let the Serializable formatter accept streams written
        ''' before these fields existed.
        ''' </summary>
        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private OnlyCountriesField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private PreferredCountriesField As String

        <Global.System.Runtime.Serialization.OptionalFieldAttribute()>
        Private DefaultCountryField As String

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' OnlyCountries and PreferredCountries both lack an Order, so they are written
        ''' alphabetically among themselves (OnlyCountries, then PreferredCountries), and
        ''' DefaultCountry (Order 2) follows.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property OnlyCountries() As String
            Get
                Return Me.OnlyCountriesField
            End Get
            Set
                ' The same reference check as the other string setters applies here, so equal text
                ' held in a new instance counts as a change.
                If (Object.ReferenceEquals(Me.OnlyCountriesField, value) <> True) Then
                    Me.OnlyCountriesField = value
                    Me.RaisePropertyChanged("OnlyCountries")
                End If
            End Set
        End Property

        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property PreferredCountries() As String
            Get
                Return Me.PreferredCountriesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PreferredCountriesField, value) <> True) Then
                    Me.PreferredCountriesField = value
                    Me.RaisePropertyChanged("PreferredCountries")
                End If
            End Set
        End Property

        ''' <summary>
        ''' A Nothing DefaultCountry is omitted from the payload, and a missing element leaves the
        ''' property as Nothing when read.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public Property DefaultCountry() As String
            Get
                Return Me.DefaultCountryField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DefaultCountryField, value) <> True) Then
                    Me.DefaultCountryField = value
                    Me.RaisePropertyChanged("DefaultCountry")
                End If
            End Set
        End Property

        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Controls whether a multi-choice field is shown as separate items and in how many columns. It
    ''' optionally carries checkbox presentation settings in a nested object.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <DataContractAttribute(Name:="InvididualItemsDetails", [Namespace]:="fenmelix")>
    <GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    Public Class InvididualItemsDetails
        Inherits Object
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        Private DisplayAsIndividualItemsField As Boolean

        Private ColumnCountField As Integer

        ''' <summary>
        ''' OptionalField lets the Serializable formatter read streams that predate this nested
        ''' reference.
        ''' </summary>
        <OptionalField()>
        Private CheckboxDisplayDetailsField As CheckboxDisplayDetails

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Both DisplayAsIndividualItems and ColumnCount are required. DisplayAsIndividualItems is
        ''' written first, then ColumnCount (1), then CheckboxDisplayDetails (2) when it is set.
        ''' </summary>
        <DataMemberAttribute(IsRequired:=True)>
        Public Property DisplayAsIndividualItems() As Boolean
            Get
                Return Me.DisplayAsIndividualItemsField
            End Get
            Set(value As Boolean)
                If (Me.DisplayAsIndividualItemsField.Equals(value) <> True) Then
                    Me.DisplayAsIndividualItemsField = value
                    Me.RaisePropertyChanged("DisplayAsIndividualItems")
                End If
            End Set
        End Property

        <DataMemberAttribute(Order:=1, IsRequired:=True)>
        Public Property ColumnCount() As Integer
            Get
                Return Me.ColumnCountField
            End Get
            Set(value As Integer)
                ' ColumnCount accepts any Integer, including 0, and the value is not tied to
                ' DisplayAsIndividualItems inside this class.
                If (Me.ColumnCountField.Equals(value) <> True) Then
                    Me.ColumnCountField = value
                    Me.RaisePropertyChanged("ColumnCount")
                End If
            End Set
        End Property

        ''' <summary>
        ''' A Nothing reference is not emitted. When present, the nested object is serialized with
        ''' its own contract, including its own required members.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public Property CheckboxDisplayDetails() As CheckboxDisplayDetails
            Get
                Return Me.CheckboxDisplayDetailsField
            End Get
            Set(value As CheckboxDisplayDetails)
                ' The check is on object identity: replacing the nested object with a new one
                ' raises the event, but changing a property inside the existing object only raises
                ' that object's own PropertyChanged, not this one.
                If (Object.ReferenceEquals(Me.CheckboxDisplayDetailsField, value) <> True) Then
                    Me.CheckboxDisplayDetailsField = value
                    Me.RaisePropertyChanged("CheckboxDisplayDetails")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Chooses how a Boolean value is presented and which text labels stand for its two states. The
    ''' display choice is required, while both labels are optional.
    ''' </summary>
    <Serializable()>
    <DebuggerStepThrough()>
    <DataContractAttribute(Name:="CheckboxDisplayDetails", [Namespace]:="fenmelix")>
    <GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    Public Class CheckboxDisplayDetails
        Inherits Object
        Implements IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <NonSerialized()>
        Private extensionDataField As ExtensionDataObject

        ''' <summary>
        ''' This field is typed by an enum and has no OptionalField mark, so the Serializable
        ''' formatter expects it in each stream.
        ''' </summary>
        Private DisplayTypeField As DisplayTypeEnum

        <OptionalFieldAttribute()>
        Private LabelForTrueField As String

        <OptionalFieldAttribute()>
        Private LabelForFalseField As String

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' The enum is compared with Equals like the numeric fields, so only a different member
        ''' value raises "DisplayType".
        ''' </summary>
        <DataMemberAttribute(IsRequired:=True)>
        Public Property DisplayType() As DisplayTypeEnum
            Get
                Return Me.DisplayTypeField
            End Get
            Set(value As DisplayTypeEnum)
                If (Me.DisplayTypeField.Equals(value) <> True) Then
                    Me.DisplayTypeField = value
                    Me.RaisePropertyChanged("DisplayType")
                End If
            End Set
        End Property


        ''' <summary>
        ''' DisplayType and LabelForTrue both lack an Order, so they are written alphabetically
        ''' (DisplayType, then LabelForTrue) ahead of LabelForFalse (Order 2).
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False)>
        Public Property LabelForTrue As String
            Get
                Return Me.LabelForTrueField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.LabelForTrueField, value) <> True) Then
                    Me.LabelForTrueField = value
                    Me.RaisePropertyChanged("LabelForTrue")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Either label can be Nothing independently. Each one is omitted from the payload on its
        ''' own when it holds no reference.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public Property LabelForFalse As String
            Get
                Return Me.LabelForFalseField
            End Get
            Set(value As String)
                If (Object.ReferenceEquals(Me.LabelForFalseField, value) <> True) Then
                    Me.LabelForFalseField = value
                    Me.RaisePropertyChanged("LabelForFalse")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
