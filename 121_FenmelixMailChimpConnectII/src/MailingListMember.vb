Imports Act.Framework.ComponentModel
Imports Act.Framework.Lookups
Imports Act.Framework.Contacts
Imports System.Text.RegularExpressions

''' <remarks>this is necessary only to simplify evaluation of last_changed field values and email field values in order
''' to be able to then use behaviours such as:
''' Dim members = From m In list
''' Where m.LastChanged >= lastDate Or m.Email Is Nothing
''' Order By m.Email, m.LastChanged Descending
''' That Group By m.Email Into Group
''' </remarks>
Public Class MailingListMember
    Inherits Dictionary(Of String, String)

    Public Property ListID As String
    
    Public Sub New(listID As String)
        Me.ListID = listID
    End Sub

    Public ReadOnly Property LastChanged As Date
        Get
            Try
               ' If the key is missing or does not convert, the error is swallowed and the default
               ' Date is returned.
               Return CType(MyBase.Item("LAST_CHANGED"), Date)
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property Email As String
        Get
            Dim val As String = Nothing

            Try
                ' Reads the first enumerated value rather than a keyed entry. With no entries it
                ' returns Nothing.
                val = Me.Values(0)
            Catch newEx As Exception
            End Try

            Return val
        End Get
    End Property


End Class
