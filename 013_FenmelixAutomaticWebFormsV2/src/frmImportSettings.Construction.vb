Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports DevComponents.DotNetBar
Imports System.Windows.Forms.VisualStyles
Imports System.ComponentModel

Partial Public Class frmImportSettings
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal, not from the finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is still disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form

    Public Sub New(frm As frmMain)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        _frmMain = frm
    End Sub
    Public Sub New(frm As frmMain, FormNameToSelect As String)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        _frmMain = frm
        ' Stays Nothing when the form is opened through the one-argument constructor.
        _FormNameToSelect = FormNameToSelect
    End Sub
    Dim bLoading2 As Boolean = True
End Class
