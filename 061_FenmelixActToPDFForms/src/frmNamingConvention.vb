' Lets the user edit a template's naming convention and replacement character. Load copies the
' saved settings into the text boxes, the editor button round-trips the convention through a
' syntax editor, and OK writes trimmed values back and saves them to file; Cancel changes nothing.
Imports System.Windows.Forms

Public Class frmNamingConvention

#Region " INSTANCE VARIABLES "


    ''' <summary>Instance of currently edited template.</summary>
    Private _currentExpoPDF As ExpoPDF

#End Region

#Region " CONSTRUCTORS "

    ''' <summary>
    ''' Load and OK both dereference the stored template, so it must not be Nothing.
    ''' </summary>
    Public Sub New(ByVal expoPDF As ExpoPDF)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _currentExpoPDF = expoPDF

    End Sub

#End Region


#Region " CONTROL EVENTS "

    Private Sub frmNamingConvention_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Me.lbPDFName.Text = _currentExpoPDF.Name
        Me.txtNamingConvention.Text = _currentExpoPDF.Settings.SavedSettings.NamingConvention
        Me.txtReplacementCharacter.Text = _currentExpoPDF.Settings.SavedSettings.IllegalCharacter

    End Sub

    Private Sub btnEditor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditor.Click

        ' Edits come back only when the syntax editor closes with OK; Using disposes it either
        ' way.
        Using syntaxEditor As New frmSyntaxEditor(txtNamingConvention.Text)
            syntaxEditor.rtbSyntax.Text = txtNamingConvention.Text
            Dim result As DialogResult = syntaxEditor.ShowDialog()
            If result = DialogResult.OK Then
                Me.txtNamingConvention.Text = syntaxEditor.rtbSyntax.Text
            End If
        End Using

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Trimming drops surrounding whitespace, so a replacement character entered as a single
        ' space becomes an empty string.
        _currentExpoPDF.Settings.SavedSettings.NamingConvention = Me.txtNamingConvention.Text.Trim
        _currentExpoPDF.Settings.SavedSettings.IllegalCharacter = Me.txtReplacementCharacter.Text.Trim
        _currentExpoPDF.Settings.SaveToFile()

        Me.DialogResult = DialogResult.OK
    End Sub

#End Region

End Class
