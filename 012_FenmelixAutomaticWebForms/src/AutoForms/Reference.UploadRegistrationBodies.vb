' Request and response bodies that the WCF data contract serializer turns into messages in the
' "fenmelix" XML namespace. Each class is a set of public fields. Their Order values fix the
' element sequence on the wire. EmitDefaultValue:=false makes the serializer leave out a field
' that holds Nothing. Value-type fields lack that flag, so they are always written, even at 0,
' False or the default Date. Every class has a parameterless constructor and a second one that
' fills all fields in declaration order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace AutoForms
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class GetUploadedRecordIDsRequestBody
        
        ''' <summary>
        ''' Left out of the message when Nothing, so the receiver sees no element at all; an empty
        ''' but non-null list is still written as an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormList As System.Collections.Generic.List(Of AutoForm)
        
        ''' <summary>
        ''' Always serialized because it lacks EmitDefaultValue:=false, so a value of 0 is sent
        ''' explicitly rather than omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Days As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public RecordTypeList As System.Collections.Generic.List(Of RecordType)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Only stores the references it is given without checking them; passing Nothing for either
        ''' list drops that element from the serialized body.
        ''' </summary>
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
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class DeleteFormUploadedRecordsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public af As AutoForm
        
        ''' <summary>
        ''' Like the other two fields of this class, omitted entirely when Nothing, so a body built
        ''' with the parameterless constructor serializes with no child elements.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public IDList As ArrayOfGuid
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public APIKey As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the arguments as given; no argument is validated, so any Nothing simply removes
        ''' the matching element from the message.
        ''' </summary>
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
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterTrialResponseBody
        
        ''' <summary>
        ''' Written whether True or False, since Boolean fields here carry no
        ''' EmitDefaultValue:=false; AlreadyExisted at Order 3 behaves the same way.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public RegisterTrialResult As Boolean
        
        ''' <summary>
        ''' When this element is absent from an incoming body, the field keeps its default of
        ''' Nothing, so readers should check it before use; the same applies to APIKey.
        ''' </summary>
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
        
        ''' <summary>
        ''' Always sent. If the caller never sets it, it goes out as the default Date value rather
        ''' than being omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public NewEndDate As Date
        
        ''' <summary>
        ''' Dropped from the request when Nothing, so only a caller that assigns a string makes this
        ''' element appear.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public ErrMessage As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameters follow the Order values 0 to 5, so the argument order matches the element
        ''' sequence on the wire.
        ''' </summary>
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
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="fenmelix")>  _
    Public Class RegisterTransactionCodeResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public RegisterTransactionCodeResult As Boolean
        
        ''' <summary>
        ''' Always present in the response. An unset value arrives as the default Date, and a reader
        ''' can tell it apart from a deliberate one only by comparing against that default.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public NewEndDate As Date
        
        ''' <summary>
        ''' A missing element deserializes as Nothing, so an absent message and a null one look the
        ''' same to the caller.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public ErrMessage As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the three values directly with no checks; a Nothing ErrMessage leaves that
        ''' element out when the body is serialized.
        ''' </summary>
        Public Sub New(ByVal RegisterTransactionCodeResult As Boolean, ByVal NewEndDate As Date, ByVal ErrMessage As String)
            MyBase.New
            Me.RegisterTransactionCodeResult = RegisterTransactionCodeResult
            Me.NewEndDate = NewEndDate
            Me.ErrMessage = ErrMessage
        End Sub
    End Class
    
End Namespace
