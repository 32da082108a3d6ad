' Holds three request bodies that are serialized as data contracts. Each one carries a form
' identifier, an API key and one settings payload: ticket numbering, email to the submitter, or an
' email notification. A body is filled either field by field after the parameterless constructor
' or in one step through the three-argument constructor. Members are written in the order FormID,
' APIKey, then the payload, and the three classes share no state.
Namespace AutoForms

    ''' <summary>
    ''' The "fenmelix" namespace qualifies every serialized element and has to match the namespace
    ''' the service uses for this body, or the members will not bind.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="fenmelix")> _
    Public Class SetTicketNumberSettingsRequestBody

        ''' <summary>
        ''' Order values 0 to 2 fix the element sequence as FormID, APIKey, payload.
        ''' EmitDefaultValue False means a member left Nothing is left out of the output instead of
        ''' being written as a null element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public FormID As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public APIKey As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
        Public TicketNumberSettings As TicketNumberSettings

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The arguments are stored as given, with no checks, so passing Nothing for any of them
        ''' drops that member from the serialized body. The parameters share the field names, so Me.
        ''' is what makes each assignment reach the field rather than the parameter.
        ''' </summary>
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal TicketNumberSettings As TicketNumberSettings)
            MyBase.New()
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.TicketNumberSettings = TicketNumberSettings
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="fenmelix")> _
    Public Class SetEmailToSubmitterSettingsRequestBody

        ''' <summary>
        ''' Uses the same member layout and ordering as the ticket-number body; only the payload
        ''' differs.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public FormID As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public APIKey As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
        Public EmailSettings As EmailToSubmitterSettings

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal EmailSettings As EmailToSubmitterSettings)
            MyBase.New()
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.EmailSettings = EmailSettings
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="fenmelix")> _
    Public Class SetEmailNotificationRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public FormID As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public APIKey As String

        ''' <summary>
        ''' Without an explicit Name, the data member takes the field name, so the payload element
        ''' is called Notification.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
        Public Notification As EmailNotification

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal Notification As EmailNotification)
            MyBase.New()
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.Notification = Notification
        End Sub
    End Class

End Namespace
