' Serializable value holder for a gauge zone: two integer bounds and a color, each stored and
' returned by plain properties with no validation. Nothing keeps the start below the end, and
' until set the bounds are zero and the color is empty.
Imports System.Drawing

<Serializable()> _
Public Class ZoneEX

#Region "Private Members"
    Private _StartValue As Integer
    Private _EndValue As Integer

    Private _Color As Color
#End Region

#Region "Public Methods"
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Properties - Public"
    Public Property EndValue() As Integer
        Get
            Return _StartValue
        End Get
        Set(ByVal Value As Integer)
            _StartValue = Value
        End Set
    End Property
    Public Property StartValue() As Integer
        Get
            Return _EndValue
        End Get
        Set(ByVal Value As Integer)
            _EndValue = Value
        End Set
    End Property
    Public Property Color() As Color
        Get
            Return _Color
        End Get
        Set(ByVal Value As Color)
            _Color = Value
        End Set
    End Property

#End Region

End Class
