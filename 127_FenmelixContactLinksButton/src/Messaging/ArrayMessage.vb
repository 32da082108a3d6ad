Imports System.IO
Namespace Messaging
	''' <summary>
	''' Holds one array typed as Object; each subclass sets LArrayType in its parameterless
	''' constructor and shadows Value with typed versions.
	''' </summary>
	Public MustInherit Class ArrayMessage
		Protected LValue As Object
		Protected LArrayType As MessageType

		Public ReadOnly Property ArrayType() As MessageType
			Get
				Return LArrayType
			End Get
		End Property
		Public Property Value() As Object
			Get
				Return LValue
			End Get
			Set(ByVal value As Object)
				LValue = value
			End Set
		End Property
		Public Property Value(ByVal Index As Integer) As Object
			Get
				' Indexing an Object uses late binding, so the stored value must be an array or
				' this fails at run time.
				Return LValue(Index)
			End Get
			Set(ByVal value As Object)
				LValue(Index) = value
			End Set
		End Property
		Public ReadOnly Property Length() As Integer
			Get
				' Needs an array to be stored; Nothing or a non-array value throws here.
				Return DirectCast(LValue, Array).Length
			End Get
		End Property
	End Class

	Public Class StringArrayMessage
		Inherits ArrayMessage

		Public Overloads Property Value() As String()
			Get
				Return DirectCast(LValue, String())
			End Get
			Set(ByVal value As String())
				LValue = value
			End Set
		End Property
		Public Overloads Property Value(ByVal Index As Integer) As String
			Get
				Return CStr(LValue(Index))
			End Get
			Set(ByVal value As String)
				LValue(Index) = value
			End Set
		End Property
        Public Sub New()
            MyBase.LArrayType = MessageType.StringArray
        End Sub
        Public Sub New(ByVal ParamArray Value() As String)
            ' Chaining to New() sets the type tag before the value is stored.
            Me.New()
            LValue = Value
        End Sub
	End Class
	Public Class ByteArrayMessage
		Inherits ArrayMessage

		Public Overloads Property Value() As Byte()
			Get
				Return DirectCast(LValue, Byte())
			End Get
			Set(ByVal value As Byte())
				LValue = value
			End Set
		End Property
		Public Overloads Property Value(ByVal Index As Integer) As Byte
			Get
				Return CByte(LValue(Index))
			End Get
			Set(ByVal value As Byte)
				LValue(Index) = value
			End Set
		End Property
        Public Sub New()
            MyBase.LArrayType = MessageType.ByteArray
        End Sub
        Public Sub New(ByVal ParamArray Value() As Byte)
            Me.New()
            LValue = Value
        End Sub
        Public Sub New(ByVal File As String)
            Me.New()

            Using TempFS As FileStream = IO.File.OpenRead(File)
                ' The bounds run from 0 to Length - 1, so an empty file gives an empty array.
                Dim LTempvalue(0 To TempFS.Length - 1) As Byte
                TempFS.Read(LTempvalue, 0, TempFS.Length)
                TempFS.Close()
                LValue = LTempvalue
            End Using
        End Sub
    End Class
End Namespace
