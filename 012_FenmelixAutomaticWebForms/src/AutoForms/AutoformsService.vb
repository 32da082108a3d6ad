' Defines two data-contract request bodies serialized under the "fenmelix" namespace: one carries
' import sessions and a form ID, the other carries form results, and each ends with an API key.
' Each class offers an empty constructor and one that sets every field.
Imports System.Runtime.Serialization

Namespace AutoForms

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     DataContractAttribute(Namespace:="fenmelix")>  _
    Public Class GetFormResultsBySessionIDsRequestBody

        ''' <summary>
        ''' A null member is left out of the message rather than sent as an empty element, and Order
        ''' fixes the element sequence as Sessions, FormID, APIKey under the "fenmelix" namespace.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Sessions As List(Of ImportSession)

        <DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public FormID As string

        <DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public APIKey As string

        ''' <summary>
        ''' All fields stay Nothing here, so an unfilled body serializes with no child elements.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' The list is assigned by reference, so later changes to the caller's list appear in the
        ''' body; null arguments are not rejected and simply drop out of the message.
        ''' </summary>
        Public Sub New(ByVal Sessions As List(Of ImportSession), ByVal FormID As string, ByVal APIKey As string)
            MyBase.New
            Me.Sessions = Sessions
            Me.FormID = FormID
            Me.APIKey = APIKey
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     DataContractAttribute(Namespace:="fenmelix")>  _
    Public Class GetFileAttachmentsRequestBody

        ''' <summary>
        ''' Same emission rules: a null list is omitted, and results precede APIKey.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FormResults As List(Of FormResult)

        <DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public APIKey As string

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Stores the caller's list itself, not a copy.
        ''' </summary>
        Public Sub New(ByVal FormResults As List(Of FormResult), ByVal APIKey As string)
            MyBase.New
            Me.FormResults = FormResults
            Me.APIKey = APIKey
        End Sub
    End Class
End Namespace
