' Defines the message bodies a WCF client sends to the forms service to set a form's validation
' settings, upload one or many validation records, and ask for upload counts across a list of
' forms. Each class is a plain data contract: a caller fills its public fields, directly or
' through the field-by-field constructor. The DataContractSerializer then writes those fields in
' their Order sequence inside the "fenmelix" namespace. None of the classes holds shared state or
' checks its inputs.
Imports Fenmelix.AutomaticWebForms.EnterpriseServer.ErrorManagement
Imports Act.Framework.Job
Imports Fenmelix.ActExpo.ContextBase

Namespace AutoForms

''' <summary>
''' The namespace and member names form the contract with the forms service, so renaming a field or
''' changing "fenmelix" makes the service see the field as absent.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
    System.Runtime.Serialization.DataContractAttribute(Namespace:="fenmelix"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class SetValidationSettingsRequestBody

    ''' <summary>
    ''' EmitDefaultValue:=False drops a Nothing FormID from the XML entirely, so the service cannot
    ''' tell an unset ID from one never sent.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
    Public FormID As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
    Public APIKey As String

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
    Public ValidationSettings As ValidationSettings

    ''' <summary>
    ''' DataContractSerializer creates instances without running constructors, so this constructor
    ''' serves callers who then set the fields one by one.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Copies the arguments as given, with no null checks; a Nothing argument yields a message
    ''' missing that element.
    ''' </summary>
    Public Sub New(ByVal FormID As String, ByVal APIKey As String, ByVal ValidationSettings As ValidationSettings)
        MyBase.New()
        Me.FormID = FormID
        Me.APIKey = APIKey
        Me.ValidationSettings = ValidationSettings
    End Sub

End Class


<System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
    System.Runtime.Serialization.DataContractAttribute(Namespace:="fenmelix"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class UploadRecordsRequestBody

    ''' <summary>
    ''' Only Nothing is suppressed here, so a Nothing list is omitted while an empty list is still
    ''' written as an empty element.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
    Public lstValidationData As System.Collections.Generic.List(Of ValidationData)

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
    Public APIKey As String

    ''' <summary>
    ''' FormID comes third here but first in SetValidationSettingsRequestBody; Order applies per
    ''' class, so each body's element sequence must match the service's contract for its own
    ''' operation.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
    Public FormID As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal lstValidationData As System.Collections.Generic.List(Of ValidationData), ByVal APIKey As String, ByVal FormID As String)
        MyBase.New()
        Me.lstValidationData = lstValidationData
        Me.APIKey = APIKey
        Me.FormID = FormID
    End Sub

End Class


<System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
    System.Runtime.Serialization.DataContractAttribute(Namespace:="fenmelix"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class UploadRecordRequestBody

    ''' <summary>
    ''' Carries a single record, where UploadRecordsRequestBody carries a list.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
    Public vd As ValidationData

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
    Public APIKey As String
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
    Public FormID As String
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal vd As ValidationData, ByVal APIKey As String, ByVal FormID As String)
        MyBase.New()
        Me.vd = vd
        Me.APIKey = APIKey
        Me.FormID = FormID
    End Sub

End Class


<System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
    System.Runtime.Serialization.DataContractAttribute(Namespace:="fenmelix"), _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class GetListFormUploadCountRequestBody

    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
    Public FormList As System.Collections.Generic.List(Of AutoForm)
    ''' <summary>
    ''' Without EmitDefaultValue:=False, Days is always written, so a value of 0 is sent as 0 rather
    ''' than left out.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(Order:=1)> _
    Public Days As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Days is stored unchecked, so a negative count goes out as given.
    ''' </summary>
    Public Sub New(ByVal FormList As System.Collections.Generic.List(Of AutoForm), ByVal Days As Integer)
        MyBase.New()
        Me.FormList = FormList
        Me.Days = Days
    End Sub

End Class
End Namespace
