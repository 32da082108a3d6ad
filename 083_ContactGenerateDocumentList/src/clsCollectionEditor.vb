Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System

<Serializable()> _
Public Class Template
    Sub New()
    End Sub
    Sub New(ByVal File As String)
        _File = File
    End Sub
    Private _File As String
    <Description("Template to use to generate the document."), Editor(GetType(clsFileNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property File() As String
        Get
            ' When no file is stored, the getter returns Nothing.
            If Not _File Is Nothing Then
                ' This tests whether cTemplatesPath occurs inside the stored value. With path
                ' "C:\T" and file "C:\T\a.tpl", "a.tpl" is returned; a file elsewhere keeps its
                ' full path. A Nothing path gives 1, so the file name is returned.
                If InStr(_File, cTemplatesPath) > 0 Then
                    Dim f As New FileInfoExt(_File)
                    Return f.Name
                Else
                    Return _File
                End If
            Else

            End If
        End Get
        Set(ByVal Value As String)
            _File = Value
        End Set
    End Property

    ''' <summary>The template as the plug-in reads it from a list's items (020): the File.</summary>
    <Browsable(False)> _
    Public ReadOnly Property Template() As String
        Get
            Return File
        End Get
    End Property

End Class

Public Class clsCollectionEditor
    Inherits CollectionEditor

    Private Types() As System.Type = New System.Type() {GetType(Template)}

    Public Sub New(ByVal type As System.Type)
        MyBase.New(type)
    End Sub

    Protected Overrides Function CreateNewItemTypes() As System.Type()
        Return Types
    End Function

End Class

<Serializable()> _
Public Class Templates
    Inherits System.Collections.CollectionBase
    ''' <summary>
    ''' Add accepts any object, but Item casts to Template and throws for any other type.
    ''' </summary>
    Public Function Add(ByVal Item As Object) As Object
        List.Add(Item)
        Return Item
    End Function

    Public Sub AddRange(ByVal Items() As Object)
        Dim Item As Object
        For Each Item In Items
            List.Add(Item)
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Template
        Get
            Return CType(List.Item(Index), Template)
        End Get
    End Property
End Class
