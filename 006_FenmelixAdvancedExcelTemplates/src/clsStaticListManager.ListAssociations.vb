' clsList ties a target field to a reference field and a set of clsAssoc pairs, each mapping a
' reference-field value to a list name. GetListNames splits a semicolon-separated reference value
' and collects the list names whose association value matches any part, ignoring case. Both
' classes are Serializable with settable properties, and Name resolves the target field's display
' name through the ACT framework on each call.
Option Explicit On

#Region "Imports"

Imports System.ComponentModel

#End Region

<Serializable()> Friend Class clsList

#Region "Private Members"

    Private _RefField As String
    Private _TargetField As String
    Private _DefaultList As String
    Private _Associations() As clsAssoc
    Private _IsActivated As Boolean

#End Region

    Public Property ReferenceField() As String
        Get
            Return _RefField
        End Get
        Set(ByVal Value As String)
            _RefField = Value
        End Set
    End Property

    Public ReadOnly Property Name() As String
        Get
            ' If the framework returns no descriptor for _TargetField, the next line throws
            ' NullReferenceException.
            Dim dp As Act.Framework.ComponentModel.DBFieldDescriptor = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(_TargetField, True)
            Return dp.DisplayName
        End Get
    End Property

    Public Property TargetField() As String
        Get
            Return _TargetField
        End Get
        Set(ByVal Value As String)
            _TargetField = Value
        End Set
    End Property

    Public Property DefaultList() As String
        Get
            Return _DefaultList
        End Get
        Set(ByVal Value As String)
            _DefaultList = Value
        End Set
    End Property

    Public Property Associations() As clsAssoc()
        Get
            Return _Associations
        End Get
        Set(ByVal Value() As clsAssoc)
            _Associations = Value
        End Set
    End Property

    Public Property IsActivated() As Boolean
        Get
            Return _IsActivated
        End Get
        Set(ByVal Value As Boolean)
            _IsActivated = Value
        End Set
    End Property

    ''' <summary>
    ''' Results are ordered by part, then by association, and are not de-duplicated. For example,
    ''' "Red;Blue" with associations red→ListA, blue→ListB and Red→ListC gives [ListA, ListC,
    ''' ListB]. Nothing is returned for a Nothing input or when nothing matches.
    ''' </summary>
    Public Function GetListNames(ByVal ReferenceFieldValue As String) As String()
        Dim rslt() As String = Nothing
        If Not ReferenceFieldValue Is Nothing Then
            ' Parts are not trimmed, so "Red; Blue" yields " Blue", which does not match "blue".
            Dim data() As String = ReferenceFieldValue.Split(";"c)

            If Not _Associations Is Nothing Then
                For i As Integer = 0 To data.GetUpperBound(0)
                    For x As Integer = 0 To _Associations.GetUpperBound(0)
                        Dim assoc As clsAssoc = _Associations(x)
                        ' A Nothing association Value throws here when ToLower is called.
                        If assoc.Value.ToLower = data(i).ToLower Then
                            If rslt Is Nothing Then
                                ReDim rslt(0)
                                rslt(0) = assoc.ListName
                            Else
                                ReDim Preserve rslt(rslt.GetUpperBound(0) + 1)
                                rslt(rslt.GetUpperBound(0)) = assoc.ListName
                            End If
                        End If
                    Next
                Next
            End If
        End If

        Return rslt
    End Function

End Class

#Region "Class clsAssoc"

<Serializable()> Friend Class clsAssoc

    Private _Value, _ListName As String

    ''' <summary>
    ''' Leaves both fields Nothing until the properties are set.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal Value As String, ByVal ListName As String)
        _Value = Value
        _ListName = ListName
    End Sub

    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal Value As String)
            _Value = Value
        End Set
    End Property

    Public Property ListName() As String
        Get
            Return _ListName
        End Get
        Set(ByVal Value As String)
            _ListName = Value
        End Set
    End Property

End Class

#End Region
