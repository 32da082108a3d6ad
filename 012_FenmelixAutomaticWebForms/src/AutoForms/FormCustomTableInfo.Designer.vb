Imports System.Runtime.Serialization

Namespace AutoForms


	<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
	 Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
	 Global.System.Runtime.Serialization.DataContractAttribute(Name:="FormCustomTableInfo", [Namespace]:="fenmelix"), _
	 Global.System.SerializableAttribute()> _
	Public Class FormCustomTableInfo
		Implements Global.System.Runtime.Serialization.IExtensibleDataObject, Global.System.ComponentModel.INotifyPropertyChanged

		<Global.System.NonSerializedAttribute()> _
		Private extensionDataField As Global.System.Runtime.Serialization.ExtensionDataObject

		<Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
		Private MainTableField As String

		<Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
		Private CustomTableNameField As String

		<Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
		Private MainTableReferenceFieldSchemaField As Fenmelix.AutomaticWebForms.AutoForms.FieldDetailsAndSchema

		<Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
		Private LinkedFormIDField As String

		<Global.System.Runtime.Serialization.OptionalFieldAttribute()> _
		Private LinkTextField As String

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
		Public Property MainTable() As String
			Get
				Return Me.MainTableField
			End Get
			Set
				If (Object.ReferenceEquals(Me.MainTableField, value) <> True) Then
					Me.MainTableField = value
					Me.RaisePropertyChanged("MainTable")
				End If
			End Set
		End Property

		<Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)> _
		Public Property CustomTableName() As String
			Get
				Return Me.CustomTableNameField
			End Get
			Set
				If (Object.ReferenceEquals(Me.CustomTableNameField, value) <> True) Then
					Me.CustomTableNameField = value
					Me.RaisePropertyChanged("CustomTableName")
				End If
			End Set
		End Property

		<Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)> _
		Public Property MainTableReferenceFieldSchema() As Fenmelix.AutomaticWebForms.AutoForms.FieldDetailsAndSchema
			Get
				Return Me.MainTableReferenceFieldSchemaField
			End Get
			Set
				If (Object.ReferenceEquals(Me.MainTableReferenceFieldSchemaField, value) <> True) Then
					Me.MainTableReferenceFieldSchemaField = value
					Me.RaisePropertyChanged("MainTableReferenceFieldSchema")
				End If
			End Set
		End Property

		<Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)> _
		Public Property LinkedFormID() As String
			Get
				Return Me.LinkedFormIDField
			End Get
			Set
				If (Object.ReferenceEquals(Me.LinkedFormIDField, value) <> True) Then
					Me.LinkedFormIDField = value
					Me.RaisePropertyChanged("LinkedFormID")
				End If
			End Set
		End Property

		<Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)> _
		Public Property LinkText() As String
			Get
				Return Me.LinkTextField
			End Get
			Set
				If (Object.ReferenceEquals(Me.LinkTextField, value) <> True) Then
					Me.LinkTextField = value
					Me.RaisePropertyChanged("LinkText")
				End If
			End Set
		End Property

		Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

		Protected Sub RaisePropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
End Namespace
