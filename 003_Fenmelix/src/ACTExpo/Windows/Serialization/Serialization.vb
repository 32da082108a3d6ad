Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization

Namespace ACTExpo.Windows.Serialization
Public Module Serialization

    ''' <summary>
    ''' Serializes objects to XML.
    ''' </summary>
    ''' <param name="classType">The type of objects to serialize.</param>
    ''' <param name="o">The object to serialize.</param>
    ''' <param name="FileName">The output filename.</param>
    ''' <returns>Returns true if serialization operation was successful, otherwise returns false.</returns>
    Public Function Serialize(ByVal classType As Type, ByVal o As Object, ByVal FileName As String) As Boolean
        'set our flag
        Dim bSuccess As Boolean = True

        'setup XML serialization
        Dim mySerializer As New XmlSerializer(classType)
        ' myWriter stays Nothing when the StreamWriter cannot be created; the Try around Close in
        ' the Finally absorbs that case.
        Dim myWriter As StreamWriter = Nothing

        Try
            'create a StreamWriter to write XML data to a file.
            'serialize the information that was passed in. if there were multiple objects then the class automatically
            'creates <ArrayOf...> (ie. <ArrayOfcSettings> if serializing a cSettings object) tags to contain all of the objects
            myWriter = New StreamWriter(FileName)
            ' The StreamWriter overwrites any existing file, so a failure during serialization
            ' leaves it truncated or partly written while False is returned.
            mySerializer.Serialize(myWriter, o)
        Catch ex As System.Exception
            'set success to bool to False
            bSuccess = False
        Finally
            'close the stream
            Try
                myWriter.Close()
            Catch ex As Exception

            End Try

        End Try

        'return our success flag
        Return bSuccess

    End Function

    ''' <summary>
    ''' Deserializes objects from XML.
    ''' </summary>
    ''' <param name="classType">The type of objects to deserialize from XML.</param>
    ''' <param name="FileName">The input filename.</param>
    ''' <returns>Returns an object of type classType.</returns>
    Public Function Deserialize(ByVal classType As Type, ByVal FileName As String) As Object

        ' Nothing is returned when the file is missing or any step below fails; no exception
        ' reaches the caller.
        Dim returnvalue As Object = Nothing

        'setup our deserializer
        Dim myDeSerializer As New XmlSerializer(classType)
        Dim myReader As StreamReader = Nothing

        Dim bDeleteFileOnExit As Boolean
        If System.IO.File.Exists(FileName) Then
            'copy the file to the temp folder so the user can retry the upload later
            Dim TempFile As String = Windows.CopyFileToTempFile(FileName)
            ' Without a copy the original file is read directly and is never deleted.
            If Not TempFile Is Nothing Then
                'Success... we'll deserialize from the TempFile instead of the FileName
                'Then delete the TempFile, because we don't need it anymore
                FileName = TempFile
                ' Only the temporary copy is marked for deletion.
                bDeleteFileOnExit = True
            End If
            Try
                ' To read the file, create a StreamReader.
                myReader = New StreamReader(FileName)
            Catch ex As Exception
            End Try
            ' If the reader could not be opened, this call fails too and returnvalue stays
            ' Nothing.
            Try
                ' Call the Deserialize method.
                returnvalue = myDeSerializer.Deserialize(myReader)
            Catch ex As Exception
            End Try
            Try
                ' The reader is closed before the copy is deleted so its open handle does not
                ' block the delete; if Close throws, the delete is skipped.
                myReader.Close()
                If bDeleteFileOnExit Then
                    System.IO.File.Delete(FileName)
                End If
            Catch ex As Exception
            End Try

        End If

        'return the deserialized object (or Nothing)
        Return returnvalue

    End Function

End Module
End Namespace
