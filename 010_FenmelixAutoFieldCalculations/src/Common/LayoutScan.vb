' Walks the control tree of the application's current view and hands every control to a
' caller-supplied callback, but only when a contact, company or group detail view is showing. It
' also defines an exception type for registration errors.
Imports ACT.UI
Imports System.Windows.Forms
Imports Fenmelix.AutoFieldCalculations.ViewControls

Namespace Common
Friend Class LayoutScan

  Public Shared Sub Scan(ByVal VerifySub As ACTExpo.VerifyControlSub)
    Dim TabView As Control = Plugin.ACTAPPL.CurrentView
    If CurrentView.GetCurrentView() = CurrentView.ViewType.ContactDetail OrElse CurrentView.GetCurrentView() = CurrentView.ViewType.CompanyDetail _
    OrElse CurrentView.GetCurrentView() = CurrentView.ViewType.GroupDetail Then
      ScanContainer(TabView, VerifySub)
    End If
  End Sub

  Private Shared Sub ScanContainer(ByVal Ctrl As Control, ByVal VerifySub As ACTExpo.VerifyControlSub)
    ' Parent first, then children recursively, so nested containers of any depth are visited.
    VerifySub.Invoke(Ctrl)

    Dim Control As Control
    For Each Control In Ctrl.Controls
      ScanContainer(Control, VerifySub)
    Next
  End Sub
End Class

Class RegistrationException
  Inherits ApplicationException
  Sub New(ByVal message As String)
    MyBase.New(message)
  End Sub
End Class
End Namespace
