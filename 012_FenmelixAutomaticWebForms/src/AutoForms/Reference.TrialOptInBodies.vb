' Two message body classes carry values to a service under the "fenmelix" data contract namespace.
' The data contract serializer writes each class's members as elements in their Order sequence.
' Each class can be created empty and filled field by field, or filled at once through its second
' constructor.
Imports System.Runtime.Serialization

Namespace AutoForms
    
    ''' <summary>
    ''' The "fenmelix" namespace and member orders must match what the service expects, or it will
    ''' not match these members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class isTrialOver1RequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue false, a CustomerID of Nothing is left out of the message rather
        ''' than sent as a nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        ''' <summary>
        ''' LeftCount keeps the default EmitDefaultValue, so it is always written, and a zero is
        ''' sent as 0 rather than dropped.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public LeftCount As Integer
        
        ''' <summary>
        ''' This constructor sets nothing, so the strings stay Nothing and LeftCount stays zero
        ''' until they are assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal LeftCount As Integer)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.LeftCount = LeftCount
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetDoubleOptInSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        ''' <summary>
        ''' A DoubleOptInSettings of Nothing is omitted entirely; otherwise it is written as a
        ''' nested element after FormID and APIKey.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public DoubleOptInSettings As DoubleOptInSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The arguments are stored as given, with no checks, so any Nothing value is accepted here
        ''' and then omitted when the body is serialized.
        ''' </summary>
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal DoubleOptInSettings As DoubleOptInSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.DoubleOptInSettings = DoubleOptInSettings
        End Sub
    End Class
End Namespace
