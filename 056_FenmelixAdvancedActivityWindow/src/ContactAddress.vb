''' <summary>
''' Holds an ID, address and contact name, all set once by the constructor and exposed read-only;
''' AddressWithContactName joins the name and address as "(name) address", so name "Ann" and address
''' "X" give "(Ann) X".
''' </summary>
Class ContactAddress
	Private _ID As Guid
	Private _Address As String
	Private _ContactName As String

	Sub New(ID As Guid, Address As String, ContactName As String)
		_ID = ID
		_Address = Address
		_ContactName = ContactName
	End Sub

	Public ReadOnly Property ID As Guid
		Get
			Return _ID
		End Get
	End Property

	Public ReadOnly Property Address As String
		Get
			Return _Address
		End Get
	End Property

	Public ReadOnly Property ContactName As String
		Get
			Return _ContactName
		End Get
	End Property

	Public ReadOnly Property AddressWithContactName As String
		Get
			Return "(" & ContactName & ") " & _Address
		End Get
	End Property

End Class
