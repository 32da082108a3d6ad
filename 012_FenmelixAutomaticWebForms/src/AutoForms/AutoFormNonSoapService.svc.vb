' Two data-contract request bodies made of public fields, serialized in the fenmelix namespace.
' One holds a list of form results, a Boolean and a customer ID; the other holds a session ID, a
' form result ID, a list of form results and an ACTRecordInfo. Each can be filled by setting
' fields or through its all-fields constructor.
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace AutoForms
    <System.Diagnostics.DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"), _
     EditorBrowsable(EditorBrowsableState.Advanced), _
     DataContract(Namespace:="fenmelix")> _
    Public Class SetFormResultToBeImportedStatusRequestBody
        ''' <summary>
        ''' A null list is left out of the serialized body entirely rather than written as an empty
        ''' element.
        ''' </summary>
        <DataMember(Order:=0, EmitDefaultValue:=False)> _
        Public FormResults As List(Of FormResult)

        ''' <summary>
        ''' Unlike the other members, a False value is still written out, so it never disappears
        ''' from the body.
        ''' </summary>
        <DataMember(Order:=1, EmitDefaultValue:=True)> _
        Public Value As Boolean

        <DataMember(Order:=2, EmitDefaultValue:=False)> _
        Public CustomerID As String


        Public Sub New()
        End Sub

        Public Sub New(ByVal FormResults As List(Of FormResult), ByVal Value As Boolean, ByVal CustomerID As String)
            ' Stores the caller's list reference, so later edits to that list show up here.
            Me.FormResults = FormResults
            Me.Value = Value
            Me.CustomerID = CustomerID
        End Sub

    End Class

    <System.Diagnostics.DebuggerStepThrough(), _
     System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0"), _
     EditorBrowsable(EditorBrowsableState.Advanced), _
     DataContract(Namespace:="fenmelix")> _
    Public Class RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImportedRequestBody
        ''' <summary>
        ''' Order values 0 to 3 fix the element sequence in the serialized body.
        ''' </summary>
        <DataMember(Order:=0, EmitDefaultValue:=False)> _
        Public SessionID As String

        <DataMember(Order:=1, EmitDefaultValue:=False)> _
        Public FormResultID As String

        <DataMember(Order:=2, EmitDefaultValue:=False)> _
        Public FormResultsToUpdate As List(Of FormResult)

        <DataMember(Order:=3, EmitDefaultValue:=False)> _
        Public ACTParentRecord As ACTRecordInfo


        Public Sub New()

        End Sub

        Public Sub New(ByVal SessionID As String, ByVal FormResultID As String, ByVal FormResultsToUpdate As List(Of FormResult), ByVal ACTParentRecord As ACTRecordInfo)
            Me.SessionID = SessionID
            Me.FormResultID = FormResultID
            Me.FormResultsToUpdate = FormResultsToUpdate
            Me.ACTParentRecord = ACTParentRecord
        End Sub
    End Class
End Namespace
