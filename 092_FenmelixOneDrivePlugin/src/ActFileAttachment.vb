' Wraps one attachment record, built either from a data-view row or from a History object, and
' exposes its history id and file name. With a row, GetValue reads columns by the name of a Field
' member. From a History no row is kept, so GetValue returns Nothing.
Imports System.IO
Public Class ActFileAttachment
#Region "Properties"
    Private _remoteURL As String
    Private _dataRowView As DataRowView


    ''' <summary>
    ''' Member names must match column names exactly, because GetValue looks columns up by the
    ''' member's text.
    ''' </summary>
    Enum Field
        AttachmentDisplayName
        AttachmentFileSizeDisplay
        AttachmentFileType
        AttachmentLastModified
        AttachmentFileName
        AttachmentFileSize
        HISTORYID
    End Enum
    Property HistoryId As String
    Property Filename As String

#End Region

#Region "Constructor"
    Sub New(view As DataRowView)
        _dataRowView = view
        HistoryId = GetValue(Field.HISTORYID)
        Filename = GetValue(Field.AttachmentFileName)
    End Sub

    Sub New(h As Act.Framework.Histories.History)
        HistoryId = h.ID.ToString
        Filename = h.Attachment.FileName
    End Sub
#End Region

    Public Function GetValue(field As Field) As String

        ' Returns Nothing when built from a History. A missing column gives Nothing from Columns,
        ' so reading ColumnName throws; the Catch swallows that and also yields Nothing.
        If _dataRowView IsNot Nothing Then
            Try
                Return _dataRowView.Item(_dataRowView.DataView.Table.Columns(field.ToString).ColumnName).ToString
            Catch ex As Exception
            End Try

        End If

        Return Nothing
    End Function

    Function isOneDriveShortcut() As Boolean

        Dim file As New IO.FileInfo(Filename)

        If file.Exists Then

            If file.Extension.ToLower = ".url" Then

                Using sr As New StreamReader(file.FullName)

                    Dim header As String = sr.ReadLine
                    Dim URL As String = sr.ReadLine
                End Using

            End If

        End If


    End Function

End Class
