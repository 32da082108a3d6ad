' Shows the errors from exporting contacts to a mailing list, up to 100 at a time. The constructor
' stores the errors, the target list and the source contacts, and Load renders the first page.
' Next and Previous re-render by moving the start index by 100. Each error becomes a readable
' message. For Error250, the message also lists each required mapped field's value for the
' matching contact. A page's messages feed both the text box and Save As, so saving writes only
' the page shown.
#Region "Imports"
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Fenmelix.MailChimpConnectII
Imports Fenmelix.MailChimpConnectII.Errors
Imports Fenmelix.MailChimpConnectII.Lists
#End Region

Public Class frmErrors

#Region "Private Declarations"
    ''' <summary>
    ''' If this is Nothing, Load renders nothing and the paging buttons keep their designer state.
    ''' </summary>
    Private errors As List(Of ListError)
    Private currentList As MailingList
    Private sourceContactList As ContactList


    ''' <summary>
    ''' Holds the messages of the page currently shown; each LoadErrors call rebuilds it.
    ''' </summary>
    Private messageList As New List(Of String)

    ''' <summary>
    ''' Index of the first error on the current page; the paging buttons move it by 100.
    ''' </summary>
    Private currentStartIndex As Integer = 0

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="errors">The list of errors</param>
    ''' <param name="currentList">The <seealso cref="MailingList"/> for which the errors were thrown</param>
    Public Sub New(ByVal errors As List(Of ListError), currentList As MailingList, contactList As ContactList)
        InitializeComponent()
        Me.errors = errors
        Me.currentList = currentList
        Me.sourceContactList = contactList
    End Sub
#End Region

#Region "Private Methods"
    Private Sub frmErrors_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If Not Me.errors Is Nothing Then
            LoadErrors(0)
            Me.ActiveControl = Button1
        End If
    End Sub

    Private Sub LoadErrors(startIndex As Integer)
        ' Previous is disabled only on the first page.
        Me.btnPrevious.Enabled = (startIndex <> 0)
        messageList.Clear()

        ' A page spans startIndex to startIndex+99 inclusive. With 250 errors and a start of 200,
        ' endIndex 299 is clamped to 249 and Next is disabled. With no errors, endIndex becomes -1
        ' and the loop does not run.
        Dim endIndex = startIndex + 99
        If endIndex >= Me.errors.Count - 1 Then
            endIndex = Me.errors.Count - 1
            Me.btnNext.Enabled = False
        Else
            Me.btnNext.Enabled = True
        End If

        For i = startIndex To endIndex
            Dim errorMessage As ListError = errors.Item(i)
            Dim currentListContact As Contact = Nothing

            If errorMessage.ErrorCode = GenericErrors.Error250 Then
                Dim humanReadableMessage As String = Nothing
                humanReadableMessage = String.Format("Unable to export {0} to list '{1}': missing a value in a field required by your MailChimp list.", errorMessage.Email.Email, currentList.Name)

                ' When exactly one contact has this email it is used. Otherwise the first one also
                ' present in the source contacts is used. If none matches, the field details are
                ' left out.
                Dim clToAddTo = currentList.GetContactList(New List(Of String)({errorMessage.Email.Email}))
                If clToAddTo.Count = 1 Then
                    currentListContact = clToAddTo(0)
                Else
                    For Each cc As Contact In clToAddTo
                        If sourceContactList.Contains(cc) Then
                            currentListContact = cc
                            Exit For
                        End If
                    Next
                End If

                If Not currentListContact Is Nothing Then
                    ' Only required mapped fields are appended, each on its own indented line,
                    ' showing MISSING when the value is Nothing.
                    For Each kvp As KeyValuePair(Of MailingField, DBFieldDescriptor) In currentList.FieldMap
                        If kvp.Key.IsRequired Then
                            Dim pd As DBFieldDescriptor = kvp.Value
                            Dim valueInList = pd.GetValue(currentListContact)
                            If Not valueInList Is Nothing Then
                                humanReadableMessage &= vbCrLf & String.Format("     Field '{0}': {1}", pd.DisplayName, valueInList.ToString)
                            Else
                                humanReadableMessage &= vbCrLf & String.Format("     Field '{0}': MISSING", pd.DisplayName)
                            End If
                        End If
                    Next
                End If

                messageList.Add(humanReadableMessage)
            Else
                ' The friendly text is preferred when non-empty; otherwise the raw error message
                ' is used with a period added.
                If ErrorCodes.GetFriendlyMessage(errorMessage.ErrorCode) <> String.Empty Then
                    messageList.Add(String.Format("Unable to export {0} to list '{1}': {2}", errorMessage.Email.Email, currentList.Name, ErrorCodes.GetFriendlyMessage(errorMessage.ErrorCode)))
                Else
                    messageList.Add(String.Format("Unable to export {0} to list '{1}': {2}.", errorMessage.Email.Email, currentList.Name, errorMessage.ErrorMessage))
                End If

            End If

        Next

        ' The text box is cleared and rebuilt from the page's messages.
        TextBox1.Text = String.Empty
        For Each str As String In messageList
            TextBox1.Text &= str & vbCrLf
        Next

        currentStartIndex = startIndex
    End Sub

#End Region

#Region "Events"
    Private Sub btnSaveAs_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAs.Click
        SaveFileDialog1.Filter = "txt|*.txt"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Any existing file is overwritten, using the system default encoding. Multi-line
            ' messages keep their embedded line breaks.
            Dim sw As New IO.StreamWriter(SaveFileDialog1.FileName, False, System.Text.Encoding.Default)

            For Each msg In messageList
                sw.WriteLine(msg)
            Next
            sw.Flush()
            sw.Close()
        End If
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnNext_Click(sender As System.Object, e As System.EventArgs) Handles btnNext.Click
        ' Next is enabled only when errors remain past this page, so the new start stays in range.
        LoadErrors(currentStartIndex + 100)
    End Sub

    Private Sub btnPrevious_Click(sender As System.Object, e As System.EventArgs) Handles btnPrevious.Click
        LoadErrors(currentStartIndex - 100)
    End Sub

#End Region
End Class
