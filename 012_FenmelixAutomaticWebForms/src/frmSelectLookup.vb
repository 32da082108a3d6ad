' Dialog asking how a lookup should combine with the current one and whether results show in a
' list. OK records the radio choice in iReturnedLookup, which ReturnedLookup exposes read-only,
' and the checkbox in bDisplayInList. It also saves the checkbox as a database-level setting,
' which Load reads back so the box reopens as last left.
Imports Fenmelix.ACTExpo
Imports Windows = System.Windows

Public Class frmSelectLookup
   Inherits System.Windows.Forms.Form

    Enum LookupType
        Replace
        Add
        Narrow
        ' The names the MailChimp plug-in (034) gives them: the lookup alone, within the current one, or added to it.
        Current = Replace
        Intersection = Narrow
        Exclusion = Add
    End Enum

    Public iReturnedLookup As LookupType

    Public ReadOnly Property ReturnedLookup As LookupType
        Get
            Return iReturnedLookup
        End Get
    End Property
   Public bDisplayInList As Boolean

#Region " Windows Form Designer generated code "

   Public Sub New()
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      'Add any initialization after the InitializeComponent() call
   End Sub
#End Region

   Private Sub frmSelectLookup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      chkDisplayInList.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISPLAY_IN_LIST, ApplicationSettings.Location.Database)
   End Sub

   Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
      If rbReplace.Checked Then
         iReturnedLookup = LookupType.Replace
      ElseIf rbAdd.Checked Then
         iReturnedLookup = LookupType.Add
      Else
         ' Reached whenever neither rbReplace nor rbAdd is checked.
         iReturnedLookup = LookupType.Narrow
      End If

      bDisplayInList = chkDisplayInList.Checked
      ' Saved at the database location, the same place Load reads from.
      ThisAddon.ApplicationSettings.SetSetting(AppSettings.DISPLAY_IN_LIST, chkDisplayInList.Checked, ApplicationSettings.Location.Database)

      Me.DialogResult = System.Windows.Forms.DialogResult.OK
   End Sub

   Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
      Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
   End Sub
End Class
