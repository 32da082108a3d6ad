Imports System.Drawing.Design
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports DevComponents.Editors
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports Fenmelix.ACTExpo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEditStyle
  Inherits System.Windows.Forms.Form

  'Required by the Windows Form Designer

  Private bLoading As Boolean = True

  ''' <summary>
  ''' Both paths come from the user's style folder setting, read once when the dialog is
  ''' constructed; later changes to that setting do not move them.
  ''' </summary>
  Private BackupFilePath1 As String = IO.Path.Combine(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STYLE_FOLDER, ApplicationSettings.Location.UserApp), "001.bak")
  Private BackupFilePath2 As String = IO.Path.Combine(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STYLE_FOLDER, ApplicationSettings.Location.UserApp), "002.bak")

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      ' In Finally so the base form is disposed even if disposing the components throws.
      MyBase.Dispose(disposing)
    End Try
  End Sub

  Public Sub New(ByVal Form As AutoForm)

    ' Cet appel est requis par le concepteur.
    InitializeComponent()

    ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
    _curForm = Form

  End Sub

End Class
