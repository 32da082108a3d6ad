' Partial construction code for the style-editing form: field initializers compute two backup file
' paths in the local style folder, the constructor builds the designer controls and then stores
' the AutoFormV2 being edited, and Dispose releases the designer components.
Imports System.IO
Imports System.Runtime.InteropServices.WindowsRuntime
Imports DevComponents.DotNetBar
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports Fenmelix.AutomaticWebForms.StyleV2
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Fenmelix.AutomaticWebFormsV2.StyleV2
Partial Public Class frmEditStyle
  Inherits System.Windows.Forms.Form

  'Krævet af Windows Formular-designeren


  Private bLoading As Boolean = True
  ''' <summary>
  ''' Both paths are resolved once per form instance, when its fields initialize, so the style
  ''' folder setting must be readable then.
  ''' </summary>
  Private BackupFilePath1 As String = IO.Path.Combine(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STYLE_FOLDER, ApplicationSettings.Location.Local), "001.bak")
  Private BackupFilePath2 As String = IO.Path.Combine(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STYLE_FOLDER, ApplicationSettings.Location.Local), "002.bak")

  'Formularelementet overskriver Dispose for at rydde efter sig.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      ' Components are released only on an explicit Dispose, never from the finalizer.
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      ' Finally guarantees base disposal even if disposing the components throws.
      MyBase.Dispose(disposing)
    End Try
  End Sub


  ''' <summary>
  ''' _currentForm stays Nothing while InitializeComponent runs, so designer-time code cannot use
  ''' it.
  ''' </summary>
  Public Sub New(Form As AutoFormV2)
    ' Dette kald er nødvendigt for forms-designeren.
    InitializeComponent()
    ' Tilføj eventuel initialisering under InitializeComponent().
    _currentForm = Form
  End Sub

End Class
