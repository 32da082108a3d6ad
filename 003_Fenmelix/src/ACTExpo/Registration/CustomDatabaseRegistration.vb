' Gates access to a Fenmelix custom database on top of AddonRegistration. A registered user passes
' straight through. Otherwise a trial dialog can grant access, or a message names the licensed
' ACT! versions and the support contact. It also opens the database's About window.
Imports System.Windows.Forms

Namespace ACTExpo.Registration
    Partial Public Class CustomDatabaseRegistration
        Inherits AddonRegistration

        ''' <summary>
        ''' A typed reference kept alongside the base class copy so that SupportEmailOrURL can be
        ''' read for the licence messages.
        ''' </summary>
        Private _CustomDatase As FenmelixCustomDatabase

        Public Property LicenseManager As CustomDatabaseLicenseManager

        ''' <summary>
        ''' Key and IV are handed to the base class unchanged, and this class does not use them
        ''' itself.
        ''' </summary>
        Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal CustomDatabase As FenmelixCustomDatabase, ByVal Key() As Byte, ByVal IV() As Byte)
            MyBase.New(ACTAPPL, CustomDatabase, Key, IV)
            _CustomDatase = CustomDatabase
        End Sub

        ''' <summary>
        ''' Access is granted only when the user is registered and Addon(ACTAPPL) is true, or when
        ''' the trial dialog returns Yes or OK. Cancelling or closing the dialog denies access. When
        ''' Addon(ACTAPPL) is false, the licence message is shown and the method returns False.
        ''' </summary>
        Public Function HasUserClearedAccess() As Boolean
            If IsCurrentUserRegistered AndAlso Addon(ACTAPPL) Then
                Return True
            Else
                If Addon(ACTAPPL) Then
                    Dim f As New Fenmelix.ACTExpo.Forms.FormTrial(ACTAPPL, Addon, Log)
                    Select Case f.ShowDialog()
                        Case DialogResult.Yes
                            Return True
                        Case DialogResult.OK
                            Return True
                        Case Else
                            Return False
                    End Select
                End If
                ' The four named range members get fixed wording that is not derived from the
                ' member name. Any other member falls to the last branch, where its name is shown
                ' with "ACT" turned into "ACT! ".
                If Addon.VersionofAct = FenmelixAddon.ActVersion.ACT2011or12or13or14or15 Then
                    MessageBox.Show("This database is licensed for ACT! 2011 to v17." & vbCrLf & "Please contact " & _CustomDatase.SupportEmailOrURL & vbCrLf & "to get a license for " & ACTFunctions.GetCurrentVersionOfACT(ACTAPPL).ToString().Replace("ACT", "ACT! ") & ".", Addon.Name)
                ElseIf Addon.VersionofAct = FenmelixAddon.ActVersion.ACT2011or12or13or14 Then
                    MessageBox.Show("This database is licensed for ACT! 2011 to v16." & vbCrLf & "Please contact " & _CustomDatase.SupportEmailOrURL & vbCrLf & "to get a license for " & ACTFunctions.GetCurrentVersionOfACT(ACTAPPL).ToString().Replace("ACT", "ACT! ") & ".", Addon.Name)
                ElseIf Addon.VersionofAct = FenmelixAddon.ActVersion.ACT2011or12or13 Then
                    MessageBox.Show("This database is licensed for ACT! 2011, 2012 or 2013." & vbCrLf & "Please contact " & _CustomDatase.SupportEmailOrURL & vbCrLf & "to get a license for " & ACTFunctions.GetCurrentVersionOfACT(ACTAPPL).ToString().Replace("ACT", "ACT! ") & ".", Addon.Name)
                ElseIf Addon.VersionofAct = FenmelixAddon.ActVersion.ACT2011or12 Then
                    MessageBox.Show("This database is licensed for ACT! 2011 or 2012." & vbCrLf & "Please contact " & _CustomDatase.SupportEmailOrURL & vbCrLf & "to get a license for " & ACTFunctions.GetCurrentVersionOfACT(ACTAPPL).ToString().Replace("ACT", "ACT! ") & ".", Addon.Name)
                Else
                    MessageBox.Show("This database is licensed for " & Addon.VersionofAct.ToString().Replace("ACT", "ACT! ") & "." & vbCrLf & "Please contact " & _CustomDatase.SupportEmailOrURL & vbCrLf & "to get a license for " & ACTFunctions.GetCurrentVersionOfACT(ACTAPPL).ToString().Replace("ACT", "ACT! ") & ".", Addon.Name)
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Modal, so the caller is blocked until the About window closes.
        ''' </summary>
        Public Sub ShowCustomDatabaseAboutWindow()
            Dim c As New Fenmelix.ACTExpo.Forms.FormAboutCustomDatabase(Addon, ACTAPPL)
            c.ShowDialog()
        End Sub

    End Class
End Namespace
