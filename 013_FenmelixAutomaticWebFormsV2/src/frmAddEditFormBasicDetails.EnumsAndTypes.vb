' Holds the consent-text editing handler for the form, its enums, and two small data holders. The
' handler sends the third consent text through a modal HTML editor and writes back the result. The
' data classes pair a field with its label, mandatory, hidden and default-value settings, and hold
' a credential choice with a list.
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

#Region "Start Page"
    Private Sub btnHTMLConsent3_Click(sender As Object, e As EventArgs) Handles btnHTMLConsent3.Click
        Dim frm As New frmHTMLEditor(Me.txtConsent3.Text, "Edit 3rd Consent/Condition Text")
        ' Only an OK result copies ReturnedText back, so cancelling leaves the existing consent
        ' text untouched.
        If frm.ShowDialog() = DialogResult.OK Then
            Me.txtConsent3.Text = frm.ReturnedText
        End If
    End Sub
#End Region

#Region "Enums"
    ''' <summary>
    ''' Members take the values 0 through 5 in declaration order.
    ''' </summary>
    Enum TabPageIndex
        P1_Start
        P2_SubEntity
        P3_Fields
        P4_FieldOptions
        P5_TextOptions
        P6_ConfirmationPage
    End Enum

    Enum EditType
        Unknown
        DropdownSettings
        DateSettings
        EmailSettings
        CheckboxSettings
        TimeSettings
        PhoneSettings
        AttachmentSettings
        MemoSettings
        SignatureSettings
    End Enum
#End Region

End Class

Public Class FieldShortDetails
    Public Property Field As MultiTableField
    Public ReadOnly Property FieldDisplayName As String
        Get
            ' Reads through Field, so this throws a NullReferenceException when Field is Nothing.
            Return Field.DisplayName
        End Get
    End Property
    Public Property Label As String
    Public Property Mandatory As Boolean
    Public Property Hidden As Boolean
    Public Property DefaultValue As String
End Class

Public Class TemporaryCredentials
    Public Property UseCredentialFrom As String
    ''' <summary>
    ''' Each instance starts with its own empty list, so callers can add credentials without
    ''' assigning one first.
    ''' </summary>
    Public Property CredentialList As New List(Of Credential)
End Class
