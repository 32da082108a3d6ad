Imports System.IO
Imports System.Xml

Namespace ACTExpo.Files
    ''' <summary>
    ''' Settings file in XML with sections and keys (root element, one element per section, one per
    ''' key holding its value). Opened for reading or writing; Close(True) saves the changes.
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

        Private Function Section(ByVal name As String, ByVal create As Boolean) As XmlElement
            Dim s As XmlElement = _doc.DocumentElement(name)
            If s Is Nothing AndAlso create Then s = _doc.DocumentElement.AppendChild(_doc.CreateElement(name))
            Return s
        End Function

        Public Function GetKeyValue(ByVal SectionName As String, ByVal Key As String, ByVal DefaultValue As String) As String
            Dim s = Section(SectionName, False)
            If s Is Nothing OrElse s(Key) Is Nothing Then Return DefaultValue
            Return s(Key).InnerText
        End Function

        Public Sub SetKeyValue(ByVal SectionName As String, ByVal Key As String, ByVal Value As String, ByVal Save As Boolean)
            Dim s = Section(SectionName, True)
            If s(Key) Is Nothing Then s.AppendChild(_doc.CreateElement(Key))
            s(Key).InnerText = Value
            If Save Then _doc.Save(_path)
        End Sub

        Public Sub DeleteSection(ByVal SectionName As String, ByVal Save As Boolean)
            Dim s = Section(SectionName, False)
            If s IsNot Nothing Then _doc.DocumentElement.RemoveChild(s)
            If Save Then _doc.Save(_path)
        End Sub

        ''' <summary>The keys of a section in file order (none: an empty array).</summary>
        Public Function GetKeys(ByVal SectionName As String) As String()
            Dim s = Section(SectionName, False)
            If s Is Nothing Then Return New String() {}
            Return (From n In s.ChildNodes.OfType(Of XmlElement)() Select n.Name).ToArray
        End Function

        Public Sub Close(ByVal Save As Boolean)
            If Save Then _doc.Save(_path)
        End Sub
    End Class
End Namespace
