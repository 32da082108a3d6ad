Option Strict On
Option Explicit On


Namespace AutoForms
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddPaymentSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddPaymentSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddPaymentSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddPaymentSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddPaymentSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Settings As PaymentSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As PaymentSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.Settings = Settings
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddPaymentSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddPaymentSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddPaymentSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddPaymentSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddPaymentSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public AddPaymentSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AddPaymentSettingsResult As Boolean)
            MyBase.New
            Me.AddPaymentSettingsResult = AddPaymentSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdatePaymentSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdatePaymentSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdatePaymentSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdatePaymentSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdatePaymentSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Settings As PaymentSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As PaymentSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.Settings = Settings
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdatePaymentSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdatePaymentSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdatePaymentSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdatePaymentSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdatePaymentSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public UpdatePaymentSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UpdatePaymentSettingsResult As Boolean)
            MyBase.New
            Me.UpdatePaymentSettingsResult = UpdatePaymentSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetStripeSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetStripeSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetStripeSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetStripeSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetStripeSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetStripeSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetStripeSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetStripeSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetStripeSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetStripeSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetStripeSettingsResult As StripeSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetStripeSettingsResult As StripeSettings)
            MyBase.New
            Me.GetStripeSettingsResult = GetStripeSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddStripeSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddStripeSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddStripeSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddStripeSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddStripeSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Settings As StripeSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As StripeSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.Settings = Settings
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddStripeSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddStripeSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddStripeSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddStripeSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddStripeSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public AddStripeSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AddStripeSettingsResult As Boolean)
            MyBase.New
            Me.AddStripeSettingsResult = AddStripeSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateStripeSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateStripeSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateStripeSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateStripeSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateStripeSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Settings As StripeSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As StripeSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.Settings = Settings
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateStripeSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateStripeSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateStripeSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateStripeSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateStripeSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public UpdateStripeSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UpdateStripeSettingsResult As Boolean)
            MyBase.New
            Me.UpdateStripeSettingsResult = UpdateStripeSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetBeyondTrustSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetBeyondTrustSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetBeyondTrustSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetBeyondTrustSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetBeyondTrustSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetBeyondTrustSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetBeyondTrustSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetBeyondTrustSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetBeyondTrustSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetBeyondTrustSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetBeyondTrustSettingsResult As BeyondTrustSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetBeyondTrustSettingsResult As BeyondTrustSettings)
            MyBase.New
            Me.GetBeyondTrustSettingsResult = GetBeyondTrustSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAllBeyondTrustSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAllBeyondTrustSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAllBeyondTrustSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAllBeyondTrustSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAllBeyondTrustSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String)
            MyBase.New
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAllBeyondTrustSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAllBeyondTrustSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAllBeyondTrustSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAllBeyondTrustSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAllBeyondTrustSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetAllBeyondTrustSettingsResult As System.Collections.Generic.List(Of BeyondTrustSettings)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetAllBeyondTrustSettingsResult As System.Collections.Generic.List(Of BeyondTrustSettings))
            MyBase.New
            Me.GetAllBeyondTrustSettingsResult = GetAllBeyondTrustSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddBeyondTrustSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddBeyondTrustSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddBeyondTrustSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddBeyondTrustSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddBeyondTrustSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Settings As BeyondTrustSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As BeyondTrustSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.Settings = Settings
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddBeyondTrustSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddBeyondTrustSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddBeyondTrustSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddBeyondTrustSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddBeyondTrustSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public AddBeyondTrustSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AddBeyondTrustSettingsResult As Boolean)
            MyBase.New
            Me.AddBeyondTrustSettingsResult = AddBeyondTrustSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateBeyondTrustSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateBeyondTrustSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateBeyondTrustSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateBeyondTrustSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateBeyondTrustSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Settings As BeyondTrustSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal Settings As BeyondTrustSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.Settings = Settings
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateBeyondTrustSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateBeyondTrustSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateBeyondTrustSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateBeyondTrustSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateBeyondTrustSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public UpdateBeyondTrustSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UpdateBeyondTrustSettingsResult As Boolean)
            MyBase.New
            Me.UpdateBeyondTrustSettingsResult = UpdateBeyondTrustSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteImportSessionsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteImportSessions", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteImportSessionsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteImportSessionsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteImportSessionsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Sessions As System.Collections.Generic.List(Of ImportSession)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Sessions As System.Collections.Generic.List(Of ImportSession))
            MyBase.New
            Me.Sessions = Sessions
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteImportSessionsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteImportSessionsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteImportSessionsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteImportSessionsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteImportSessionsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public DeleteImportSessionsResult As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DeleteImportSessionsResult As Integer)
            MyBase.New
            Me.DeleteImportSessionsResult = DeleteImportSessionsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetUserRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetUser", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetUserRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetUserRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetUserRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetUserResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetUserResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetUserResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetUserResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetUserResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetUserResult As CustomerUser
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetUserResult As CustomerUser)
            MyBase.New
            Me.GetUserResult = GetUserResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class isTrialOver1Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="isTrialOver1", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As isTrialOver1RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As isTrialOver1RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class isTrialOver1RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public LeftCount As Integer
        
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
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class isTrialOver1Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="isTrialOver1Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As isTrialOver1ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As isTrialOver1ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class isTrialOver1ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public isTrialOver1Result As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public LeftCount As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal isTrialOver1Result As Integer, ByVal LeftCount As Integer)
            MyBase.New
            Me.isTrialOver1Result = isTrialOver1Result
            Me.LeftCount = LeftCount
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAttachmentsSizeLast30DaysRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAttachmentsSizeLast30Days", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAttachmentsSizeLast30DaysRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAttachmentsSizeLast30DaysRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAttachmentsSizeLast30DaysRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String)
            MyBase.New
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAttachmentsSizeLast30DaysResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAttachmentsSizeLast30DaysResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAttachmentsSizeLast30DaysResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAttachmentsSizeLast30DaysResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAttachmentsSizeLast30DaysResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public GetAttachmentsSizeLast30DaysResult As Double
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetAttachmentsSizeLast30DaysResult As Double)
            MyBase.New
            Me.GetAttachmentsSizeLast30DaysResult = GetAttachmentsSizeLast30DaysResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAddonSubscriptionsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAddonSubscriptions", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAddonSubscriptionsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAddonSubscriptionsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAddonSubscriptionsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String)
            MyBase.New
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAddonSubscriptionsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAddonSubscriptionsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAddonSubscriptionsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAddonSubscriptionsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAddonSubscriptionsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetAddonSubscriptionsResult As System.Collections.Generic.List(Of AddonSubscription)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetAddonSubscriptionsResult As System.Collections.Generic.List(Of AddonSubscription))
            MyBase.New
            Me.GetAddonSubscriptionsResult = GetAddonSubscriptionsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetKeepPeriodRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetKeepPeriod", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetKeepPeriodRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetKeepPeriodRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetKeepPeriodRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public customerId As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public keepPeriod As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal customerId As String, ByVal APIKey As String, ByVal keepPeriod As Integer)
            MyBase.New
            Me.customerId = customerId
            Me.APIKey = APIKey
            Me.keepPeriod = keepPeriod
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetKeepPeriodResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetKeepPeriodResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetKeepPeriodResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetKeepPeriodResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetKeepPeriodResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetKeepPeriodResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetKeepPeriodResult As Boolean)
            MyBase.New
            Me.SetKeepPeriodResult = SetKeepPeriodResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetStylesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetStyles", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetStylesRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetStylesRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetStylesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String)
            MyBase.New
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetStylesResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetStylesResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetStylesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetStylesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetStylesResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetStylesResult As System.Collections.Generic.List(Of FormStyle)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetStylesResult As System.Collections.Generic.List(Of FormStyle))
            MyBase.New
            Me.GetStylesResult = GetStylesResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetStatsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetStats", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetStatsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetStatsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetStatsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String)
            MyBase.New
            Me.FormID = FormID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetStatsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetStatsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetStatsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetStatsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetStatsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetStatsResult As FormStats
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetStatsResult As FormStats)
            MyBase.New
            Me.GetStatsResult = GetStatsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetSoftwareUpdatesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetSoftwareUpdates", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetSoftwareUpdatesRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetSoftwareUpdatesRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetSoftwareUpdatesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public SoftwareID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public SoftwareVersion As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SoftwareID As String, ByVal SoftwareVersion As String)
            MyBase.New
            Me.SoftwareID = SoftwareID
            Me.SoftwareVersion = SoftwareVersion
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetSoftwareUpdatesResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetSoftwareUpdatesResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetSoftwareUpdatesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetSoftwareUpdatesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetSoftwareUpdatesResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetSoftwareUpdatesResult As System.Collections.Generic.List(Of SoftUpdate)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetSoftwareUpdatesResult As System.Collections.Generic.List(Of SoftUpdate))
            MyBase.New
            Me.GetSoftwareUpdatesResult = GetSoftwareUpdatesResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetSoftwareUpdatesForClientRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetSoftwareUpdatesForClient", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetSoftwareUpdatesForClientRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetSoftwareUpdatesForClientRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetSoftwareUpdatesForClientRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public apiKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public softwareID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public softwareVersion As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public actVersion As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal apiKey As String, ByVal softwareID As String, ByVal softwareVersion As String, ByVal actVersion As String)
            MyBase.New
            Me.apiKey = apiKey
            Me.softwareID = softwareID
            Me.softwareVersion = softwareVersion
            Me.actVersion = actVersion
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetSoftwareUpdatesForClientResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetSoftwareUpdatesForClientResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetSoftwareUpdatesForClientResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetSoftwareUpdatesForClientResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetSoftwareUpdatesForClientResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetSoftwareUpdatesForClientResult As System.Collections.Generic.List(Of SoftUpdate)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetSoftwareUpdatesForClientResult As System.Collections.Generic.List(Of SoftUpdate))
            MyBase.New
            Me.GetSoftwareUpdatesForClientResult = GetSoftwareUpdatesForClientResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetLastUpdateRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetLastUpdate", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetLastUpdateRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetLastUpdateRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetLastUpdateRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public filename As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal filename As String)
            MyBase.New
            Me.filename = filename
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetLastUpdateResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetLastUpdateResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetLastUpdateResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetLastUpdateResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetLastUpdateResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetLastUpdateResult As Byte()
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetLastUpdateResult As Byte())
            MyBase.New
            Me.GetLastUpdateResult = GetLastUpdateResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetDoubleOptInSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetDoubleOptInSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetDoubleOptInSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetDoubleOptInSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetDoubleOptInSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public DoubleOptInSettings As DoubleOptInSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal DoubleOptInSettings As DoubleOptInSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.DoubleOptInSettings = DoubleOptInSettings
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetDoubleOptInSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetDoubleOptInSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetDoubleOptInSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetDoubleOptInSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetDoubleOptInSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetDoubleOptInSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetDoubleOptInSettingsResult As Boolean)
            MyBase.New
            Me.SetDoubleOptInSettingsResult = SetDoubleOptInSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetDoubleOptInSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetDoubleOptInSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetDoubleOptInSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetDoubleOptInSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetDoubleOptInSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetDoubleOptInSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetDoubleOptInSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetDoubleOptInSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetDoubleOptInSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetDoubleOptInSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetDoubleOptInSettingsResult As DoubleOptInSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetDoubleOptInSettingsResult As DoubleOptInSettings)
            MyBase.New
            Me.GetDoubleOptInSettingsResult = GetDoubleOptInSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetSaveAndResumeDetailsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetSaveAndResumeDetails", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetSaveAndResumeDetailsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetSaveAndResumeDetailsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetSaveAndResumeDetailsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetSaveAndResumeDetailsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetSaveAndResumeDetailsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetSaveAndResumeDetailsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetSaveAndResumeDetailsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetSaveAndResumeDetailsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetSaveAndResumeDetailsResult As SaveAndResumeDetails
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetSaveAndResumeDetailsResult As SaveAndResumeDetails)
            MyBase.New
            Me.GetSaveAndResumeDetailsResult = GetSaveAndResumeDetailsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetSaveAndResumeDetailsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetSaveAndResumeDetails", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetSaveAndResumeDetailsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetSaveAndResumeDetailsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetSaveAndResumeDetailsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public saveAndResumeDetails As SaveAndResumeDetails
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal saveAndResumeDetails As SaveAndResumeDetails)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.saveAndResumeDetails = saveAndResumeDetails
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetSaveAndResumeDetailsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetSaveAndResumeDetailsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetSaveAndResumeDetailsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetSaveAndResumeDetailsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetSaveAndResumeDetailsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetSaveAndResumeDetailsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetSaveAndResumeDetailsResult As Boolean)
            MyBase.New
            Me.SetSaveAndResumeDetailsResult = SetSaveAndResumeDetailsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetTicketNumberSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetTicketNumberSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetTicketNumberSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetTicketNumberSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetTicketNumberSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public TicketNumberSettings As TicketNumberSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal TicketNumberSettings As TicketNumberSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.TicketNumberSettings = TicketNumberSettings
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetTicketNumberSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetTicketNumberSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetTicketNumberSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetTicketNumberSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetTicketNumberSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetTicketNumberSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetTicketNumberSettingsResult As Boolean)
            MyBase.New
            Me.SetTicketNumberSettingsResult = SetTicketNumberSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetEmailToSubmitterSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetEmailToSubmitterSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetEmailToSubmitterSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetEmailToSubmitterSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetEmailToSubmitterSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public EmailSettings As EmailToSubmitterSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal EmailSettings As EmailToSubmitterSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.EmailSettings = EmailSettings
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetEmailToSubmitterSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetEmailToSubmitterSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetEmailToSubmitterSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetEmailToSubmitterSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetEmailToSubmitterSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetEmailToSubmitterSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetEmailToSubmitterSettingsResult As Boolean)
            MyBase.New
            Me.SetEmailToSubmitterSettingsResult = SetEmailToSubmitterSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetEmailToSubmitterSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetEmailToSubmitterSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetEmailToSubmitterSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetEmailToSubmitterSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetEmailToSubmitterSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetEmailToSubmitterSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetEmailToSubmitterSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetEmailToSubmitterSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetEmailToSubmitterSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetEmailToSubmitterSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetEmailToSubmitterSettingsResult As EmailToSubmitterSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetEmailToSubmitterSettingsResult As EmailToSubmitterSettings)
            MyBase.New
            Me.GetEmailToSubmitterSettingsResult = GetEmailToSubmitterSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetEmailNotificationRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetEmailNotification", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetEmailNotificationRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetEmailNotificationRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetEmailNotificationRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Notification As EmailNotification
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal Notification As EmailNotification)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.Notification = Notification
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetEmailNotificationResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetEmailNotificationResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetEmailNotificationResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetEmailNotificationResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetEmailNotificationResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetEmailNotificationResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetEmailNotificationResult As Boolean)
            MyBase.New
            Me.SetEmailNotificationResult = SetEmailNotificationResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetEmailNotificationRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetEmailNotification", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetEmailNotificationRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetEmailNotificationRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetEmailNotificationRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetEmailNotificationResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetEmailNotificationResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetEmailNotificationResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetEmailNotificationResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetEmailNotificationResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetEmailNotificationResult As EmailNotification
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetEmailNotificationResult As EmailNotification)
            MyBase.New
            Me.GetEmailNotificationResult = GetEmailNotificationResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetActivityTemplateSchemeRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetActivityTemplateScheme", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetActivityTemplateSchemeRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetActivityTemplateSchemeRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetActivityTemplateSchemeRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ats As ActivityTemplateScheme
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal ats As ActivityTemplateScheme)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.ats = ats
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetActivityTemplateSchemeResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetActivityTemplateSchemeResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetActivityTemplateSchemeResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetActivityTemplateSchemeResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetActivityTemplateSchemeResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetActivityTemplateSchemeResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetActivityTemplateSchemeResult As Boolean)
            MyBase.New
            Me.SetActivityTemplateSchemeResult = SetActivityTemplateSchemeResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetActivityTemplateSchemeRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetActivityTemplateScheme", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetActivityTemplateSchemeRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetActivityTemplateSchemeRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetActivityTemplateSchemeRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetActivityTemplateSchemeResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetActivityTemplateSchemeResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetActivityTemplateSchemeResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetActivityTemplateSchemeResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetActivityTemplateSchemeResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetActivityTemplateSchemeResult As ActivityTemplateScheme
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetActivityTemplateSchemeResult As ActivityTemplateScheme)
            MyBase.New
            Me.GetActivityTemplateSchemeResult = GetActivityTemplateSchemeResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Mgt_GetCustomerUserByLastnameRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Mgt_GetCustomerUserByLastname", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As Mgt_GetCustomerUserByLastnameRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Mgt_GetCustomerUserByLastnameRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class Mgt_GetCustomerUserByLastnameRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Lastname As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Lastname As String)
            MyBase.New
            Me.Lastname = Lastname
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Mgt_GetCustomerUserByLastnameResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Mgt_GetCustomerUserByLastnameResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As Mgt_GetCustomerUserByLastnameResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Mgt_GetCustomerUserByLastnameResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class Mgt_GetCustomerUserByLastnameResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Mgt_GetCustomerUserByLastnameResult As System.Collections.Generic.List(Of CustomerUser)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Mgt_GetCustomerUserByLastnameResult As System.Collections.Generic.List(Of CustomerUser))
            MyBase.New
            Me.Mgt_GetCustomerUserByLastnameResult = Mgt_GetCustomerUserByLastnameResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Mgt_GetFormByAPIKeyRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Mgt_GetFormByAPIKey", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As Mgt_GetFormByAPIKeyRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Mgt_GetFormByAPIKeyRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class Mgt_GetFormByAPIKeyRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String)
            MyBase.New
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Mgt_GetFormByAPIKeyResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Mgt_GetFormByAPIKeyResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As Mgt_GetFormByAPIKeyResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Mgt_GetFormByAPIKeyResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class Mgt_GetFormByAPIKeyResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Mgt_GetFormByAPIKeyResult As System.Collections.Generic.List(Of AutoForm)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Mgt_GetFormByAPIKeyResult As System.Collections.Generic.List(Of AutoForm))
            MyBase.New
            Me.Mgt_GetFormByAPIKeyResult = Mgt_GetFormByAPIKeyResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Mgt_UpdateFormDataRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Mgt_UpdateFormData", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As Mgt_UpdateFormDataRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Mgt_UpdateFormDataRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class Mgt_UpdateFormDataRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Data As AutoFormData
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal Data As AutoFormData)
            MyBase.New
            Me.FormID = FormID
            Me.Data = Data
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Mgt_UpdateFormDataResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Mgt_UpdateFormDataResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As Mgt_UpdateFormDataResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Mgt_UpdateFormDataResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class Mgt_UpdateFormDataResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Mgt_UpdateFormDataResult As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Mgt_UpdateFormDataResult As AutoForm)
            MyBase.New
            Me.Mgt_UpdateFormDataResult = Mgt_UpdateFormDataResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetValidationSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetValidationSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetValidationSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetValidationSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetValidationSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ValidationSettings As ValidationSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal ValidationSettings As ValidationSettings)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.ValidationSettings = ValidationSettings
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetValidationSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetValidationSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetValidationSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetValidationSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetValidationSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetValidationSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetValidationSettingsResult As Boolean)
            MyBase.New
            Me.SetValidationSettingsResult = SetValidationSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetValidationSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetValidationSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetValidationSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetValidationSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetValidationSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public formID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal formID As String, ByVal APIKey As String)
            MyBase.New
            Me.formID = formID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetValidationSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetValidationSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetValidationSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetValidationSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetValidationSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetValidationSettingsResult As ValidationSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetValidationSettingsResult As ValidationSettings)
            MyBase.New
            Me.GetValidationSettingsResult = GetValidationSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAllUploadedCountRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAllUploadedCount", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAllUploadedCountRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAllUploadedCountRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAllUploadedCountRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String)
            MyBase.New
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAllUploadedCountResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAllUploadedCountResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAllUploadedCountResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAllUploadedCountResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAllUploadedCountResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public GetAllUploadedCountResult As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetAllUploadedCountResult As Integer)
            MyBase.New
            Me.GetAllUploadedCountResult = GetAllUploadedCountResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadRecordsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadRecords", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UploadRecordsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UploadRecordsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UploadRecordsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public lstValidationData As System.Collections.Generic.List(Of ValidationData)
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public FormID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal lstValidationData As System.Collections.Generic.List(Of ValidationData), ByVal APIKey As String, ByVal FormID As String)
            MyBase.New
            Me.lstValidationData = lstValidationData
            Me.APIKey = APIKey
            Me.FormID = FormID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadRecordsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadRecordsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UploadRecordsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UploadRecordsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UploadRecordsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public UploadRecordsResult As System.Collections.Generic.List(Of ValidationRecordInfo)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UploadRecordsResult As System.Collections.Generic.List(Of ValidationRecordInfo))
            MyBase.New
            Me.UploadRecordsResult = UploadRecordsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadRecordRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadRecord", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UploadRecordRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UploadRecordRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UploadRecordRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public vd As ValidationData
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public FormID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal vd As ValidationData, ByVal APIKey As String, ByVal FormID As String)
            MyBase.New
            Me.vd = vd
            Me.APIKey = APIKey
            Me.FormID = FormID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadRecordResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadRecordResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UploadRecordResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UploadRecordResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UploadRecordResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public UploadRecordResult As ValidationRecordInfo
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UploadRecordResult As ValidationRecordInfo)
            MyBase.New
            Me.UploadRecordResult = UploadRecordResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetListFormUploadCountRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetListFormUploadCount", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetListFormUploadCountRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetListFormUploadCountRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetListFormUploadCountRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormList As System.Collections.Generic.List(Of AutoForm)
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Days As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormList As System.Collections.Generic.List(Of AutoForm), ByVal Days As Integer)
            MyBase.New
            Me.FormList = FormList
            Me.Days = Days
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetListFormUploadCountResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetListFormUploadCountResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetListFormUploadCountResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetListFormUploadCountResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetListFormUploadCountResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetListFormUploadCountResult As System.Collections.Generic.List(Of FormUploadCount)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetListFormUploadCountResult As System.Collections.Generic.List(Of FormUploadCount))
            MyBase.New
            Me.GetListFormUploadCountResult = GetListFormUploadCountResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetListFormUploadCountV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetListFormUploadCountV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetListFormUploadCountV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetListFormUploadCountV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetListFormUploadCountV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormList As System.Collections.Generic.List(Of AutoFormV2)
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Days As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormList As System.Collections.Generic.List(Of AutoFormV2), ByVal Days As Integer)
            MyBase.New
            Me.FormList = FormList
            Me.Days = Days
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetListFormUploadCountV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetListFormUploadCountV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetListFormUploadCountV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetListFormUploadCountV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetListFormUploadCountV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetListFormUploadCountV2Result As System.Collections.Generic.List(Of FormUploadCountV2)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetListFormUploadCountV2Result As System.Collections.Generic.List(Of FormUploadCountV2))
            MyBase.New
            Me.GetListFormUploadCountV2Result = GetListFormUploadCountV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormUploadedCountRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormUploadedCount", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormUploadedCountRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormUploadedCountRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormUploadedCountRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoForm)
            MyBase.New
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormUploadedCountResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormUploadedCountResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormUploadedCountResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormUploadedCountResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormUploadedCountResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public GetFormUploadedCountResult As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormUploadedCountResult As Integer)
            MyBase.New
            Me.GetFormUploadedCountResult = GetFormUploadedCountResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormUploadedCountV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormUploadedCountV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormUploadedCountV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormUploadedCountV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormUploadedCountV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoFormV2)
            MyBase.New
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormUploadedCountV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormUploadedCountV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormUploadedCountV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormUploadedCountV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormUploadedCountV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public GetFormUploadedCountV2Result As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormUploadedCountV2Result As Integer)
            MyBase.New
            Me.GetFormUploadedCountV2Result = GetFormUploadedCountV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetUploadedRecordIDsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetUploadedRecordIDs", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetUploadedRecordIDsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetUploadedRecordIDsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetUploadedRecordIDsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormList As System.Collections.Generic.List(Of AutoForm)
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Days As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public RecordTypeList As System.Collections.Generic.List(Of RecordType)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormList As System.Collections.Generic.List(Of AutoForm), ByVal Days As Integer, ByVal RecordTypeList As System.Collections.Generic.List(Of RecordType))
            MyBase.New
            Me.FormList = FormList
            Me.Days = Days
            Me.RecordTypeList = RecordTypeList
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetUploadedRecordIDsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetUploadedRecordIDsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetUploadedRecordIDsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetUploadedRecordIDsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetUploadedRecordIDsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetUploadedRecordIDsResult As ArrayOfGuid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetUploadedRecordIDsResult As ArrayOfGuid)
            MyBase.New
            Me.GetUploadedRecordIDsResult = GetUploadedRecordIDsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetUploadedRecordIDsV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetUploadedRecordIDsV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetUploadedRecordIDsV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetUploadedRecordIDsV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetUploadedRecordIDsV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormList As System.Collections.Generic.List(Of AutoFormV2)
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Days As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public RecordTypeList As System.Collections.Generic.List(Of RecordType)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormList As System.Collections.Generic.List(Of AutoFormV2), ByVal Days As Integer, ByVal RecordTypeList As System.Collections.Generic.List(Of RecordType))
            MyBase.New
            Me.FormList = FormList
            Me.Days = Days
            Me.RecordTypeList = RecordTypeList
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetUploadedRecordIDsV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetUploadedRecordIDsV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetUploadedRecordIDsV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetUploadedRecordIDsV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetUploadedRecordIDsV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetUploadedRecordIDsV2Result As ArrayOfGuid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetUploadedRecordIDsV2Result As ArrayOfGuid)
            MyBase.New
            Me.GetUploadedRecordIDsV2Result = GetUploadedRecordIDsV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormUploadedRecordIDsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormUploadedRecordIDs", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormUploadedRecordIDsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormUploadedRecordIDsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormUploadedRecordIDsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoForm)
            MyBase.New
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormUploadedRecordIDsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormUploadedRecordIDsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormUploadedRecordIDsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormUploadedRecordIDsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormUploadedRecordIDsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormUploadedRecordIDsResult As ArrayOfGuid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormUploadedRecordIDsResult As ArrayOfGuid)
            MyBase.New
            Me.GetFormUploadedRecordIDsResult = GetFormUploadedRecordIDsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormUploadedRecordIDsV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormUploadedRecordIDsV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormUploadedRecordIDsV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormUploadedRecordIDsV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormUploadedRecordIDsV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoFormV2)
            MyBase.New
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormUploadedRecordIDsV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormUploadedRecordIDsV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormUploadedRecordIDsV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormUploadedRecordIDsV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormUploadedRecordIDsV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormUploadedRecordIDsV2Result As ArrayOfGuid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormUploadedRecordIDsV2Result As ArrayOfGuid)
            MyBase.New
            Me.GetFormUploadedRecordIDsV2Result = GetFormUploadedRecordIDsV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteUploadedRecordsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteUploadedRecords", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteUploadedRecordsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteUploadedRecordsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteUploadedRecordsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public IDList As ArrayOfGuid
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal IDList As ArrayOfGuid, ByVal APIKey As String)
            MyBase.New
            Me.IDList = IDList
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteUploadedRecordsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteUploadedRecordsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteUploadedRecordsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteUploadedRecordsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteUploadedRecordsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public DeleteUploadedRecordsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DeleteUploadedRecordsResult As Boolean)
            MyBase.New
            Me.DeleteUploadedRecordsResult = DeleteUploadedRecordsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteFormUploadedRecordsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteFormUploadedRecords", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteFormUploadedRecordsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteFormUploadedRecordsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormUploadedRecordsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoForm
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public IDList As ArrayOfGuid
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoForm, ByVal IDList As ArrayOfGuid, ByVal APIKey As String)
            MyBase.New
            Me.af = af
            Me.IDList = IDList
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteFormUploadedRecordsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteFormUploadedRecordsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteFormUploadedRecordsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteFormUploadedRecordsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormUploadedRecordsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public DeleteFormUploadedRecordsResult As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DeleteFormUploadedRecordsResult As Integer)
            MyBase.New
            Me.DeleteFormUploadedRecordsResult = DeleteFormUploadedRecordsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteFormUploadedRecordsV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteFormUploadedRecordsV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteFormUploadedRecordsV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteFormUploadedRecordsV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormUploadedRecordsV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoFormV2
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public IDList As ArrayOfGuid
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoFormV2, ByVal IDList As ArrayOfGuid, ByVal APIKey As String)
            MyBase.New
            Me.af = af
            Me.IDList = IDList
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteFormUploadedRecordsV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteFormUploadedRecordsV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteFormUploadedRecordsV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteFormUploadedRecordsV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormUploadedRecordsV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public DeleteFormUploadedRecordsV2Result As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DeleteFormUploadedRecordsV2Result As Integer)
            MyBase.New
            Me.DeleteFormUploadedRecordsV2Result = DeleteFormUploadedRecordsV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetUploadedRecordDetailsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetUploadedRecordDetails", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetUploadedRecordDetailsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetUploadedRecordDetailsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetUploadedRecordDetailsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoFormV2)
            MyBase.New
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetUploadedRecordDetailsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetUploadedRecordDetailsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetUploadedRecordDetailsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetUploadedRecordDetailsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetUploadedRecordDetailsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetUploadedRecordDetailsResult As System.Collections.Generic.List(Of UploadedDetails)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetUploadedRecordDetailsResult As System.Collections.Generic.List(Of UploadedDetails))
            MyBase.New
            Me.GetUploadedRecordDetailsResult = GetUploadedRecordDetailsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetGalleryItemsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetGalleryItems", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetGalleryItemsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetGalleryItemsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetGalleryItemsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetGalleryItemsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetGalleryItemsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetGalleryItemsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetGalleryItemsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetGalleryItemsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetGalleryItemsResult As System.Collections.Generic.List(Of GalleryItem)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetGalleryItemsResult As System.Collections.Generic.List(Of GalleryItem))
            MyBase.New
            Me.GetGalleryItemsResult = GetGalleryItemsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetGalleryFileContentRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetGalleryFileContent", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetGalleryFileContentRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetGalleryFileContentRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetGalleryFileContentRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public item As GalleryItem
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal item As GalleryItem)
            MyBase.New
            Me.item = item
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetGalleryFileContentResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetGalleryFileContentResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetGalleryFileContentResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetGalleryFileContentResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetGalleryFileContentResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetGalleryFileContentResult As Byte()
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetGalleryFileContentResult As Byte())
            MyBase.New
            Me.GetGalleryFileContentResult = GetGalleryFileContentResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetV2GalleryFileContentRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetV2GalleryFileContent", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetV2GalleryFileContentRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetV2GalleryFileContentRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetV2GalleryFileContentRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public item As GalleryItem
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal item As GalleryItem)
            MyBase.New
            Me.item = item
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetV2GalleryFileContentResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetV2GalleryFileContentResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetV2GalleryFileContentResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetV2GalleryFileContentResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetV2GalleryFileContentResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetV2GalleryFileContentResult As Byte()
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetV2GalleryFileContentResult As Byte())
            MyBase.New
            Me.GetV2GalleryFileContentResult = GetV2GalleryFileContentResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AllowImportingRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AllowImporting", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AllowImportingRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AllowImportingRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AllowImportingRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public ids As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal ids As String)
            MyBase.New
            Me.ids = ids
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AllowImportingResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AllowImportingResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AllowImportingResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AllowImportingResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AllowImportingResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public AllowImportingResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AllowImportingResult As Boolean)
            MyBase.New
            Me.AllowImportingResult = AllowImportingResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadFileRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadFile", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UploadFileRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UploadFileRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UploadFileRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public fileName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public buffer As Byte()
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public offset As Long
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal fileName As String, ByVal buffer As Byte(), ByVal offset As Long)
            MyBase.New
            Me.fileName = fileName
            Me.buffer = buffer
            Me.offset = offset
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UploadFileResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadFileResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UploadFileResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UploadFileResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UploadFileResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public UploadFileResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UploadFileResult As String)
            MyBase.New
            Me.UploadFileResult = UploadFileResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAllFormsV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAllFormsV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAllFormsV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAllFormsV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAllFormsV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String)
            MyBase.New
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAllFormsV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAllFormsV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAllFormsV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAllFormsV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAllFormsV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetAllFormsV2Result As System.Collections.Generic.List(Of AutoFormV2)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetAllFormsV2Result As System.Collections.Generic.List(Of AutoFormV2))
            MyBase.New
            Me.GetAllFormsV2Result = GetAllFormsV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class ChangeFormDatabaseRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="ChangeFormDatabase", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As ChangeFormDatabaseRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As ChangeFormDatabaseRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class ChangeFormDatabaseRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoFormV2
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public NewDatabaseName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoFormV2, ByVal NewDatabaseName As String)
            MyBase.New
            Me.af = af
            Me.NewDatabaseName = NewDatabaseName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class ChangeFormDatabaseResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="ChangeFormDatabaseResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As ChangeFormDatabaseResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As ChangeFormDatabaseResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class ChangeFormDatabaseResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public ChangeFormDatabaseResult As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal ChangeFormDatabaseResult As AutoFormV2)
            MyBase.New
            Me.ChangeFormDatabaseResult = ChangeFormDatabaseResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterGDPROutsideEURequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterGDPROutsideEU", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterGDPROutsideEURequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterGDPROutsideEURequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterGDPROutsideEURequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public apiKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public customerId As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public details As GdprDeclarationDetails
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal apiKey As String, ByVal customerId As String, ByVal details As GdprDeclarationDetails)
            MyBase.New
            Me.apiKey = apiKey
            Me.customerId = customerId
            Me.details = details
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterGDPROutsideEUResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterGDPROutsideEUResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterGDPROutsideEUResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterGDPROutsideEUResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterGDPROutsideEUResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public RegisterGDPROutsideEUResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RegisterGDPROutsideEUResult As Boolean)
            MyBase.New
            Me.RegisterGDPROutsideEUResult = RegisterGDPROutsideEUResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterGDPRInEURequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterGDPRInEU", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterGDPRInEURequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterGDPRInEURequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterGDPRInEURequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public apiKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public customerId As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public details As GdprDeclarationDetails
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal apiKey As String, ByVal customerId As String, ByVal details As GdprDeclarationDetails)
            MyBase.New
            Me.apiKey = apiKey
            Me.customerId = customerId
            Me.details = details
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterGDPRInEUResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterGDPRInEUResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterGDPRInEUResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterGDPRInEUResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterGDPRInEUResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public RegisterGDPRInEUResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RegisterGDPRInEUResult As Boolean)
            MyBase.New
            Me.RegisterGDPRInEUResult = RegisterGDPRInEUResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetGdprDeclarationDetailsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetGdprDeclarationDetails", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetGdprDeclarationDetailsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetGdprDeclarationDetailsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetGdprDeclarationDetailsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public customer As CustomerUser
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal customer As CustomerUser)
            MyBase.New
            Me.customer = customer
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetGdprDeclarationDetailsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetGdprDeclarationDetailsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetGdprDeclarationDetailsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetGdprDeclarationDetailsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetGdprDeclarationDetailsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetGdprDeclarationDetailsResult As GdprDeclarationDetails
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetGdprDeclarationDetailsResult As GdprDeclarationDetails)
            MyBase.New
            Me.GetGdprDeclarationDetailsResult = GetGdprDeclarationDetailsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetGdprStatusRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetGdprStatus", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetGdprStatusRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetGdprStatusRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetGdprStatusRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public customer As CustomerUser
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal customer As CustomerUser)
            MyBase.New
            Me.customer = customer
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetGdprStatusResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetGdprStatusResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetGdprStatusResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetGdprStatusResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetGdprStatusResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public GetGdprStatusResult As StatusEnum
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetGdprStatusResult As StatusEnum)
            MyBase.New
            Me.GetGdprStatusResult = GetGdprStatusResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetLastLoginRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetLastLogin", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetLastLoginRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetLastLoginRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetLastLoginRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public apiKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public customerId As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public awfVersionNumber As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public actVersionNumber As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal apiKey As String, ByVal customerId As String, ByVal awfVersionNumber As String, ByVal actVersionNumber As String)
            MyBase.New
            Me.apiKey = apiKey
            Me.customerId = customerId
            Me.awfVersionNumber = awfVersionNumber
            Me.actVersionNumber = actVersionNumber
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetLastLoginResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetLastLoginResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetLastLoginResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetLastLoginResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetLastLoginResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormTrackingDataRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormTrackingData", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormTrackingDataRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormTrackingDataRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormTrackingDataRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormTrackingDataResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormTrackingDataResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormTrackingDataResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormTrackingDataResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormTrackingDataResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormTrackingDataResult As TrackingData
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormTrackingDataResult As TrackingData)
            MyBase.New
            Me.GetFormTrackingDataResult = GetFormTrackingDataResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddFormTrackingDataRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddFormTrackingData", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddFormTrackingDataRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddFormTrackingDataRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddFormTrackingDataRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Data As TrackingData
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal Data As TrackingData)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.Data = Data
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddFormTrackingDataResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddFormTrackingDataResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddFormTrackingDataResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddFormTrackingDataResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddFormTrackingDataResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public AddFormTrackingDataResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AddFormTrackingDataResult As Boolean)
            MyBase.New
            Me.AddFormTrackingDataResult = AddFormTrackingDataResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateFormTrackingDataRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateFormTrackingData", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateFormTrackingDataRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateFormTrackingDataRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateFormTrackingDataRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Data As TrackingData
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal Data As TrackingData)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.Data = Data
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateFormTrackingDataResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateFormTrackingDataResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateFormTrackingDataResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateFormTrackingDataResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateFormTrackingDataResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public UpdateFormTrackingDataResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UpdateFormTrackingDataResult As Boolean)
            MyBase.New
            Me.UpdateFormTrackingDataResult = UpdateFormTrackingDataResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAddonSubscriptionStatusRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAddonSubscriptionStatus", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAddonSubscriptionStatusRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAddonSubscriptionStatusRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAddonSubscriptionStatusRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public AddonType As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String, ByVal AddonType As String)
            MyBase.New
            Me.APIKey = APIKey
            Me.AddonType = AddonType
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetAddonSubscriptionStatusResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAddonSubscriptionStatusResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetAddonSubscriptionStatusResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetAddonSubscriptionStatusResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetAddonSubscriptionStatusResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetAddonSubscriptionStatusResult As AddonSubscriptionStatus
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetAddonSubscriptionStatusResult As AddonSubscriptionStatus)
            MyBase.New
            Me.GetAddonSubscriptionStatusResult = GetAddonSubscriptionStatusResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterAddonTransactionCodeRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterAddonTransactionCode", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterAddonTransactionCodeRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterAddonTransactionCodeRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterAddonTransactionCodeRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public TransactionCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public NewEndDate As Date
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public ErrMessage As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal TransactionCode As String, ByVal NewEndDate As Date, ByVal ErrMessage As String)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.TransactionCode = TransactionCode
            Me.NewEndDate = NewEndDate
            Me.ErrMessage = ErrMessage
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterAddonTransactionCodeResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterAddonTransactionCodeResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterAddonTransactionCodeResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterAddonTransactionCodeResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterAddonTransactionCodeResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public RegisterAddonTransactionCodeResult As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public NewEndDate As Date
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ErrMessage As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RegisterAddonTransactionCodeResult As Boolean, ByVal NewEndDate As Date, ByVal ErrMessage As String)
            MyBase.New
            Me.RegisterAddonTransactionCodeResult = RegisterAddonTransactionCodeResult
            Me.NewEndDate = NewEndDate
            Me.ErrMessage = ErrMessage
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetPaymentSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetPaymentSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetPaymentSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetPaymentSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetPaymentSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetPaymentSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetPaymentSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetPaymentSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetPaymentSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetPaymentSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetPaymentSettingsResult As PaymentSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetPaymentSettingsResult As PaymentSettings)
            MyBase.New
            Me.GetPaymentSettingsResult = GetPaymentSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class isServerReachableRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="isServerReachable", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As isServerReachableRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As isServerReachableRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class isServerReachableRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Reason As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Reason As String)
            MyBase.New
            Me.Reason = Reason
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class isServerReachableResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="isServerReachableResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As isServerReachableResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As isServerReachableResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class isServerReachableResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public isServerReachableResult As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Reason As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal isServerReachableResult As Boolean, ByVal Reason As String)
            MyBase.New
            Me.isServerReachableResult = isServerReachableResult
            Me.Reason = Reason
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterTrialRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterTrial", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterTrialRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterTrialRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterTrialRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Firstname As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Lastname As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Email As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=5)>  _
        Public AlreadyExisted As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Firstname As String, ByVal Lastname As String, ByVal Email As String, ByVal CustomerID As String, ByVal APIKey As String, ByVal AlreadyExisted As Boolean)
            MyBase.New
            Me.Firstname = Firstname
            Me.Lastname = Lastname
            Me.Email = Email
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.AlreadyExisted = AlreadyExisted
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterTrialResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterTrialResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterTrialResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterTrialResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterTrialResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public RegisterTrialResult As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public AlreadyExisted As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RegisterTrialResult As Boolean, ByVal CustomerID As String, ByVal APIKey As String, ByVal AlreadyExisted As Boolean)
            MyBase.New
            Me.RegisterTrialResult = RegisterTrialResult
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.AlreadyExisted = AlreadyExisted
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterTransactionCodeRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterTransactionCode", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterTransactionCodeRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterTransactionCodeRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterTransactionCodeRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public TransactionCode As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public PhoneNumber As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public NewEndDate As Date
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public ErrMessage As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal TransactionCode As String, ByVal PhoneNumber As String, ByVal NewEndDate As Date, ByVal ErrMessage As String)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.TransactionCode = TransactionCode
            Me.PhoneNumber = PhoneNumber
            Me.NewEndDate = NewEndDate
            Me.ErrMessage = ErrMessage
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterTransactionCodeResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterTransactionCodeResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterTransactionCodeResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterTransactionCodeResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterTransactionCodeResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public RegisterTransactionCodeResult As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public NewEndDate As Date
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ErrMessage As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RegisterTransactionCodeResult As Boolean, ByVal NewEndDate As Date, ByVal ErrMessage As String)
            MyBase.New
            Me.RegisterTransactionCodeResult = RegisterTransactionCodeResult
            Me.NewEndDate = NewEndDate
            Me.ErrMessage = ErrMessage
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddFormV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddFormV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddFormV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddFormV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddFormV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public af As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As AutoFormV2)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddFormV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddFormV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddFormV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddFormV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddFormV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AddFormV2Result As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AddFormV2Result As AutoFormV2)
            MyBase.New
            Me.AddFormV2Result = AddFormV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DuplicateFormv2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DuplicateFormv2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DuplicateFormv2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DuplicateFormv2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DuplicateFormv2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public af As AutoFormV2
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public NewFormName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As AutoFormV2, ByVal NewFormName As String)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.af = af
            Me.NewFormName = NewFormName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DuplicateFormv2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DuplicateFormv2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DuplicateFormv2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DuplicateFormv2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DuplicateFormv2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public DuplicateFormv2Result As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DuplicateFormv2Result As AutoFormV2)
            MyBase.New
            Me.DuplicateFormv2Result = DuplicateFormv2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RenameFormv2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RenameFormv2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RenameFormv2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RenameFormv2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RenameFormv2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoFormV2
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public NewName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoFormV2, ByVal NewName As String)
            MyBase.New
            Me.af = af
            Me.NewName = NewName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RenameFormv2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RenameFormv2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RenameFormv2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RenameFormv2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RenameFormv2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public RenameFormv2Result As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RenameFormv2Result As AutoFormV2)
            MyBase.New
            Me.RenameFormv2Result = RenameFormv2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateFormV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateFormV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateFormV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateFormV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateFormV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoFormV2)
            MyBase.New
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateFormV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateFormV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateFormV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateFormV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateFormV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public UpdateFormV2Result As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UpdateFormV2Result As AutoFormV2)
            MyBase.New
            Me.UpdateFormV2Result = UpdateFormV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteFormV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteFormV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteFormV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteFormV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoFormV2)
            MyBase.New
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteFormV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteFormV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteFormV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteFormV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public DeleteFormV2Result As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DeleteFormV2Result As Boolean)
            MyBase.New
            Me.DeleteFormV2Result = DeleteFormV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormsV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormsV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormsV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormsV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormsV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public DatabaseName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String, ByVal DatabaseName As String)
            MyBase.New
            Me.APIKey = APIKey
            Me.DatabaseName = DatabaseName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormsV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormsV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormsV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormsV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormsV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormsV2Result As System.Collections.Generic.List(Of AutoFormV2)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormsV2Result As System.Collections.Generic.List(Of AutoFormV2))
            MyBase.New
            Me.GetFormsV2Result = GetFormsV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetPrivateFormsWithSpecificCredentialsV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetPrivateFormsWithSpecificCredentialsV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetPrivateFormsWithSpecificCredentialsV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetPrivateFormsWithSpecificCredentialsV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetPrivateFormsWithSpecificCredentialsV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public DatabaseName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String, ByVal DatabaseName As String)
            MyBase.New
            Me.APIKey = APIKey
            Me.DatabaseName = DatabaseName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetPrivateFormsWithSpecificCredentialsV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetPrivateFormsWithSpecificCredentialsV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetPrivateFormsWithSpecificCredentialsV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetPrivateFormsWithSpecificCredentialsV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetPrivateFormsWithSpecificCredentialsV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetPrivateFormsWithSpecificCredentialsV2Result As System.Collections.Generic.List(Of AutoFormV2)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetPrivateFormsWithSpecificCredentialsV2Result As System.Collections.Generic.List(Of AutoFormV2))
            MyBase.New
            Me.GetPrivateFormsWithSpecificCredentialsV2Result = GetPrivateFormsWithSpecificCredentialsV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormV2Result As AutoFormV2
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormV2Result As AutoFormV2)
            MyBase.New
            Me.GetFormV2Result = GetFormV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetRemainingFormsCountV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetRemainingFormsCountV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetRemainingFormsCountV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetRemainingFormsCountV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetRemainingFormsCountV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetRemainingFormsCountV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetRemainingFormsCountV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetRemainingFormsCountV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetRemainingFormsCountV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetRemainingFormsCountV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public GetRemainingFormsCountV2Result As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetRemainingFormsCountV2Result As Integer)
            MyBase.New
            Me.GetRemainingFormsCountV2Result = GetRemainingFormsCountV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddFormRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddForm", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddFormRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddFormRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddFormRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public af As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As AutoForm)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddFormResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddFormResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddFormResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddFormResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddFormResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AddFormResult As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AddFormResult As AutoForm)
            MyBase.New
            Me.AddFormResult = AddFormResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DuplicateFormRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DuplicateForm", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DuplicateFormRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DuplicateFormRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DuplicateFormRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public af As AutoForm
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public NewFormName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As AutoForm, ByVal NewFormName As String)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.af = af
            Me.NewFormName = NewFormName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DuplicateFormResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DuplicateFormResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DuplicateFormResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DuplicateFormResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DuplicateFormResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public DuplicateFormResult As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DuplicateFormResult As AutoForm)
            MyBase.New
            Me.DuplicateFormResult = DuplicateFormResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RenameFormRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RenameForm", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RenameFormRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RenameFormRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RenameFormRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoForm
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public NewName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoForm, ByVal NewName As String)
            MyBase.New
            Me.af = af
            Me.NewName = NewName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RenameFormResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RenameFormResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RenameFormResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RenameFormResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RenameFormResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public RenameFormResult As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RenameFormResult As AutoForm)
            MyBase.New
            Me.RenameFormResult = RenameFormResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateFormRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateForm", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateFormRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateFormRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateFormRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoForm)
            MyBase.New
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateFormResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateFormResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateFormResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateFormResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateFormResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public UpdateFormResult As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UpdateFormResult As AutoForm)
            MyBase.New
            Me.UpdateFormResult = UpdateFormResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteFormRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteForm", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteFormRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteFormRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal af As AutoForm)
            MyBase.New
            Me.af = af
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteFormResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteFormResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteFormResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteFormResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public DeleteFormResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DeleteFormResult As Boolean)
            MyBase.New
            Me.DeleteFormResult = DeleteFormResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetForms", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public DatabaseName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String, ByVal DatabaseName As String)
            MyBase.New
            Me.APIKey = APIKey
            Me.DatabaseName = DatabaseName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormsResult As System.Collections.Generic.List(Of AutoForm)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormsResult As System.Collections.Generic.List(Of AutoForm))
            MyBase.New
            Me.GetFormsResult = GetFormsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetV2FormsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetV2Forms", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetV2FormsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetV2FormsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetV2FormsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public DatabaseName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String, ByVal DatabaseName As String)
            MyBase.New
            Me.APIKey = APIKey
            Me.DatabaseName = DatabaseName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetV2FormsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetV2FormsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetV2FormsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetV2FormsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetV2FormsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetV2FormsResult As System.Collections.Generic.List(Of AutoFormV2)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetV2FormsResult As System.Collections.Generic.List(Of AutoFormV2))
            MyBase.New
            Me.GetV2FormsResult = GetV2FormsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetPrivateFormsWithSpecificCredentialsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetPrivateFormsWithSpecificCredentials", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetPrivateFormsWithSpecificCredentialsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetPrivateFormsWithSpecificCredentialsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetPrivateFormsWithSpecificCredentialsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public DatabaseName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String, ByVal DatabaseName As String)
            MyBase.New
            Me.APIKey = APIKey
            Me.DatabaseName = DatabaseName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetPrivateFormsWithSpecificCredentialsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetPrivateFormsWithSpecificCredentialsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetPrivateFormsWithSpecificCredentialsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetPrivateFormsWithSpecificCredentialsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetPrivateFormsWithSpecificCredentialsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetPrivateFormsWithSpecificCredentialsResult As System.Collections.Generic.List(Of AutoForm)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetPrivateFormsWithSpecificCredentialsResult As System.Collections.Generic.List(Of AutoForm))
            MyBase.New
            Me.GetPrivateFormsWithSpecificCredentialsResult = GetPrivateFormsWithSpecificCredentialsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetForm", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormResult As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormResult As AutoForm)
            MyBase.New
            Me.GetFormResult = GetFormResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetRemainingFormsCountRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetRemainingFormsCount", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetRemainingFormsCountRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetRemainingFormsCountRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetRemainingFormsCountRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetRemainingFormsCountResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetRemainingFormsCountResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetRemainingFormsCountResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetRemainingFormsCountResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetRemainingFormsCountResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public GetRemainingFormsCountResult As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetRemainingFormsCountResult As Integer)
            MyBase.New
            Me.GetRemainingFormsCountResult = GetRemainingFormsCountResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddFormSeriesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddFormSeries", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddFormSeriesRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddFormSeriesRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddFormSeriesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public fs As FormSeries
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal fs As FormSeries)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.fs = fs
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddFormSeriesResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddFormSeriesResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As AddFormSeriesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddFormSeriesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddFormSeriesResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public AddFormSeriesResult As FormSeries
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AddFormSeriesResult As FormSeries)
            MyBase.New
            Me.AddFormSeriesResult = AddFormSeriesResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DuplicateFormSeriesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DuplicateFormSeries", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DuplicateFormSeriesRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DuplicateFormSeriesRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DuplicateFormSeriesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public fs As FormSeries
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public NewFormSeriesName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal fs As FormSeries, ByVal NewFormSeriesName As String)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.fs = fs
            Me.NewFormSeriesName = NewFormSeriesName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DuplicateFormSeriesResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DuplicateFormSeriesResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DuplicateFormSeriesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DuplicateFormSeriesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DuplicateFormSeriesResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public DuplicateFormSeriesResult As FormSeries
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DuplicateFormSeriesResult As FormSeries)
            MyBase.New
            Me.DuplicateFormSeriesResult = DuplicateFormSeriesResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RenameFormSeriesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RenameFormSeries", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RenameFormSeriesRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RenameFormSeriesRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RenameFormSeriesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public fs As FormSeries
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public NewName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal fs As FormSeries, ByVal NewName As String)
            MyBase.New
            Me.fs = fs
            Me.NewName = NewName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RenameFormSeriesResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RenameFormSeriesResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RenameFormSeriesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RenameFormSeriesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RenameFormSeriesResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public RenameFormSeriesResult As FormSeries
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RenameFormSeriesResult As FormSeries)
            MyBase.New
            Me.RenameFormSeriesResult = RenameFormSeriesResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateFormSeriesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateFormSeries", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateFormSeriesRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateFormSeriesRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateFormSeriesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public fs As FormSeries
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal fs As FormSeries)
            MyBase.New
            Me.fs = fs
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateFormSeriesResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateFormSeriesResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateFormSeriesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateFormSeriesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateFormSeriesResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public UpdateFormSeriesResult As FormSeries
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UpdateFormSeriesResult As FormSeries)
            MyBase.New
            Me.UpdateFormSeriesResult = UpdateFormSeriesResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteFormSeriesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteFormSeries", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteFormSeriesRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteFormSeriesRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormSeriesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public fs As FormSeries
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal fs As FormSeries)
            MyBase.New
            Me.fs = fs
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteFormSeriesResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteFormSeriesResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteFormSeriesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteFormSeriesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormSeriesResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public DeleteFormSeriesResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DeleteFormSeriesResult As Boolean)
            MyBase.New
            Me.DeleteFormSeriesResult = DeleteFormSeriesResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormSeriessRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormSeriess", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormSeriessRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormSeriessRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormSeriessRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public DatabaseName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String, ByVal DatabaseName As String)
            MyBase.New
            Me.APIKey = APIKey
            Me.DatabaseName = DatabaseName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormSeriessResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormSeriessResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormSeriessResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormSeriessResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormSeriessResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormSeriessResult As System.Collections.Generic.List(Of FormSeries)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormSeriessResult As System.Collections.Generic.List(Of FormSeries))
            MyBase.New
            Me.GetFormSeriessResult = GetFormSeriessResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormSeriessV2Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormSeriessV2", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormSeriessV2RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormSeriessV2RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormSeriessV2RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public DatabaseName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal APIKey As String, ByVal DatabaseName As String)
            MyBase.New
            Me.APIKey = APIKey
            Me.DatabaseName = DatabaseName
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormSeriessV2Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormSeriessV2Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormSeriessV2ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormSeriessV2ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormSeriessV2ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormSeriessV2Result As System.Collections.Generic.List(Of FormSeries)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormSeriessV2Result As System.Collections.Generic.List(Of FormSeries))
            MyBase.New
            Me.GetFormSeriessV2Result = GetFormSeriessV2Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormSeriesRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormSeries", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormSeriesRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormSeriesRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormSeriesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormSeriesID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormSeriesID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormSeriesID = FormSeriesID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormSeriesResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormSeriesResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormSeriesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormSeriesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormSeriesResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormSeriesResult As FormSeries
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormSeriesResult As FormSeries)
            MyBase.New
            Me.GetFormSeriesResult = GetFormSeriesResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateCredentialsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateCredentials", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateCredentialsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateCredentialsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateCredentialsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public cr As System.Collections.Generic.List(Of Credential)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal cr As System.Collections.Generic.List(Of Credential))
            MyBase.New
            Me.cr = cr
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class UpdateCredentialsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdateCredentialsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As UpdateCredentialsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As UpdateCredentialsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class UpdateCredentialsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public UpdateCredentialsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UpdateCredentialsResult As Boolean)
            MyBase.New
            Me.UpdateCredentialsResult = UpdateCredentialsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteCredentialRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteCredential", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteCredentialRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteCredentialRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteCredentialRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public cr As Credential
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal cr As Credential)
            MyBase.New
            Me.cr = cr
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class DeleteCredentialResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DeleteCredentialResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As DeleteCredentialResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As DeleteCredentialResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteCredentialResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public DeleteCredentialResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DeleteCredentialResult As Boolean)
            MyBase.New
            Me.DeleteCredentialResult = DeleteCredentialResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormCredentialsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormCredentials", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormCredentialsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormCredentialsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormCredentialsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormCredentialsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormCredentialsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormCredentialsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormCredentialsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormCredentialsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormCredentialsResult As System.Collections.Generic.List(Of Credential)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormCredentialsResult As System.Collections.Generic.List(Of Credential))
            MyBase.New
            Me.GetFormCredentialsResult = GetFormCredentialsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormSeriesCredentialsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormSeriesCredentials", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormSeriesCredentialsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormSeriesCredentialsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormSeriesCredentialsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormSeriesID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormSeriesID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormSeriesID = FormSeriesID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormSeriesCredentialsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormSeriesCredentialsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormSeriesCredentialsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormSeriesCredentialsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormSeriesCredentialsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormSeriesCredentialsResult As System.Collections.Generic.List(Of Credential)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormSeriesCredentialsResult As System.Collections.Generic.List(Of Credential))
            MyBase.New
            Me.GetFormSeriesCredentialsResult = GetFormSeriesCredentialsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResults", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public dSince As Date
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal dSince As Date)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
            Me.dSince = dSince
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResultsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormResultsResult As System.Collections.Generic.List(Of FormResult)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormResultsResult As System.Collections.Generic.List(Of FormResult))
            MyBase.New
            Me.GetFormResultsResult = GetFormResultsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultsNotAlreadyImportedRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResultsNotAlreadyImported", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultsNotAlreadyImportedRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultsNotAlreadyImportedRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultsNotAlreadyImportedRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultsNotAlreadyImportedResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResultsNotAlreadyImportedResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultsNotAlreadyImportedResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultsNotAlreadyImportedResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultsNotAlreadyImportedResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormResultsNotAlreadyImportedResult As System.Collections.Generic.List(Of FormResult)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormResultsNotAlreadyImportedResult As System.Collections.Generic.List(Of FormResult))
            MyBase.New
            Me.GetFormResultsNotAlreadyImportedResult = GetFormResultsNotAlreadyImportedResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetNonValidationResultsNotAlreadyImportedRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetNonValidationResultsNotAlreadyImported", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetNonValidationResultsNotAlreadyImportedRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetNonValidationResultsNotAlreadyImportedRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetNonValidationResultsNotAlreadyImportedRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetNonValidationResultsNotAlreadyImportedResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetNonValidationResultsNotAlreadyImportedResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetNonValidationResultsNotAlreadyImportedResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetNonValidationResultsNotAlreadyImportedResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetNonValidationResultsNotAlreadyImportedResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetNonValidationResultsNotAlreadyImportedResult As System.Collections.Generic.List(Of FormResult)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetNonValidationResultsNotAlreadyImportedResult As System.Collections.Generic.List(Of FormResult))
            MyBase.New
            Me.GetNonValidationResultsNotAlreadyImportedResult = GetNonValidationResultsNotAlreadyImportedResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetValidationResultsNotAlreadyImportedRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetValidationResultsNotAlreadyImported", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetValidationResultsNotAlreadyImportedRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetValidationResultsNotAlreadyImportedRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetValidationResultsNotAlreadyImportedRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetValidationResultsNotAlreadyImportedResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetValidationResultsNotAlreadyImportedResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetValidationResultsNotAlreadyImportedResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetValidationResultsNotAlreadyImportedResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetValidationResultsNotAlreadyImportedResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetValidationResultsNotAlreadyImportedResult As System.Collections.Generic.List(Of FormResult)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetValidationResultsNotAlreadyImportedResult As System.Collections.Generic.List(Of FormResult))
            MyBase.New
            Me.GetValidationResultsNotAlreadyImportedResult = GetValidationResultsNotAlreadyImportedResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResult", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public ID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal ID As String, ByVal APIKey As String)
            MyBase.New
            Me.ID = ID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResultResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormResultResult As FormResult
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormResultResult As FormResult)
            MyBase.New
            Me.GetFormResultResult = GetFormResultResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultsBySessionIDsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResultsBySessionIDs", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultsBySessionIDsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultsBySessionIDsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultsBySessionIDsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Sessions As System.Collections.Generic.List(Of ImportSession)
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Sessions As System.Collections.Generic.List(Of ImportSession), ByVal FormID As String, ByVal APIKey As String)
            MyBase.New
            Me.Sessions = Sessions
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultsBySessionIDsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResultsBySessionIDsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultsBySessionIDsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultsBySessionIDsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultsBySessionIDsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormResultsBySessionIDsResult As System.Collections.Generic.List(Of FormResult)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormResultsBySessionIDsResult As System.Collections.Generic.List(Of FormResult))
            MyBase.New
            Me.GetFormResultsBySessionIDsResult = GetFormResultsBySessionIDsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFileAttachmentsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFileAttachments", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFileAttachmentsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFileAttachmentsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFileAttachmentsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormResults As System.Collections.Generic.List(Of FormResult)
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormResults As System.Collections.Generic.List(Of FormResult), ByVal APIKey As String)
            MyBase.New
            Me.FormResults = FormResults
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFileAttachmentsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFileAttachmentsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFileAttachmentsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFileAttachmentsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFileAttachmentsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFileAttachmentsResult As System.Collections.Generic.List(Of FileAttachment)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFileAttachmentsResult As System.Collections.Generic.List(Of FileAttachment))
            MyBase.New
            Me.GetFileAttachmentsResult = GetFileAttachmentsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFileAttachments1Request
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFileAttachments1", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFileAttachments1RequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFileAttachments1RequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFileAttachments1RequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormResultIDs As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormResultIDs As String, ByVal APIKey As String)
            MyBase.New
            Me.FormResultIDs = FormResultIDs
            Me.APIKey = APIKey
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFileAttachments1Response
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFileAttachments1Response", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFileAttachments1ResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFileAttachments1ResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFileAttachments1ResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFileAttachments1Result As System.Collections.Generic.List(Of FileAttachment)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFileAttachments1Result As System.Collections.Generic.List(Of FileAttachment))
            MyBase.New
            Me.GetFileAttachments1Result = GetFileAttachments1Result
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultChildrenResultsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResultChildrenResults", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultChildrenResultsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultChildrenResultsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultChildrenResultsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public ParentResultID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal ParentResultID As String)
            MyBase.New
            Me.ParentResultID = ParentResultID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultChildrenResultsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResultChildrenResultsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultChildrenResultsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultChildrenResultsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultChildrenResultsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormResultChildrenResultsResult As System.Collections.Generic.List(Of FormResult)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormResultChildrenResultsResult As System.Collections.Generic.List(Of FormResult))
            MyBase.New
            Me.GetFormResultChildrenResultsResult = GetFormResultChildrenResultsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetChildrenResultsWithClientDBParentIDRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetChildrenResultsWithClientDBParentID", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetChildrenResultsWithClientDBParentIDRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetChildrenResultsWithClientDBParentIDRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetChildrenResultsWithClientDBParentIDRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormResultIDs As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormResultIDs As String)
            MyBase.New
            Me.FormResultIDs = FormResultIDs
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetChildrenResultsWithClientDBParentIDResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetChildrenResultsWithClientDBParentIDResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetChildrenResultsWithClientDBParentIDResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetChildrenResultsWithClientDBParentIDResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetChildrenResultsWithClientDBParentIDResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetChildrenResultsWithClientDBParentIDResult As System.Collections.Generic.List(Of FormResult)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetChildrenResultsWithClientDBParentIDResult As System.Collections.Generic.List(Of FormResult))
            MyBase.New
            Me.GetChildrenResultsWithClientDBParentIDResult = GetChildrenResultsWithClientDBParentIDResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultRelationshipRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResultRelationship", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultRelationshipRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultRelationshipRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultRelationshipRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public ChildResultID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal ChildResultID As String)
            MyBase.New
            Me.ChildResultID = ChildResultID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFormResultRelationshipResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFormResultRelationshipResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFormResultRelationshipResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFormResultRelationshipResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFormResultRelationshipResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFormResultRelationshipResult As FormResultRelationship
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFormResultRelationshipResult As FormResultRelationship)
            MyBase.New
            Me.GetFormResultRelationshipResult = GetFormResultRelationshipResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFileRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFile", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFileRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFileRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFileRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public fa As FileAttachment
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal fa As FileAttachment)
            MyBase.New
            Me.fa = fa
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetFileResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetFileResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetFileResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetFileResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetFileResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetFileResult As DownloadFile
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetFileResult As DownloadFile)
            MyBase.New
            Me.GetFileResult = GetFileResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetLastImportSessionRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetLastImportSession", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetLastImportSessionRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetLastImportSessionRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetLastImportSessionRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String)
            MyBase.New
            Me.FormID = FormID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetLastImportSessionResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetLastImportSessionResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetLastImportSessionResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetLastImportSessionResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetLastImportSessionResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetLastImportSessionResult As ImportSession
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetLastImportSessionResult As ImportSession)
            MyBase.New
            Me.GetLastImportSessionResult = GetLastImportSessionResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterAutomaticImportSessionRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterAutomaticImportSession", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterAutomaticImportSessionRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterAutomaticImportSessionRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterAutomaticImportSessionRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Session As ImportSession
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Session As ImportSession)
            MyBase.New
            Me.Session = Session
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterAutomaticImportSessionResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterAutomaticImportSessionResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterAutomaticImportSessionResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterAutomaticImportSessionResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterAutomaticImportSessionResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public RegisterAutomaticImportSessionResult As ImportSession
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RegisterAutomaticImportSessionResult As ImportSession)
            MyBase.New
            Me.RegisterAutomaticImportSessionResult = RegisterAutomaticImportSessionResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterImportSessionRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterImportSession", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterImportSessionRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterImportSessionRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterImportSessionRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Session As ImportSession
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Session As ImportSession)
            MyBase.New
            Me.Session = Session
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterImportSessionResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterImportSessionResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterImportSessionResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterImportSessionResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterImportSessionResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public RegisterImportSessionResult As ImportSession
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RegisterImportSessionResult As ImportSession)
            MyBase.New
            Me.RegisterImportSessionResult = RegisterImportSessionResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetFormResultToBeImportedStatusRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetFormResultToBeImportedStatus", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetFormResultToBeImportedStatusRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetFormResultToBeImportedStatusRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetFormResultToBeImportedStatusRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormResults As System.Collections.Generic.List(Of FormResult)
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Value As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public CustomerID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormResults As System.Collections.Generic.List(Of FormResult), ByVal Value As Boolean, ByVal CustomerID As String)
            MyBase.New
            Me.FormResults = FormResults
            Me.Value = Value
            Me.CustomerID = CustomerID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetFormResultToBeImportedStatusResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetFormResultToBeImportedStatusResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetFormResultToBeImportedStatusResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetFormResultToBeImportedStatusResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetFormResultToBeImportedStatusResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetFormResultToBeImportedStatusResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetFormResultToBeImportedStatusResult As Boolean)
            MyBase.New
            Me.SetFormResultToBeImportedStatusResult = SetFormResultToBeImportedStatusResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterSuccessfulResultImportRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterSuccessfulResultImport", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterSuccessfulResultImportRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterSuccessfulResultImportRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterSuccessfulResultImportRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public SessionID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public FormResultID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SessionID As String, ByVal FormResultID As String)
            MyBase.New
            Me.SessionID = SessionID
            Me.FormResultID = FormResultID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterSuccessfulResultImportResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterSuccessfulResultImportResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterSuccessfulResultImportResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterSuccessfulResultImportResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterSuccessfulResultImportResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public RegisterSuccessfulResultImportResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RegisterSuccessfulResultImportResult As Boolean)
            MyBase.New
            Me.RegisterSuccessfulResultImportResult = RegisterSuccessfulResultImportResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public SessionID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public FormResultID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public FormResultsToUpdate As System.Collections.Generic.List(Of FormResult)
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public ACTParentRecord As ACTRecordInfo
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SessionID As String, ByVal FormResultID As String, ByVal FormResultsToUpdate As System.Collections.Generic.List(Of FormResult), ByVal ACTParentRecord As ACTRecordInfo)
            MyBase.New
            Me.SessionID = SessionID
            Me.FormResultID = FormResultID
            Me.FormResultsToUpdate = FormResultsToUpdate
            Me.ACTParentRecord = ACTParentRecord
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResult As Boolean)
            MyBase.New
            Me.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResult = RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetImportSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetImportSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetImportSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetImportSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetImportSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String)
            MyBase.New
            Me.FormID = FormID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetImportSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetImportSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetImportSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetImportSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetImportSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetImportSettingsResult As FormImportSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetImportSettingsResult As FormImportSettings)
            MyBase.New
            Me.GetImportSettingsResult = GetImportSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetImportSettingsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetImportSettings", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetImportSettingsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetImportSettingsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetImportSettingsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public fis As FormImportSettings
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal fis As FormImportSettings)
            MyBase.New
            Me.fis = fis
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetImportSettingsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetImportSettingsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetImportSettingsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetImportSettingsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetImportSettingsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetImportSettingsResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetImportSettingsResult As Boolean)
            MyBase.New
            Me.SetImportSettingsResult = SetImportSettingsResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetImportSettingsExtendedRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetImportSettingsExtended", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetImportSettingsExtendedRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetImportSettingsExtendedRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetImportSettingsExtendedRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public fis As FormImportSettings
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public form As AutoForm
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal fis As FormImportSettings, ByVal form As AutoForm)
            MyBase.New
            Me.fis = fis
            Me.form = form
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SetImportSettingsExtendedResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetImportSettingsExtendedResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As SetImportSettingsExtendedResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As SetImportSettingsExtendedResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class SetImportSettingsExtendedResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetImportSettingsExtendedResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetImportSettingsExtendedResult As Boolean)
            MyBase.New
            Me.SetImportSettingsExtendedResult = SetImportSettingsExtendedResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetImportSessionsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetImportSessions", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetImportSessionsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetImportSessionsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetImportSessionsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public dSince As Date
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal FormID As String, ByVal dSince As Date)
            MyBase.New
            Me.FormID = FormID
            Me.dSince = dSince
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class GetImportSessionsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetImportSessionsResponse", [Namespace]:="fenmelix", Order:=0)>  _
        Public Body As GetImportSessionsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As GetImportSessionsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetImportSessionsResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetImportSessionsResult As System.Collections.Generic.List(Of ImportSession)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetImportSessionsResult As System.Collections.Generic.List(Of ImportSession))
            MyBase.New
            Me.GetImportSessionsResult = GetImportSessionsResult
        End Sub
    End Class
    
End Namespace
