Imports System.IO
Imports System.Xml

Namespace ACTExpo.Files
    ''' <summary>
    ''' Settings file in XML with sections and keys, as the add-ons' IniReader keeps it: a Settings
    ''' root with one element per key, named by its section, holding Key and Value attributes.
    ''' Opened for reading or writing; Close(True) saves the changes.
    ''' </summary>
    Public Class xmlFile
        Private _path As String
        Private _doc As New XmlDocument
        Private _loaded As Boolean

        Public Sub New(ByVal FilePath As String, ByVal ForWriting As Boolean)
            Me.New(FilePath, ForWriting, Nothing)
        End Sub

        ''' <summary>Reason receives the error when the file can't be read.</summary>
        Public Sub New(ByVal FilePath As String, ByVal ForWriting As Boolean, ByRef Reason As String)
            _path = FilePath
            Try
                _doc.Load(FilePath)
                _loaded = True
            Catch ex As Exception
                _doc = New XmlDocument
                _doc.AppendChild(_doc.CreateElement("Settings"))
                _loaded = ForWriting
                If Not ForWriting Then Reason = ex.Message
            End Try
        End Sub

        Public ReadOnly Property isLoaded() As Boolean
            Get
                Return _loaded
            End Get
        End Property

        Public ReadOnly Property GetLocation() As String
            Get
                Return _path
            End Get
        End Property

        ''' <summary>The elements of a section's keys, in file order.</summary>
        Private Function Keys(ByVal SectionName As String) As List(Of XmlElement)
            Return _doc.DocumentElement.ChildNodes.OfType(Of XmlElement)().Where(Function(n) n.Name = SectionName).ToList()
        End Function

        Private Function KeyElement(ByVal SectionName As String, ByVal Key As String) As XmlElement
            Return Keys(SectionName).FirstOrDefault(Function(n) n.GetAttribute("Key") = Key)
        End Function

        Public Function GetKeyValue(ByVal SectionName As String, ByVal Key As String, ByVal DefaultValue As String) As String
            Dim k = KeyElement(SectionName, Key)
            If k Is Nothing OrElse Not k.HasAttribute("Value") Then Return DefaultValue
            Return k.GetAttribute("Value")
        End Function

        Public Sub SetKeyValue(ByVal SectionName As String, ByVal Key As String, ByVal Value As String, ByVal Save As Boolean)
            Dim k = KeyElement(SectionName, Key)
            If k Is Nothing Then
                k = _doc.CreateElement(SectionName)
                k.SetAttribute("Key", Key)
                _doc.DocumentElement.AppendChild(k)
            End If
            k.SetAttribute("Value", Value)
            If Save Then _doc.Save(_path)
        End Sub

        Public Sub DeleteSection(ByVal SectionName As String, ByVal Save As Boolean)
            For Each k In Keys(SectionName)
                _doc.DocumentElement.RemoveChild(k)
            Next
            If Save Then _doc.Save(_path)
        End Sub

        ''' <summary>The keys of a section in file order (none: an empty array).</summary>
        Public Function GetKeys(ByVal SectionName As String) As String()
            Return Keys(SectionName).Select(Function(n) n.GetAttribute("Key")).ToArray()
        End Function

        Public Sub Close(ByVal Save As Boolean)
            If Save Then _doc.Save(_path)
        End Sub
    End Class
End Namespace
