' Defines four message bodies that a service client serializes as data contracts to add or
' duplicate a single form or a form series. Each body carries a customer ID and an API key first,
' then the form or series object. The two duplicate bodies add the name for the copy as a fourth
' member. A caller either builds a body with the full constructor or sets its fields after the
' empty one, and the serializer writes the members in their Order values.
Option Strict On
Option Explicit On


Namespace AutoForms
    
    ''' <summary>
    ''' Generated service reference class, so updating the reference rewrites this file. The
    ''' "fenmelix" namespace must match the service's contract, or the service will not read the
    ''' body.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class AddFormRequestBody
        
        ''' <summary>
        ''' Order 0 puts the customer ID first in the serialized body. Because EmitDefaultValue is
        ''' false, a Nothing value is left out of the message instead of being written as an empty
        ''' or nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CustomerID As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As String
        
        ''' <summary>
        ''' Order 2 puts the form after both credentials, so it is always the last member of an
        ''' add-form body.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public af As AutoForm
        
        ''' <summary>
        ''' The empty constructor leaves every field Nothing, so a caller using it must set the
        ''' fields before sending. Any field left unset is dropped from the body.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters are assigned straight through with no checks. Me. is needed because the
        ''' parameter names match the field names and would otherwise hide them.
        ''' </summary>
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As AutoForm)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.af = af
        End Sub
    End Class
    
    ''' <summary>
    ''' Has the same first three members as AddFormRequestBody, plus a name for the copy at Order 3.
    ''' </summary>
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
        
        ''' <summary>
        ''' Written last. If it is left Nothing, it is omitted and the serialized body carries no
        ''' name for the copy.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public NewFormName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The argument order follows the member Order values 0 through 3.
        ''' </summary>
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal af As AutoForm, ByVal NewFormName As String)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.af = af
            Me.NewFormName = NewFormName
        End Sub
    End Class
    
    ''' <summary>
    ''' Series counterpart of AddFormRequestBody, where the third member is a FormSeries instead of
    ''' a single AutoForm.
    ''' </summary>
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
    
    ''' <summary>
    ''' Series counterpart of DuplicateFormRequestBody, with the new series name at Order 3.
    ''' </summary>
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
        
        ''' <summary>
        ''' Uses the same pass-through assignment as the other constructors. Nothing arguments are
        ''' accepted here and are later left out when the body is serialized.
        ''' </summary>
        Public Sub New(ByVal CustomerID As String, ByVal APIKey As String, ByVal fs As FormSeries, ByVal NewFormSeriesName As String)
            MyBase.New
            Me.CustomerID = CustomerID
            Me.APIKey = APIKey
            Me.fs = fs
            Me.NewFormSeriesName = NewFormSeriesName
        End Sub
    End Class
    
End Namespace
