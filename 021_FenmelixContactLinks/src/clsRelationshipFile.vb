Imports Microsoft.Win32

''' <summary>
''' Holds one relationship list per Index, stored as a single tab-separated line in
''' ContactLinksRelationships{Index}.txt.
''' </summary>
Public Class clsRelationshipFile
    Private sRelationshipFile As String
    Private RelFile As FileInfoExt
    Public Shared cCommonName As String = "ContactLinksRelationships"
    Public Shared cSection As String = "Relations"
    Public Shared cFolderKey As String = "FolderLocation"
    Public Sub New(ByVal Index As Integer)
        MyBase.New()
        ' The path is resolved once here; later changes to the preference file do not move an
        ' existing instance.
        sRelationshipFile = GetFileLocation(Index)
        RelFile = New FileInfoExt(sRelationshipFile)

        If RelFile.Exists = False Then
            'a change in the ability to determine application path causes only one container file to be written
            'for backward compatability, if the file does not exist, we'll check to see if the data is in the Registry
            'if the data is found in the key, we'll write it to the new location and then continue

            'For Backwards compatability
            Module1.Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Application")
            ' The old registry value "Relations{Index}" is read only while the file is missing.
            ' Once it has been copied into the file, the registry is no longer consulted.
            Dim sTest As String = Module1.Key.GetValue("Relations" & Index, "")
            Module1.Key.Close()
            If (sTest <> String.Empty) Then
                SetRelationsString(sTest)
            End If
        End If
    End Sub
    Public ReadOnly Property Relations() As String()
        Get
            Dim sTmp() As String
            Dim s As String
            s = GetRelationString()
            If s <> String.Empty Then
                sTmp = s.Split(Chr(9))
                Return sTmp
            End If
            ' Returns Nothing rather than an empty array when the file is missing or unreadable,
            ' or when its first line is empty.
            Return Nothing
        End Get
    End Property
    Public WriteOnly Property SetRelations() As String
        Set(ByVal value As String)
            Try
                ' Overwrites the whole file. A write failure is reported in a message box and
                ' otherwise ignored.
                Dim sw As New IO.StreamWriter(sRelationshipFile)
                sw.WriteLine(value)
                sw.Flush()
                sw.Close()
            Catch exc As Exception
                MessageBox.Show("Unable to write to the relationship file" & vbCr & "'" & sRelationshipFile & "'")
            End Try
        End Set
    End Property
    Private Function GetRelationString()
        Try
            Dim sr As New IO.StreamReader(sRelationshipFile)
            ' Only the first line is read, so any text after a line break in a stored value is
            ' lost on reading.
            Dim sString As String = sr.ReadLine
            sr.Close()
            ' On an exception the function returns Nothing, which VB compares equal to
            ' String.Empty.
            Return sString
        Catch exc As Exception
        End Try
    End Function
    Private Sub SetRelationsString(ByVal NewString As String)
        Try
            Dim sw As New IO.StreamWriter(sRelationshipFile)
            sw.WriteLine(NewString)
            sw.Flush()
            sw.Close()
        Catch exc As Exception
            MessageBox.Show("Unable to write to the relationship file" & vbCr & "'" & sRelationshipFile & "'")
        End Try
    End Sub
    Private Function GetFileLocation(ByVal index As Integer) As String
        'First check to see if the preference file has been moved
        'If it has then the plugin directory will wither be stored in the preference file or in the regsitry depending on 
        'when this change was made.
        Dim pFile As New FileInfoExt(Plugin.cAppPath & "\Preferences.ini")
        Dim sDir As String
        Dim pIni As IniReader
        If pFile.Exists = True Then
            'start by reading the location from the preference file
            pIni = New IniReader(pFile.Fullname, True)
            Dim sFolder As String = pIni.GetKeyValue(cSection, cFolderKey, "")
            If sFolder <> String.Empty Then
                ' For example, folder C:\Data with index 2 gives
                ' C:\Data\ContactLinksRelationships2.txt.
                sDir = (sFolder & "\" & cCommonName & index & ".txt")
            End If
        End If
        ' sDir stays Nothing when no folder was found, and VB treats Nothing as equal to
        ' String.Empty here.
        If sDir = String.Empty Then
            'It's not in the preference file
            'Either this is the first time the application has been run
            'or this is a version that is before the change to the preference file
            'In either case, we use the current location of the plugin
            sDir = (Plugin.cAppPath & "\" & cCommonName & index & ".txt")
        End If
        Return sDir
    End Function

End Class
