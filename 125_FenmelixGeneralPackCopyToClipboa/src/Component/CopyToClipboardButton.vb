' A Button that turns its Syntax template into text filled from the current record and places it
' on the clipboard when clicked. The click handler first makes sure registration is initialized
' and passes its check. It then extracts the bracketed display names, gets each field's formatted
' value through GetValue, and substitutes it. Fixed tokens are replaced next and line breaks are
' normalized before copying. A right-click rebuilds a small context menu whose About entry uses
' the same lazy registration setup.
Imports Fenmelix.AlleVo
Namespace Component
<System.ComponentModel.Designer(GetType(ControlDesigner))>
<Global.Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute()>
<System.ComponentModel.ToolboxItemFilter("Standard")>
<Global.Act.Shared.ComponentModel.CustomControl(True)>
Public Class CopyToClipboardButton
    Inherits System.Windows.Forms.Button

    Sub New()

    End Sub

    Private Sub LaunchButton_Click(sender As Object, e As System.EventArgs) Handles Me.Click

        ' Lazy setup runs InitializeRegistration before InitializationAfterLogon, and Register
        ' repeats this same order.
        If modAddon.ThisAddon.Registration Is Nothing Then
            modAddon.ThisAddon.InitializeRegistration()
            modAddon.ThisAddon.Registration.InitializationAfterLogon()
        End If
        ' When the check returns False, the click ends silently and nothing is copied.
        If Not modAddon.ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days Then Exit Sub

        ' VB treats Nothing = String.Empty as True, so an unset Syntax counts as blank. After LF
        ' is removed and the text trimmed, vbLf & "  " also counts as blank.
        If Syntax = String.Empty OrElse Trim(Syntax.Replace(vbLf, "")) = String.Empty Then
            MessageBox.Show("This button has not been configured. Its command is blank!", modAddon.thisaddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Without a current record the click ends with no message.
        Dim curRecord = ACTFunctions.GetCurrentRecord(Act.UI.ActApplication.Instance)
        If curRecord Is Nothing Then Exit Sub
        Dim FinalContents = Syntax
        'replace the content of the [DisplayName] with the corresponding value
        Dim MatchesFound As List(Of Act.Framework.ComponentModel.DBFieldDescriptor) = ACTExpo.Syntax.SyntaxManager.Extract_DisplayNamesInBetweenBrackets(Act.UI.ActApplication.Instance, Syntax, ACTFunctions.GetTableTypeFromView(Act.UI.ActApplication.Instance))

        ' A Nothing list skips field substitution, but the fixed tokens below are still applied.
        If MatchesFound IsNot Nothing Then
            For Each match In MatchesFound
                Dim correspondingvalue = GetValue(match, curRecord)
                ' A Nothing result from GetValue also compares equal to String.Empty, so missing
                ' values remove the placeholder. For example, "Name: [City]" with no city becomes
                ' "Name: ".
                If correspondingvalue <> String.Empty Then
                    FinalContents = FinalContents.Replace("[" & match.DisplayName & "]", correspondingvalue)
                Else
                    FinalContents = FinalContents.Replace("[" & match.DisplayName & "]", "")
                End If
            Next
        End If
        ' This is a single non-overlapping pass, so it collapses lines emptied by removed fields
        ' only partly. For example, "a" & three LFs & "b" becomes "a" & two LFs & "b".
        FinalContents = FinalContents.Replace(vbLf & vbLf, vbLf)
        If FinalContents.StartsWith(vbLf) Then FinalContents = FinalContents.Substring(1)
        ' Fixed tokens are replaced after field values, so a field value containing "[NowDate]"
        ' text is also replaced.
        FinalContents = FinalContents.Replace("[InternalID]", curRecord.ID.ToString)
        FinalContents = FinalContents.Replace("[NowTimeStamp]", Now.ToString)
        FinalContents = FinalContents.Replace("[NowDate]", Now.ToShortDateString)
        ' The conversion to CRLF runs last, so the LF-based steps above see single LF characters.
        FinalContents = FinalContents.Replace(vbLf, vbCrLf)

        ' The empty case is caught here because Clipboard.SetText rejects an empty string.
        If FinalContents = String.Empty Then
            MessageBox.Show("There is nothing to copy to the clipboard!", ThisAddon.SubProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Clipboard.SetText(FinalContents)
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing for a missing descriptor, a missing value, or a DateTime whose year is 1.
    ''' That last case lets the caller strip the placeholder instead of printing a default date.
    ''' </summary>
    Private Function GetValue(f As Act.Framework.ComponentModel.DBFieldDescriptor, curRecord As Object) As String
        Dim FinalContents As String = Nothing
        'this returns the value for better formatting if applicable.
        If f Is Nothing Then Return Nothing
        Dim valueObj = f.GetValue(curRecord)
        If valueObj Is Nothing Then Return Nothing
        Select Case f.ACTFieldType

            Case Act.Framework.Database.FieldDataType.DateTime
                ' A DateTime field holding a year-1 value leaves FinalContents as Nothing.
                If CDate(valueObj).Year > 1 Then
                    FinalContents = CDate(valueObj).ToShortDateString
                End If
            Case Act.Framework.Database.FieldDataType.Time
                FinalContents = CDate(valueObj).ToShortTimeString
            Case Else
                FinalContents = valueObj.ToString
        End Select
        Return FinalContents
    End Function

    Public ReadOnly Property version As String
        Get
            Return modAddon.ThisAddon.Version
        End Get
    End Property

    Public Shared ReadOnly Property LayoutToolboxFriendlyName As String
        Get
            Return "CopyToClipboard Button"
        End Get
    End Property

    ''' <summary>
    ''' This is an auto-property and is Nothing until the designer verb or serialized layout sets
    ''' it.
    ''' </summary>
    <System.ComponentModel.Category("Behavior")> _
        <System.ComponentModel.Description("Syntax of the copy command.")> _
    Public Property Syntax As String

    ''' <summary>
    ''' This method and the two below return False unconditionally.
    ''' </summary>
    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        Return False
    End Function


    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        Return False
    End Function


    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The previous menu is disposed and a new one is built on every right-click, so the handlers
    ''' added below are never stacked onto the same items.
    ''' </summary>
    Private Sub ShowMenu(sender As Object, e As MouseEventArgs)

        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New System.Windows.Forms.ContextMenu()
        mnuSep = New System.Windows.Forms.MenuItem()
        mnuAbout = New System.Windows.Forms.MenuItem()
        mnuOnlineHelp = New System.Windows.Forms.MenuItem()

        ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuOnlineHelp, mnuSep, mnuAbout})
        mnuOnlineHelp.Index = 0
        mnuOnlineHelp.Text = "Online help"
        mnuSep.Index = 1
        mnuSep.Text = "-"
        mnuAbout.Index = 2
        mnuAbout.Text = "About..."

        AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
        AddHandler mnuAbout.Click, AddressOf Register

        ' e.X and e.Y are client coordinates, which matches Show's position relative to this
        ' control.
        ContextMenu1.Show(Me, New Point(e.X, e.Y))

    End Sub

    Private Sub OnlineHelp(sender As Object, e As EventArgs)
        modAddon.ThisAddon.OpenOnlineManual()
    End Sub
    Private Sub Register(sender As Object, e As EventArgs)

        If modAddon.ThisAddon.Registration Is Nothing Then
            modAddon.ThisAddon.InitializeRegistration()
            modAddon.ThisAddon.Registration.InitializationAfterLogon()
        End If
        modAddon.ThisAddon.Registration.ShowAboutWindow()

    End Sub

    Private Sub LaunchButton_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' Only the right button opens the menu, and other buttons fall through to normal Button
        ' behaviour.
        If e.Button = MouseButtons.Right Then ShowMenu(sender, e)
    End Sub
End Class
End Namespace
