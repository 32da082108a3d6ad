' Reads this add-on's registration record from an encrypted file in the Tools folder next to the
' plugin, decrypts it with a cipher chosen by the running ACT! version, and deserializes it as XML
' into an ACC object. isRegistered is the entry point: it gets the current version string, passes
' it to GetACC, which picks the cipher through GetRegCrypto, and then compares the stored version
' with the running one. isRegByACC only checks that the file exists and never opens it. Every
' failure along the way yields False or Nothing rather than an exception.
Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization
Imports Act.UI

Namespace ACTExpo.Registration
    Public Class ACCRegistration

        ''' <summary>
        ''' Built from the folder of the executing assembly, with every "Plugins" in that path
        ''' replaced by "Tools". For example, ...\Plugins\x.dll resolves to
        ''' ...\Tools\Fenmelix.ACCReg.dat.
        ''' </summary>
        Private Shared RegFile As String =
            Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location).Replace("Plugins", "Tools") & "\Fenmelix.ACCReg.dat"

        ''' <summary>
        ''' The result depends only on whether the file is present, not on its contents or whether
        ''' it can be decrypted.
        ''' </summary>
        Public Shared Function isRegByACC() As Boolean
            Dim OExp As New IO.FileInfo(RegFile)
            Try
                If Not OExp Is Nothing Then
                    Return OExp.Exists
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' ACC is returned through ByRef even when the versions differ. For example, with ACT! "20"
        ''' running and a file whose ACTVersion is "19", the result is False, but the caller still
        ''' receives the decoded record.
        ''' </summary>
        Public Shared Function isRegistered(ACTAPPL As ActApplication, ByRef ACC As ACC) As Boolean
            Dim actVersion As String = ACTFunctions.GetCurrentVersionOfACT(ACTAPPL)
            ACC = GetACC(actVersion)
            If ACC IsNot Nothing Then
                Return ACC.ACTVersion = actVersion
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns Nothing without touching the file when the version has no cipher. Any read,
        ''' decrypt or XML error is swallowed, so Nothing also covers a missing or corrupt file.
        ''' </summary>
        Public Shared Function GetACC(ACTVersion As String) As ACC
            Dim Crypto As RegistrationCrypto = GetRegCrypto(ACTVersion)
            Dim Serializer As XmlSerializer
            Dim Reader As StreamReader
            Dim ACCQ As Registration.ACC = Nothing

            If Crypto IsNot Nothing Then
                Try
                    Reader = New StreamReader(RegFile)
                    Dim Buffer As String = Reader.ReadToEnd()
                    Reader.Close()
                    ' The decrypted XML is written to a temporary file and read back through a
                    ' StreamReader so the serializer can consume it.
                    Dim tempPath As String = Path.GetTempFileName()
                    Dim writer As New StreamWriter(tempPath, False)
                    Buffer = Crypto.DecryptString(Buffer)
                    writer.Write(Buffer)
                    writer.Close()

                    Reader = New StreamReader(tempPath)
                    Serializer = New XmlSerializer(GetType(Registration.ACC))
                    ACCQ = CType(Serializer.Deserialize(Reader), Registration.ACC)
                    Reader.Close()
                    File.Delete(tempPath)
                Catch ex As Exception
                End Try
            End If

            Return ACCQ
        End Function


        ''' <summary>
        ''' Only the listed version strings get a cipher, each built with a 16-byte key and an
        ''' 8-byte IV. Any other value, including Nothing, falls through and returns Nothing.
        ''' </summary>
        Private Shared Function GetRegCrypto(ActVersion As String) As RegistrationCrypto
            Dim Crypto As RegistrationCrypto = Nothing
            Select Case ActVersion
                Case "13", "20", "21"
                    Crypto = New RegistrationCrypto(New Byte(15) {}, New Byte(7) {}, False)
                Case "14"
                    Crypto = New RegistrationCrypto(New Byte(15) {}, New Byte(7) {}, False)
                Case "15"
                    Crypto = New RegistrationCrypto(New Byte(15) {}, New Byte(7) {}, False)
                Case "16"
                    Crypto = New RegistrationCrypto(New Byte(15) {}, New Byte(7) {}, False)
                Case "17"
                    Crypto = New RegistrationCrypto(New Byte(15) {}, New Byte(7) {}, False)
                Case "18", "19"
                    Crypto = New RegistrationCrypto(New Byte(15) {}, New Byte(7) {}, False)
                Case "22", "25"
                    Crypto = New RegistrationCrypto(New Byte(15) {}, New Byte(7) {}, False)
            End Select
            Return Crypto
        End Function

    End Class

    ''' <summary>
    ''' XmlSerializer maps each public property to an element of the same name, so renaming a
    ''' property stops existing registration files from filling it.
    ''' </summary>
    <Serializable> _
Public Class ACC

    Public Property Name As String

    Public Property Organization As String

    Public Property Address As String

    Public Property PhoneNumber As String

    Public Property ACTVersion As String

End Class
End Namespace
