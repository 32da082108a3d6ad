' Holds one form's look and texts as a data contract for DataContractSerializer, under the
' fenmelix namespace. The Order values fix the element sequence from 0 to 43, and that serializer
' skips elements found out of sequence, so renumbering or reordering members makes stored XML read
' back incomplete. Every String member is optional, while every Integer and Boolean member is
' required, so all of those are written on each save and a document missing any of them fails to
' load.
Imports System.Runtime.Serialization

Namespace AutoForms

    ''' <summary>
    ''' The look and texts of one second-generation web form (AutoFormV2.Data), written as the
    ''' AutoFormDataV2 element. Font sizes are percentages of the page's base size and the form's
    ''' width is a column span, where the first generation (AutoFormData) held pixels.
    ''' </summary>
    <DataContract(Name:="AutoFormDataV2", [Namespace]:="fenmelix")>
    Public Class AutoFormDataV2
        ''' <summary>
        ''' With EmitDefaultValue False, a String left as Nothing writes no element at all, and an
        ''' absent element reads back as Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=0)> Public Property Title As String
        <DataMember(EmitDefaultValue:=False, Order:=1)> Public Property SubmitButtonText As String
        <DataMember(EmitDefaultValue:=False, Order:=2)> Public Property ThankYouMessage As String
        <DataMember(EmitDefaultValue:=False, Order:=3)> Public Property ReturnUrl As String
        <DataMember(EmitDefaultValue:=False, Order:=4)> Public Property ReturnUrlDescription As String
        <DataMember(EmitDefaultValue:=False, Order:=5)> Public Property ReturnUrlTarget As String
        <DataMember(EmitDefaultValue:=False, Order:=6)> Public Property IntroductoryText As String
        <DataMember(EmitDefaultValue:=False, Order:=7)> Public Property ConsentText As String
        <DataMember(EmitDefaultValue:=False, Order:=8)> Public Property ConsentText2 As String
        <DataMember(EmitDefaultValue:=False, Order:=9)> Public Property ConsentText3 As String
        ''' <summary>
        ''' IsRequired makes a missing element raise a SerializationException on load, and a value
        ''' of 0 is still written because these members keep the default EmitDefaultValue of True.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=10)> Public Property FormColumnSpan As Integer
        ''' <summary>
        ''' False is written as well, so a form saved by this class always states whether centring
        ''' is turned off.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=11)> Public Property DoNotCenter As Boolean
        <DataMember(IsRequired:=True, Order:=12)> Public Property DropShadowLength As Integer
        <DataMember(IsRequired:=True, Order:=13)> Public Property HideLogo As Boolean
        <DataMember(IsRequired:=True, Order:=14)> Public Property FormBorderThickness As Integer
        <DataMember(EmitDefaultValue:=False, Order:=15)> Public Property FormBorderType As String
        <DataMember(EmitDefaultValue:=False, Order:=16)> Public Property FormBorderColor As String
        <DataMember(EmitDefaultValue:=False, Order:=17)> Public Property GroupBorderColor As String
        <DataMember(EmitDefaultValue:=False, Order:=18)> Public Property FormBackColor As String
        <DataMember(EmitDefaultValue:=False, Order:=19)> Public Property FormBackColor2 As String
        <DataMember(EmitDefaultValue:=False, Order:=20)> Public Property FormColor As String
        <DataMember(EmitDefaultValue:=False, Order:=21)> Public Property FormColor2 As String
        <DataMember(EmitDefaultValue:=False, Order:=22)> Public Property TextColor As String
        <DataMember(EmitDefaultValue:=False, Order:=23)> Public Property TextboxBackColor As String
        <DataMember(EmitDefaultValue:=False, Order:=24)> Public Property TextboxForeColor As String
        <DataMember(EmitDefaultValue:=False, Order:=25)> Public Property TextboxBorderColor As String
        <DataMember(EmitDefaultValue:=False, Order:=26)> Public Property ErrorHighlightBackColor As String
        <DataMember(EmitDefaultValue:=False, Order:=27)> Public Property ErrorHighlightForeColor As String
        <DataMember(EmitDefaultValue:=False, Order:=28)> Public Property GroupBackgroundColor As String
        <DataMember(EmitDefaultValue:=False, Order:=29)> Public Property TextInGroupColor As String
        ''' <summary>
        ''' This member is a String and therefore optional, unlike the required Boolean
        ''' DisplayGroupingsAsGroup after it.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, Order:=30)> Public Property GroupUseBorders As String
        <DataMember(IsRequired:=True, Order:=31)> Public Property DisplayGroupingsAsGroup As Boolean
        <DataMember(EmitDefaultValue:=False, Order:=32)> Public Property ButtonBackColor As String
        <DataMember(EmitDefaultValue:=False, Order:=33)> Public Property ButtonForeColor As String
        <DataMember(EmitDefaultValue:=False, Order:=34)> Public Property FontFamily As String
        ''' <summary>
        ''' The five font sizes are required Integers, so a form saved with any size left at 0
        ''' carries 0 and reads back as 0 rather than as a missing value.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=35)> Public Property TitleFontSize As Integer
        <DataMember(IsRequired:=True, Order:=36)> Public Property IntroductoryTextFontSize As Integer
        <DataMember(IsRequired:=True, Order:=37)> Public Property LabelFontSize As Integer
        <DataMember(IsRequired:=True, Order:=38)> Public Property FieldFontSize As Integer
        <DataMember(IsRequired:=True, Order:=39)> Public Property GroupTitleFontSize As Integer
        <DataMember(EmitDefaultValue:=False, Order:=40)> Public Property GoogleParameters As String
        ''' <summary>
        ''' The three corner radii take the last Order values, 41 to 43, so a member added later
        ''' needs a higher Order, and marking it IsRequired would make documents saved before it
        ''' existed fail to load.
        ''' </summary>
        <DataMember(IsRequired:=True, Order:=41)> Public Property FieldRoundCornerRadius As Integer
        <DataMember(IsRequired:=True, Order:=42)> Public Property FormRoundCornerRadius As Integer
        <DataMember(IsRequired:=True, Order:=43)> Public Property GroupRoundCornerRadius As Integer
    End Class

End Namespace
