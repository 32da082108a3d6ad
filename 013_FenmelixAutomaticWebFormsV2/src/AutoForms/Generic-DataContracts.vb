' Defines three data contracts for the "fenmelix" XML namespace: SignatureDetails, which holds a
' nested SketchDetails, and AutoFormData, a flat set of form text, colour, size and layout
' settings. Each property setter first compares the new value with its backing field. It writes
' the field and calls RaisePropertyChanged only when they differ, so bound listeners see one
' notification per real change and always read the new value. ExtensionData lets the
' DataContractSerializer carry unknown elements through a read-then-write round trip. The
' DataMember Order and IsRequired settings fix the element sequence and which elements a document
' must contain.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace AutoForms

#Region "Signature details"

    ''' <summary>
    ''' Element order on the wire is StrokeThickness first, because it has no Order and so sorts
    ''' ahead of any member with an explicit Order, then Filename (1), AllowUndoRedo (2) and
    ''' SketchDetails (3). Reordering or renaming members changes the XML this contract reads and
    ''' writes.
    ''' </summary>
    <Serializable(), DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
     DataContract(Name:="SignatureDetails", Namespace:="fenmelix")>
    Public Class SignatureDetails
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized keeps the extension data out of runtime formatter streams. It is carried
        ''' only when the DataContractSerializer reads and writes this type through
        ''' IExtensibleDataObject.
        ''' </summary>
        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        ''' <summary>
        ''' Starts at 0. Because the setter compares values, assigning 0 to a fresh instance raises
        ''' no PropertyChanged.
        ''' </summary>
        Private StrokeThicknessField As Integer
        ''' <summary>
        ''' OptionalField lets a runtime formatter stream that lacks this field still deserialize,
        ''' leaving it Nothing. The value-type fields in this class carry no such marker.
        ''' </summary>
        <OptionalField()> Private FilenameField As String
        Private AllowUndoRedoField As Boolean
        ''' <summary>
        ''' Holds a reference to the nested object. Edits made through that SketchDetails raise its
        ''' own PropertyChanged, not this object's, because nothing here subscribes to it.
        ''' </summary>
        <OptionalField()> Private SketchDetailsField As SketchDetails

        ''' <summary>
        ''' The serializer sets this property while reading a document with elements this contract
        ''' does not declare, and writes those elements back on output. Clearing it drops them from
        ''' the next write.
        ''' </summary>
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' IsRequired means deserializing a document with no StrokeThickness element throws a
        ''' SerializationException instead of defaulting to 0. The element is also always written.
        ''' </summary>
        <DataMember(IsRequired:=True)>
        Public Property StrokeThickness() As Integer
            Get
                Return Me.StrokeThicknessField
            End Get
            Set(ByVal value As Integer)
                ' Integer.Equals compares by value. Setting 3 when the field already holds 3 does
                ' nothing, while setting 4 stores it and raises one event naming
                ' "StrokeThickness".
                If Not Me.StrokeThicknessField.Equals(value) Then
                    Me.StrokeThicknessField = value
                    Me.RaisePropertyChanged("StrokeThickness")
                End If
            End Set
        End Property

        ''' <summary>
        ''' With EmitDefaultValue False, a Nothing filename is left out of the output entirely. An
        ''' empty string is not the default, so it is still written.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Property Filename() As String
            Get
                Return Me.FilenameField
            End Get
            Set(ByVal value As String)
                ' Strings are compared by reference, not by content. Assigning an interned literal
                ' that is already stored raises nothing, but assigning an equal string built at
                ' run time, for example by concatenation, is a different instance, so the field is
                ' replaced and the event fires.
                If Not Object.ReferenceEquals(Me.FilenameField, value) Then
                    Me.FilenameField = value
                    Me.RaisePropertyChanged("Filename")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required, so False is written like True and a document missing this element fails to
        ''' deserialize.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=2)>
        Public Property AllowUndoRedo() As Boolean
            Get
                Return Me.AllowUndoRedoField
            End Get
            Set(ByVal value As Boolean)
                If Not Me.AllowUndoRedoField.Equals(value) Then
                    Me.AllowUndoRedoField = value
                    Me.RaisePropertyChanged("AllowUndoRedo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Optional nested contract written after AllowUndoRedo. When Nothing, the element is
        ''' omitted. When reading a document without it, the property stays Nothing, so callers must
        ''' check before reading MaxWidth or MaxHeight.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Property SketchDetails() As SketchDetails
            Get
                Return Me.SketchDetailsField
            End Get
            Set(ByVal value As SketchDetails)
                ' The reference comparison means reassigning the same instance raises no event,
                ' even if its width or height changed in the meantime. Only a different instance
                ' or Nothing counts as a change here.
                If Not Object.ReferenceEquals(Me.SketchDetailsField, value) Then
                    Me.SketchDetailsField = value
                    Me.RaisePropertyChanged("SketchDetails")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Listeners attach here. The event is raised synchronously on the thread that ran the
        ''' setter.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Every setter calls this after it has written the field, so a handler that reads the
        ''' property gets the new value. It is Protected so a derived class can announce changes to
        ''' computed values with the same event. A VB RaiseEvent with no handlers attached simply
        ''' does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

    ''' <summary>
    ''' Nested in SignatureDetails and serialized with the same namespace. MaxWidth has no Order and
    ''' therefore precedes MaxHeight (Order 1) in the XML.
    ''' </summary>
    <Serializable(), DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
     DataContract(Name:="SketchDetails", Namespace:="fenmelix")>
    Public Class SketchDetails
        Implements IExtensibleDataObject, INotifyPropertyChanged

        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        ''' <summary>
        ''' Both limits start at 0. Nothing in this class checks ranges, so negative or zero sizes
        ''' are stored and serialized as given.
        ''' </summary>
        Private MaxWidthField As Integer
        Private MaxHeightField As Integer

        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' Required, so a SketchDetails element without MaxWidth fails to deserialize rather than
        ''' yielding 0.
        ''' </summary>
        <DataMember(IsRequired:=True)>
        Public Property MaxWidth() As Integer
            Get
                Return Me.MaxWidthField
            End Get
            Set(ByVal value As Integer)
                ' Same value comparison as the other integer setters: only a different number
                ' stores and raises "MaxWidth".
                If Not Me.MaxWidthField.Equals(value) Then
                    Me.MaxWidthField = value
                    Me.RaisePropertyChanged("MaxWidth")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required and written second. A document that lists MaxHeight before MaxWidth does not
        ''' match the contract's expected element order.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=1)>
        Public Property MaxHeight() As Integer
            Get
                Return Me.MaxHeightField
            End Get
            Set(ByVal value As Integer)
                If Not Me.MaxHeightField.Equals(value) Then
                    Me.MaxHeightField = value
                    Me.RaisePropertyChanged("MaxHeight")
                End If
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Same notification helper as in SignatureDetails. It runs after the new dimension is
        ''' stored, and each class raises only for its own properties.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

#End Region


    ''' <summary>
    ''' Title has no Order and is written first, followed by the remaining members in Order 1
    ''' through 39. String members are optional and omitted when Nothing. Every Integer and Boolean
    ''' member is required, so a stored document must contain all of them to deserialize.
    ''' </summary>
    <Serializable(), DebuggerStepThrough(),
     System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"),
     DataContract(Name:="AutoFormData", Namespace:="fenmelix")>
    Public Class AutoFormData
        Implements IExtensibleDataObject, INotifyPropertyChanged

        ''' <summary>
        ''' Carries elements unknown to this contract between read and write. It is excluded from
        ''' runtime formatter streams by NonSerialized.
        ''' </summary>
        <NonSerialized()> Private extensionDataField As ExtensionDataObject
        ''' <summary>
        ''' The string fields here are marked OptionalField, so a runtime formatter stream lacking
        ''' any of them deserializes with that field left as Nothing.
        ''' </summary>
        <OptionalField()> Private TitleField As String
        <OptionalField()> Private SubmitButtonTextField As String
        <OptionalField()> Private ThankYouMessageField As String
        <OptionalField()> Private ReturnUrlField As String
        <OptionalField()> Private ReturnUrlDescriptionField As String
        <OptionalField()> Private ReturnUrlTargetField As String
        <OptionalField()> Private FormBackColorField As String
        <OptionalField()> Private FormBackColor2Field As String
        ''' <summary>
        ''' Integer and Boolean fields start at 0 or False. They carry no OptionalField marker,
        ''' unlike the string fields.
        ''' </summary>
        Private FormWidthField As Integer
        Private ScaleFieldWithWidthField As Boolean
        Private DoNotCenterField As Boolean
        Private DoNotRoundCornersField As Boolean
        Private FormRoundCornerRadiusField As Integer
        Private DropShadowLengthField As Integer
        <OptionalField()> Private FormColorField As String
        <OptionalField()> Private FormColor2Field As String
        <OptionalField()> Private TextColorField As String
        <OptionalField()> Private TextboxBackColorField As String
        <OptionalField()> Private TextboxForeColorField As String
        <OptionalField()> Private TextboxBorderColorField As String
        <OptionalField()> Private ErrorHighlightBackColorField As String
        <OptionalField()> Private ErrorHighlightBorderColorField As String
        <OptionalField()> Private GroupBackgroundColorField As String
        <OptionalField()> Private GroupUseBordersField As String
        Private DisplayGroupingsAsGroupField As Boolean
        <OptionalField()> Private FontFamilyField As String
        Private TitleFontSizeField As Integer
        Private IntroductoryTextFontSizeField As Integer
        Private LabelFontSizeField As Integer
        Private FieldFontSizeField As Integer
        <OptionalField()> Private IntroductoryTextField As String
        Private GroupTitleFontSizeField As Integer
        Private HideLogoField As Boolean
        <OptionalField()> Private GoogleParametersField As String
        Private FieldPaddingField As Integer
        Private FieldRoundCornerRadiusField As Integer
        <OptionalField()> Private TextInGroupColorField As String
        Private FormBorderThicknessField As Integer
        <OptionalField()> Private FormBorderTypeField As String
        <OptionalField()> Private FormBorderColorField As String

        ''' <summary>
        ''' Holds elements from a document that this contract does not declare, so reading and
        ''' re-writing an AutoFormData keeps them.
        ''' </summary>
        Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' The only member without an Order, so it sorts ahead of every numbered member. When
        ''' Nothing, no Title element is emitted.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False)>
        Public Property Title() As String
            Get
                Return Me.TitleField
            End Get
            Set(ByVal value As String)
                ' Reference comparison, as in every string setter of this class. An equal but
                ' separate string instance still replaces the field and raises "Title".
                If Not Object.ReferenceEquals(Me.TitleField, value) Then
                    Me.TitleField = value
                    Me.RaisePropertyChanged("Title")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=1)>
        Public Property SubmitButtonText() As String
            Get
                Return Me.SubmitButtonTextField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.SubmitButtonTextField, value) Then
                    Me.SubmitButtonTextField = value
                    Me.RaisePropertyChanged("SubmitButtonText")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=2)>
        Public Property ThankYouMessage() As String
            Get
                Return Me.ThankYouMessageField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.ThankYouMessageField, value) Then
                    Me.ThankYouMessageField = value
                    Me.RaisePropertyChanged("ThankYouMessage")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored and serialized exactly as given. This class does not check that the text is a
        ''' well-formed URL.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=3)>
        Public Property ReturnUrl() As String
            Get
                Return Me.ReturnUrlField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.ReturnUrlField, value) Then
                    Me.ReturnUrlField = value
                    Me.RaisePropertyChanged("ReturnUrl")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=4)>
        Public Property ReturnUrlDescription() As String
            Get
                Return Me.ReturnUrlDescriptionField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.ReturnUrlDescriptionField, value) Then
                    Me.ReturnUrlDescriptionField = value
                    Me.RaisePropertyChanged("ReturnUrlDescription")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=5)>
        Public Property ReturnUrlTarget() As String
            Get
                Return Me.ReturnUrlTargetField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.ReturnUrlTargetField, value) Then
                    Me.ReturnUrlTargetField = value
                    Me.RaisePropertyChanged("ReturnUrlTarget")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Colour values are plain strings. No format is parsed or checked here, so any text,
        ''' including an empty string, round-trips unchanged.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=6)>
        Public Property FormBackColor() As String
            Get
                Return Me.FormBackColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.FormBackColorField, value) Then
                    Me.FormBackColorField = value
                    Me.RaisePropertyChanged("FormBackColor")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=7)>
        Public Property FormBackColor2() As String
            Get
                Return Me.FormBackColor2Field
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.FormBackColor2Field, value) Then
                    Me.FormBackColor2Field = value
                    Me.RaisePropertyChanged("FormBackColor2")
                End If
            End Set
        End Property

        ''' <summary>
        ''' First required member (Order 8). A document missing FormWidth fails to deserialize
        ''' instead of producing a width of 0.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=8)>
        Public Property FormWidth() As Integer
            Get
                Return Me.FormWidthField
            End Get
            Set(ByVal value As Integer)
                ' Value comparison: setting 600 twice raises "FormWidth" only on the first
                ' assignment, provided the field did not already hold 600.
                If Not Me.FormWidthField.Equals(value) Then
                    Me.FormWidthField = value
                    Me.RaisePropertyChanged("FormWidth")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required Boolean, so False is always written and must be present when reading. The same
        ''' holds for DoNotCenter and DoNotRoundCorners that follow.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=9)>
        Public Property ScaleFieldWithWidth() As Boolean
            Get
                Return Me.ScaleFieldWithWidthField
            End Get
            Set(ByVal value As Boolean)
                If Not Me.ScaleFieldWithWidthField.Equals(value) Then
                    Me.ScaleFieldWithWidthField = value
                    Me.RaisePropertyChanged("ScaleFieldWithWidth")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=10)>
        Public Property DoNotCenter() As Boolean
            Get
                Return Me.DoNotCenterField
            End Get
            Set(ByVal value As Boolean)
                If Not Me.DoNotCenterField.Equals(value) Then
                    Me.DoNotCenterField = value
                    Me.RaisePropertyChanged("DoNotCenter")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=11)>
        Public Property DoNotRoundCorners() As Boolean
            Get
                Return Me.DoNotRoundCornersField
            End Get
            Set(ByVal value As Boolean)
                If Not Me.DoNotRoundCornersField.Equals(value) Then
                    Me.DoNotRoundCornersField = value
                    Me.RaisePropertyChanged("DoNotRoundCorners")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Kept separately from DoNotRoundCorners. Nothing in this class ties them together, so a
        ''' radius is stored and written even when DoNotRoundCorners is True.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=12)>
        Public Property FormRoundCornerRadius() As Integer
            Get
                Return Me.FormRoundCornerRadiusField
            End Get
            Set(ByVal value As Integer)
                If Not Me.FormRoundCornerRadiusField.Equals(value) Then
                    Me.FormRoundCornerRadiusField = value
                    Me.RaisePropertyChanged("FormRoundCornerRadius")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required like the other integers. The setter accepts any Integer, including negative
        ''' values.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=13)>
        Public Property DropShadowLength() As Integer
            Get
                Return Me.DropShadowLengthField
            End Get
            Set(ByVal value As Integer)
                If Not Me.DropShadowLengthField.Equals(value) Then
                    Me.DropShadowLengthField = value
                    Me.RaisePropertyChanged("DropShadowLength")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=14)>
        Public Property FormColor() As String
            Get
                Return Me.FormColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.FormColorField, value) Then
                    Me.FormColorField = value
                    Me.RaisePropertyChanged("FormColor")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=15)>
        Public Property FormColor2() As String
            Get
                Return Me.FormColor2Field
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.FormColor2Field, value) Then
                    Me.FormColor2Field = value
                    Me.RaisePropertyChanged("FormColor2")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=16)>
        Public Property TextColor() As String
            Get
                Return Me.TextColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.TextColorField, value) Then
                    Me.TextColorField = value
                    Me.RaisePropertyChanged("TextColor")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=17)>
        Public Property TextboxBackColor() As String
            Get
                Return Me.TextboxBackColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.TextboxBackColorField, value) Then
                    Me.TextboxBackColorField = value
                    Me.RaisePropertyChanged("TextboxBackColor")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=18)>
        Public Property TextboxForeColor() As String
            Get
                Return Me.TextboxForeColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.TextboxForeColorField, value) Then
                    Me.TextboxForeColorField = value
                    Me.RaisePropertyChanged("TextboxForeColor")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=19)>
        Public Property TextboxBorderColor() As String
            Get
                Return Me.TextboxBorderColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.TextboxBorderColorField, value) Then
                    Me.TextboxBorderColorField = value
                    Me.RaisePropertyChanged("TextboxBorderColor")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=20)>
        Public Property ErrorHighlightBackColor() As String
            Get
                Return Me.ErrorHighlightBackColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.ErrorHighlightBackColorField, value) Then
                    Me.ErrorHighlightBackColorField = value
                    Me.RaisePropertyChanged("ErrorHighlightBackColor")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=21)>
        Public Property ErrorHighlightBorderColor() As String
            Get
                Return Me.ErrorHighlightBorderColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.ErrorHighlightBorderColorField, value) Then
                    Me.ErrorHighlightBorderColorField = value
                    Me.RaisePropertyChanged("ErrorHighlightBorderColor")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=22)>
        Public Property GroupBackgroundColor() As String
            Get
                Return Me.GroupBackgroundColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.GroupBackgroundColorField, value) Then
                    Me.GroupBackgroundColorField = value
                    Me.RaisePropertyChanged("GroupBackgroundColor")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Typed as String even though the other flags in this class are Boolean. A Nothing value
        ''' is omitted on write, and the text is not interpreted here.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=23)>
        Public Property GroupUseBorders() As String
            Get
                Return Me.GroupUseBordersField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.GroupUseBordersField, value) Then
                    Me.GroupUseBordersField = value
                    Me.RaisePropertyChanged("GroupUseBorders")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required Boolean written at Order 24, between GroupUseBorders and FontFamily.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=24)>
        Public Property DisplayGroupingsAsGroup() As Boolean
            Get
                Return Me.DisplayGroupingsAsGroupField
            End Get
            Set(ByVal value As Boolean)
                If Not Me.DisplayGroupingsAsGroupField.Equals(value) Then
                    Me.DisplayGroupingsAsGroupField = value
                    Me.RaisePropertyChanged("DisplayGroupingsAsGroup")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Omitted from the XML when Nothing. The text is stored unchecked.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=25)>
        Public Property FontFamily() As String
            Get
                Return Me.FontFamilyField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.FontFamilyField, value) Then
                    Me.FontFamilyField = value
                    Me.RaisePropertyChanged("FontFamily")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The font sizes (Order 26 to 29 and 31) are all required integers. Each defaults to 0 on
        ''' a new instance and must be present in any document that is read.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=26)>
        Public Property TitleFontSize() As Integer
            Get
                Return Me.TitleFontSizeField
            End Get
            Set(ByVal value As Integer)
                If Not Me.TitleFontSizeField.Equals(value) Then
                    Me.TitleFontSizeField = value
                    Me.RaisePropertyChanged("TitleFontSize")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=27)>
        Public Property IntroductoryTextFontSize() As Integer
            Get
                Return Me.IntroductoryTextFontSizeField
            End Get
            Set(ByVal value As Integer)
                If Not Me.IntroductoryTextFontSizeField.Equals(value) Then
                    Me.IntroductoryTextFontSizeField = value
                    Me.RaisePropertyChanged("IntroductoryTextFontSize")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=28)>
        Public Property LabelFontSize() As Integer
            Get
                Return Me.LabelFontSizeField
            End Get
            Set(ByVal value As Integer)
                If Not Me.LabelFontSizeField.Equals(value) Then
                    Me.LabelFontSizeField = value
                    Me.RaisePropertyChanged("LabelFontSize")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=29)>
        Public Property FieldFontSize() As Integer
            Get
                Return Me.FieldFontSizeField
            End Get
            Set(ByVal value As Integer)
                If Not Me.FieldFontSizeField.Equals(value) Then
                    Me.FieldFontSizeField = value
                    Me.RaisePropertyChanged("FieldFontSize")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Order 30 places this optional text between FieldFontSize and GroupTitleFontSize in the
        ''' XML. The sequence is fixed by the Order values.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=30)>
        Public Property IntroductoryText() As String
            Get
                Return Me.IntroductoryTextField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.IntroductoryTextField, value) Then
                    Me.IntroductoryTextField = value
                    Me.RaisePropertyChanged("IntroductoryText")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=31)>
        Public Property GroupTitleFontSize() As Integer
            Get
                Return Me.GroupTitleFontSizeField
            End Get
            Set(ByVal value As Integer)
                If Not Me.GroupTitleFontSizeField.Equals(value) Then
                    Me.GroupTitleFontSizeField = value
                    Me.RaisePropertyChanged("GroupTitleFontSize")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=32)>
        Public Property HideLogo() As Boolean
            Get
                Return Me.HideLogoField
            End Get
            Set(ByVal value As Boolean)
                If Not Me.HideLogoField.Equals(value) Then
                    Me.HideLogoField = value
                    Me.RaisePropertyChanged("HideLogo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored and serialized as an unparsed string. It is omitted when Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=33)>
        Public Property GoogleParameters() As String
            Get
                Return Me.GoogleParametersField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.GoogleParametersField, value) Then
                    Me.GoogleParametersField = value
                    Me.RaisePropertyChanged("GoogleParameters")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required integer at Order 34. Like FieldRoundCornerRadius after it, it is not
        ''' range-checked here.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=34)>
        Public Property FieldPadding() As Integer
            Get
                Return Me.FieldPaddingField
            End Get
            Set(ByVal value As Integer)
                If Not Me.FieldPaddingField.Equals(value) Then
                    Me.FieldPaddingField = value
                    Me.RaisePropertyChanged("FieldPadding")
                End If
            End Set
        End Property

        <DataMember(IsRequired:=True, Order:=35)>
        Public Property FieldRoundCornerRadius() As Integer
            Get
                Return Me.FieldRoundCornerRadiusField
            End Get
            Set(ByVal value As Integer)
                If Not Me.FieldRoundCornerRadiusField.Equals(value) Then
                    Me.FieldRoundCornerRadiusField = value
                    Me.RaisePropertyChanged("FieldRoundCornerRadius")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=36)>
        Public Property TextInGroupColor() As String
            Get
                Return Me.TextInGroupColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.TextInGroupColorField, value) Then
                    Me.TextInGroupColorField = value
                    Me.RaisePropertyChanged("TextInGroupColor")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required integer at Order 37. It is independent of FormBorderType and FormBorderColor,
        ''' which are optional strings and may be absent while the thickness is still written.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=37)>
        Public Property FormBorderThickness() As Integer
            Get
                Return Me.FormBorderThicknessField
            End Get
            Set(ByVal value As Integer)
                If Not Me.FormBorderThicknessField.Equals(value) Then
                    Me.FormBorderThicknessField = value
                    Me.RaisePropertyChanged("FormBorderThickness")
                End If
            End Set
        End Property

        <DataMember(EmitDefaultValue:=False, Order:=38)>
        Public Property FormBorderType() As String
            Get
                Return Me.FormBorderTypeField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.FormBorderTypeField, value) Then
                    Me.FormBorderTypeField = value
                    Me.RaisePropertyChanged("FormBorderType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Highest Order (39), so it is the last element written. A new member should take a higher
        ''' Order to keep the existing sequence intact.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=39)>
        Public Property FormBorderColor() As String
            Get
                Return Me.FormBorderColorField
            End Get
            Set(ByVal value As String)
                If Not Object.ReferenceEquals(Me.FormBorderColorField, value) Then
                    Me.FormBorderColorField = value
                    Me.RaisePropertyChanged("FormBorderColor")
                End If
            End Set
        End Property

        ''' <summary>
        ''' One event covers every property. Handlers get the property name as a string matching the
        ''' property exactly, for example "FormBorderColor".
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Called from each setter only after its field has changed, so handlers never see a
        ''' notification for a value that was reassigned unchanged by value or by reference.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

    End Class

End Namespace
