Imports System.Runtime.Serialization

Namespace AutoForms
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
 Global.System.Runtime.Serialization.DataContractAttribute(Name:="AutoFormData", [Namespace]:="fenmelix"), _
 Global.System.SerializableAttribute()> _
Public Class AutoFormData
    Implements Global.System.Runtime.Serialization.IExtensibleDataObject, Global.System.ComponentModel.INotifyPropertyChanged

    <Global.System.NonSerializedAttribute()> _
    Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TitleField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private SubmitButtonTextField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ThankYouMessageField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ReturnUrlField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ReturnUrlDescriptionField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ReturnUrlTargetField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FormBackColorField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FormBackColor2Field As String

    Private FormWidthField As Integer

    Private ScaleFieldWithWidthField As Boolean

    Private DoNotCenterField As Boolean

    Private DoNotRoundCornersField As Boolean

    Private FormRoundCornerRadiusField As Integer

    Private DropShadowLengthField As Integer

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FormColorField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FormColor2Field As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TextColorField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TextboxBackColorField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TextboxForeColorField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TextboxBorderColorField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ErrorHighlightBackColorField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ErrorHighlightBorderColorField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private GroupBackgroundColorField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private GroupUseBordersField As String

    Private DisplayGroupingsAsGroupField As Boolean

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FontFamilyField As String

    Private TitleFontSizeField As Integer

    Private IntroductoryTextFontSizeField As Integer

    Private LabelFontSizeField As Integer

    Private FieldFontSizeField As Integer

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private IntroductoryTextField As String

    Private GroupTitleFontSizeField As Integer

    Private HideLogoField As Boolean

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private GoogleParametersField As String

    Private FieldPaddingField As Integer

    Private FieldRoundCornerRadiusField As Integer

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TextInGroupColorField As String

    Private FormBorderThicknessField As Integer

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FormBorderTypeField As String

    <Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FormBorderColorField As String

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
    Public Property Title() As String
        Get
            Return Me.TitleField
        End Get
        Set
            If (Object.ReferenceEquals(Me.TitleField, value) <> true) Then
                Me.TitleField = value
                Me.RaisePropertyChanged("Title")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)> _
    Public Property SubmitButtonText() As String
        Get
            Return Me.SubmitButtonTextField
        End Get
        Set
            If (Object.ReferenceEquals(Me.SubmitButtonTextField, value) <> true) Then
                Me.SubmitButtonTextField = value
                Me.RaisePropertyChanged("SubmitButtonText")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)> _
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

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)> _
    Public Property ReturnUrl() As String
        Get
            Return Me.ReturnUrlField
        End Get
        Set
            If (Object.ReferenceEquals(Me.ReturnUrlField, value) <> true) Then
                Me.ReturnUrlField = value
                Me.RaisePropertyChanged("ReturnUrl")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)> _
    Public Property ReturnUrlDescription() As String
        Get
            Return Me.ReturnUrlDescriptionField
        End Get
        Set
            If (Object.ReferenceEquals(Me.ReturnUrlDescriptionField, value) <> true) Then
                Me.ReturnUrlDescriptionField = value
                Me.RaisePropertyChanged("ReturnUrlDescription")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)> _
    Public Property ReturnUrlTarget() As String
        Get
            Return Me.ReturnUrlTargetField
        End Get
        Set
            If (Object.ReferenceEquals(Me.ReturnUrlTargetField, value) <> true) Then
                Me.ReturnUrlTargetField = value
                Me.RaisePropertyChanged("ReturnUrlTarget")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)> _
    Public Property FormBackColor() As String
        Get
            Return Me.FormBackColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.FormBackColorField, value) <> true) Then
                Me.FormBackColorField = value
                Me.RaisePropertyChanged("FormBackColor")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=7)> _
    Public Property FormBackColor2() As String
        Get
            Return Me.FormBackColor2Field
        End Get
        Set
            If (Object.ReferenceEquals(Me.FormBackColor2Field, value) <> true) Then
                Me.FormBackColor2Field = value
                Me.RaisePropertyChanged("FormBackColor2")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)> _
    Public Property FormWidth() As Integer
        Get
            Return Me.FormWidthField
        End Get
        Set
            If (Me.FormWidthField.Equals(value) <> true) Then
                Me.FormWidthField = value
                Me.RaisePropertyChanged("FormWidth")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=9)> _
    Public Property ScaleFieldWithWidth() As Boolean
        Get
            Return Me.ScaleFieldWithWidthField
        End Get
        Set
            If (Me.ScaleFieldWithWidthField.Equals(value) <> true) Then
                Me.ScaleFieldWithWidthField = value
                Me.RaisePropertyChanged("ScaleFieldWithWidth")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)> _
    Public Property DoNotCenter() As Boolean
        Get
            Return Me.DoNotCenterField
        End Get
        Set
            If (Me.DoNotCenterField.Equals(value) <> true) Then
                Me.DoNotCenterField = value
                Me.RaisePropertyChanged("DoNotCenter")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=11)> _
    Public Property DoNotRoundCorners() As Boolean
        Get
            Return Me.DoNotRoundCornersField
        End Get
        Set
            If (Me.DoNotRoundCornersField.Equals(value) <> true) Then
                Me.DoNotRoundCornersField = value
                Me.RaisePropertyChanged("DoNotRoundCorners")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=12)> _
    Public Property FormRoundCornerRadius() As Integer
        Get
            Return Me.FormRoundCornerRadiusField
        End Get
        Set
            If (Me.FormRoundCornerRadiusField.Equals(value) <> true) Then
                Me.FormRoundCornerRadiusField = value
                Me.RaisePropertyChanged("FormRoundCornerRadius")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=13)> _
    Public Property DropShadowLength() As Integer
        Get
            Return Me.DropShadowLengthField
        End Get
        Set
            If (Me.DropShadowLengthField.Equals(value) <> true) Then
                Me.DropShadowLengthField = value
                Me.RaisePropertyChanged("DropShadowLength")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=14)> _
    Public Property FormColor() As String
        Get
            Return Me.FormColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.FormColorField, value) <> true) Then
                Me.FormColorField = value
                Me.RaisePropertyChanged("FormColor")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=15)> _
    Public Property FormColor2() As String
        Get
            Return Me.FormColor2Field
        End Get
        Set
            If (Object.ReferenceEquals(Me.FormColor2Field, value) <> true) Then
                Me.FormColor2Field = value
                Me.RaisePropertyChanged("FormColor2")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=16)> _
    Public Property TextColor() As String
        Get
            Return Me.TextColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.TextColorField, value) <> true) Then
                Me.TextColorField = value
                Me.RaisePropertyChanged("TextColor")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=17)> _
    Public Property TextboxBackColor() As String
        Get
            Return Me.TextboxBackColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.TextboxBackColorField, value) <> true) Then
                Me.TextboxBackColorField = value
                Me.RaisePropertyChanged("TextboxBackColor")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=18)> _
    Public Property TextboxForeColor() As String
        Get
            Return Me.TextboxForeColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.TextboxForeColorField, value) <> true) Then
                Me.TextboxForeColorField = value
                Me.RaisePropertyChanged("TextboxForeColor")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=19)> _
    Public Property TextboxBorderColor() As String
        Get
            Return Me.TextboxBorderColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.TextboxBorderColorField, value) <> true) Then
                Me.TextboxBorderColorField = value
                Me.RaisePropertyChanged("TextboxBorderColor")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=20)> _
    Public Property ErrorHighlightBackColor() As String
        Get
            Return Me.ErrorHighlightBackColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.ErrorHighlightBackColorField, value) <> true) Then
                Me.ErrorHighlightBackColorField = value
                Me.RaisePropertyChanged("ErrorHighlightBackColor")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=21)> _
    Public Property ErrorHighlightBorderColor() As String
        Get
            Return Me.ErrorHighlightBorderColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.ErrorHighlightBorderColorField, value) <> true) Then
                Me.ErrorHighlightBorderColorField = value
                Me.RaisePropertyChanged("ErrorHighlightBorderColor")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=22)> _
    Public Property GroupBackgroundColor() As String
        Get
            Return Me.GroupBackgroundColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.GroupBackgroundColorField, value) <> true) Then
                Me.GroupBackgroundColorField = value
                Me.RaisePropertyChanged("GroupBackgroundColor")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=23)> _
    Public Property GroupUseBorders() As String
        Get
            Return Me.GroupUseBordersField
        End Get
        Set
            If (Object.ReferenceEquals(Me.GroupUseBordersField, value) <> true) Then
                Me.GroupUseBordersField = value
                Me.RaisePropertyChanged("GroupUseBorders")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=24)> _
    Public Property DisplayGroupingsAsGroup() As Boolean
        Get
            Return Me.DisplayGroupingsAsGroupField
        End Get
        Set
            If (Me.DisplayGroupingsAsGroupField.Equals(value) <> true) Then
                Me.DisplayGroupingsAsGroupField = value
                Me.RaisePropertyChanged("DisplayGroupingsAsGroup")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=25)> _
    Public Property FontFamily() As String
        Get
            Return Me.FontFamilyField
        End Get
        Set
            If (Object.ReferenceEquals(Me.FontFamilyField, value) <> true) Then
                Me.FontFamilyField = value
                Me.RaisePropertyChanged("FontFamily")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=26)> _
    Public Property TitleFontSize() As Integer
        Get
            Return Me.TitleFontSizeField
        End Get
        Set
            If (Me.TitleFontSizeField.Equals(value) <> true) Then
                Me.TitleFontSizeField = value
                Me.RaisePropertyChanged("TitleFontSize")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=27)> _
    Public Property IntroductoryTextFontSize() As Integer
        Get
            Return Me.IntroductoryTextFontSizeField
        End Get
        Set
            If (Me.IntroductoryTextFontSizeField.Equals(value) <> true) Then
                Me.IntroductoryTextFontSizeField = value
                Me.RaisePropertyChanged("IntroductoryTextFontSize")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=28)> _
    Public Property LabelFontSize() As Integer
        Get
            Return Me.LabelFontSizeField
        End Get
        Set
            If (Me.LabelFontSizeField.Equals(value) <> true) Then
                Me.LabelFontSizeField = value
                Me.RaisePropertyChanged("LabelFontSize")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=29)> _
    Public Property FieldFontSize() As Integer
        Get
            Return Me.FieldFontSizeField
        End Get
        Set
            If (Me.FieldFontSizeField.Equals(value) <> true) Then
                Me.FieldFontSizeField = value
                Me.RaisePropertyChanged("FieldFontSize")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=30)> _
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

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=31)> _
    Public Property GroupTitleFontSize() As Integer
        Get
            Return Me.GroupTitleFontSizeField
        End Get
        Set
            If (Me.GroupTitleFontSizeField.Equals(value) <> true) Then
                Me.GroupTitleFontSizeField = value
                Me.RaisePropertyChanged("GroupTitleFontSize")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=32)> _
    Public Property HideLogo() As Boolean
        Get
            Return Me.HideLogoField
        End Get
        Set
            If (Me.HideLogoField.Equals(value) <> true) Then
                Me.HideLogoField = value
                Me.RaisePropertyChanged("HideLogo")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=33)> _
    Public Property GoogleParameters() As String
        Get
            Return Me.GoogleParametersField
        End Get
        Set
            If (Object.ReferenceEquals(Me.GoogleParametersField, value) <> true) Then
                Me.GoogleParametersField = value
                Me.RaisePropertyChanged("GoogleParameters")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=34)> _
    Public Property FieldPadding() As Integer
        Get
            Return Me.FieldPaddingField
        End Get
        Set
            If (Me.FieldPaddingField.Equals(value) <> true) Then
                Me.FieldPaddingField = value
                Me.RaisePropertyChanged("FieldPadding")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=35)> _
    Public Property FieldRoundCornerRadius() As Integer
        Get
            Return Me.FieldRoundCornerRadiusField
        End Get
        Set
            If (Me.FieldRoundCornerRadiusField.Equals(value) <> true) Then
                Me.FieldRoundCornerRadiusField = value
                Me.RaisePropertyChanged("FieldRoundCornerRadius")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=36)> _
    Public Property TextInGroupColor() As String
        Get
            Return Me.TextInGroupColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.TextInGroupColorField, value) <> true) Then
                Me.TextInGroupColorField = value
                Me.RaisePropertyChanged("TextInGroupColor")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=37)> _
    Public Property FormBorderThickness() As Integer
        Get
            Return Me.FormBorderThicknessField
        End Get
        Set
            If (Me.FormBorderThicknessField.Equals(value) <> true) Then
                Me.FormBorderThicknessField = value
                Me.RaisePropertyChanged("FormBorderThickness")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=38)> _
    Public Property FormBorderType() As String
        Get
            Return Me.FormBorderTypeField
        End Get
        Set
            If (Object.ReferenceEquals(Me.FormBorderTypeField, value) <> true) Then
                Me.FormBorderTypeField = value
                Me.RaisePropertyChanged("FormBorderType")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=39)> _
    Public Property FormBorderColor() As String
        Get
            Return Me.FormBorderColorField
        End Get
        Set
            If (Object.ReferenceEquals(Me.FormBorderColorField, value) <> true) Then
                Me.FormBorderColorField = value
                Me.RaisePropertyChanged("FormBorderColor")
            End If
        End Set
    End Property

    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
