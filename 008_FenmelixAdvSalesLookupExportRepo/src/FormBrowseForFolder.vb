' Lets the user choose an existing folder, either typed into the text box or picked with the
' folder browser. The five-argument constructor only stores the captions, icon and starting path.
' The Load handler applies them when the form is shown. Callers read ReturnedLocation after the
' dialog closes.
Option Explicit On 

Imports System.Windows.Forms
Imports System.Drawing

Public Class FormBrowseForFolder

	Private m_sFormTitle As String
	Private m_icFormIcon As Icon
	Private m_sGroupBoxText As String
	Private m_sOriginalLocation As String
	Private m_sDescription As String
	''' <summary>
	''' From Load onward this holds the starting path, and only OK on an existing directory replaces
	''' it, so Cancel hands back the original location.
	''' </summary>
	Public ReturnedLocation As String
	
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub
	
	Public Sub New(ByVal FormTitle As String, ByVal FormIcon As Icon, ByVal GroupboxText As String, ByVal OriginalLocation As String, ByVal Description As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		m_sFormTitle = FormTitle
		m_icFormIcon = FormIcon
		m_sGroupBoxText = GroupboxText
		m_sOriginalLocation = OriginalLocation
		m_sDescription = Description
	End Sub

	Private Sub FormLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Text = m_sFormTitle
		Me.Icon = m_icFormIcon
		Me.grpLocation.Text = m_sGroupBoxText
		Me.txtLocation.Text = m_sOriginalLocation
		Me.ReturnedLocation = m_sOriginalLocation
	End Sub

	Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
		With Me.FolderBrowser
			.Description = m_sDescription
			' A path that does not exist is not passed on, so the browser keeps its current
			' selection.
			If System.IO.Directory.Exists(Me.txtLocation.Text) Then
				.SelectedPath = Me.txtLocation.Text
			End If
			If .ShowDialog() = DialogResult.OK Then
				Me.txtLocation.Text = .SelectedPath
			End If
		End With
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		If System.IO.Directory.Exists(Me.txtLocation.Text) Then
			Me.ReturnedLocation = Me.txtLocation.Text
			' Setting OK here lets a ShowDialog caller tell acceptance apart from Cancel, which
			' only closes the form.
			Me.DialogResult = DialogResult.OK
			Me.Close()
		Else
			MessageBox.Show("This file does not exist!", "Invalid File Specified", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
End Class
