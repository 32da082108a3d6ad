<Serializable()>
Public Class ExpoPDFSettings
    ''' <summary>
    ''' Attachment stores these as plain Integers, so renumbering changes the meaning of stored
    ''' settings.
    ''' </summary>
    Public Enum AttachmentEnum
        HistoryAsFile = 0
        HistoryAsShortcut = 1
        DocumentsAsFile = 2
        DocumentsAsShortcut = 3
    End Enum

    ''' <summary>
    ''' The default "[FormName]" has no dot, so it adds no merge field. IllegalCharacter and
    ''' DefaultAutoNumber stay Nothing.
    ''' </summary>
    Public Sub New()
        Me.MergeFieldList = New MergeFieldList
        Me.NamingConvention = "[FormName]"
        Me.Attachment = AttachmentEnum.HistoryAsFile
    End Sub

    ''' <summary>
    ''' List containing all the MergeFields
    ''' </summary>
    Public Property MergeFieldList() As MergeFieldList

    ''' <summary>
    ''' Contains the naming convention
    ''' </summary>
    Public Property NamingConvention() As String

    ''' <summary>
    ''' Contains the illegal character
    ''' </summary>
    Public Property IllegalCharacter() As String

    ''' <summary>
    ''' Contains which attachment to attach
    ''' </summary>
    Public Property Attachment() As Integer

    ''' <summary>
    ''' Contains what AutoNumber to take for a new MergeField
    ''' </summary>
    Public Property DefaultAutoNumber() As String
End Class
