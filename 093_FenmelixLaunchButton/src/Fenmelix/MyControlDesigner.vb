Imports Act.Shared.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel

Namespace Fenmelix
''' <summary>
''' Designer for LaunchButton. It hides some inherited properties and adds designer commands that
''' set File or Folder.
''' </summary>
Public Class MyControlDesigner
    Inherits LayoutControlDesigner
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub OnSetComponentDefaults()
        MyBase.OnSetComponentDefaults()
    End Sub
    ''' <summary>
    ''' Deletes unused properties from the Property grid.
    ''' </summary>
    ''' <param name="properties">a list of properties used in the Property Grid</param>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        ' These are removed before the base filtering runs, so they never appear in the property
        ' grid.
        properties.Remove("ImageList")
        properties.Remove("ImageIndex")
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        MyBase.PreFilterProperties(properties)
    End Sub
    ''' <summary>
    ''' A new collection is built on every read, so the two commands are never added twice to the
    ''' same collection.
    ''' </summary>
    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            ' adds our custom options to the Verbs (commands) shown when the object gets focus in the designer 
            verbs = New DesignerVerbCollection()
            Dim OpenFile, OpenFolder As DesignerVerb
            'create a context menu item and add the PickFile function to the items click event. 
            OpenFile = New DesignerVerb("Program or file to open", AddressOf PickFile)
            verbs.Add(OpenFile)

            'create a context menu item and add the PickFolder function to the items click event. 
            OpenFolder = New DesignerVerb("Folder to open", AddressOf PickFolder)
            verbs.Add(OpenFolder)
            'return our list of menu items. 
            Return verbs
        End Get
    End Property

    Private Sub PickFile(ByVal sender As Object, ByVal e As EventArgs)
        ' Control is cast to LaunchButton, so this designer only works for that control type.
        Dim ctrl As LaunchButton = Control
        Dim f As System.IO.FileInfo
        'show a file selector dialog 
        'and setup our Pickfile button properties.
        If OpenFileDialog1 IsNot Nothing Then OpenFileDialog1.Dispose()
        OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        ' The dialog is preselected only with a file that still exists. A stale path opens the
        ' dialog at its default location.
        If Not ctrl.File = String.Empty Then
            f = New System.IO.FileInfo(ctrl.File)
            If f.Exists Then
                OpenFileDialog1.FileName = ctrl.File
            End If
        End If
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            'dialog returned ok so set the property to the file selected 
            ctrl.File = OpenFileDialog1.FileName
            'tell everyone we updated the control in the designer. 
            MyBase.RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
    End Sub
    Private Sub PickFolder(ByVal sender As Object, ByVal e As EventArgs)
        Dim d As System.IO.DirectoryInfo
        Dim ctrl As LaunchButton = Control
        'show a folder selector dialog 
        'and setup our folder button properties.
        If FolderBrowserDialog1 IsNot Nothing Then FolderBrowserDialog1.Dispose()
        FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        ' Only an existing folder is preselected.
        If Not ctrl.Folder = String.Empty Then
            d = New System.IO.DirectoryInfo(ctrl.Folder)
            If d.Exists Then
                FolderBrowserDialog1.SelectedPath = ctrl.Folder
            End If
        End If
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then

            'dialog returned ok so set the property to the folder selected 
            ctrl.Folder = FolderBrowserDialog1.SelectedPath
            'tell everyone we updated the control in the designer. 
            MyBase.RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
    End Sub
End Class
End Namespace
