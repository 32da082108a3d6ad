''' <summary>
''' Holds a group's name together with the ID and name of the grouping it sits under, all as plain
''' strings. The dictionary the group was built from is kept in dic, so entries not copied into
''' properties stay reachable. Every member is a get/set property with no validation, and the
''' parameterless constructor leaves every value Nothing.
''' </summary>
Public Class MailingGroup
    Public Sub New()

    End Sub

    Public Sub New(ByVal GroupingID As String, ByVal GroupingName As String, ByVal Name As String, ByVal dic As Dictionary(Of String, Object))
        Me.GroupingID = GroupingID
        Me.GroupingName = GroupingName
        Me.Name = Name
        Me.dic = dic
    End Sub



    Private _GroupingID As String
    Public Property GroupingID As String
        Get
            Return _GroupingID
        End Get
        Set(ByVal value As String)
            _GroupingID = value
        End Set
    End Property

    Private _GroupingName As String
    Public Property GroupingName As String
        Get
            Return _GroupingName
        End Get
        Set(ByVal value As String)
            _GroupingName = value
        End Set
    End Property

    Private _Name As String
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _dic As Dictionary(Of String, Object)
    Public Property dic As Dictionary(Of String, Object)
        Get
            Return _dic
        End Get
        Set(ByVal value As Dictionary(Of String, Object))
            _dic = value
        End Set
    End Property
End Class
