Imports System.IO
Imports System.Text
Imports Fenmelix.ACTExpo

Partial Module modExcel

    ''' <summary>
    ''' Starts the data file that Excel's add-in merges: [General] with the document's autonumber,
    ''' [Fields] with the record's fields that the template's [[C:...]] cells name, and
    ''' [MyRecordFields] with those of the user's own contact that its [[My:...]] cells name, each as
    ''' "Display name=value". The autonumber is the scheme's syntax with its next number (which then
    ''' moves on, keeping its width) or with the number typed in its place.
    ''' </summary>
    Friend Sub CreateDataFile(ByVal Record As Object, ByVal Table As ACTFunctions.TableType, ByVal sCellsWithRecordField() As String, ByVal sCellsWithMyRecordField() As String, ByVal UseRegularNextNumber As Integer, ByVal AutoNumber As Autonumber, ByVal BypassNumber As String)
        Dim number As String = BypassNumber
        If AutoNumber IsNot Nothing AndAlso UseRegularNextNumber <> 0 Then
            number = AutoNumber.NextNumber
            If IsNumeric(number) Then AutoNumber.NextNumber = (CLng(number) + 1).ToString(New String("0"c, number.Length))
        End If
        AutoNumberValue = If(AutoNumber Is Nothing, number, AutoNumber.Syntax.Replace("[#]", number))

        Using writer As New StreamWriter(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION) & Plugin.DATA_TEMP_FILENAME, False, Encoding.Default)
            writer.WriteLine("[General]")
            writer.WriteLine("AutoNumber=" & AutoNumberValue)
            writer.WriteLine("[Fields]")
            WriteRecordFields(writer, GetFieldNames(sCellsWithRecordField, "C"), Table, Record)
            writer.WriteLine("[MyRecordFields]")
            WriteRecordFields(writer, GetFieldNames(sCellsWithMyRecordField, "My"), ACTFunctions.TableType.Contact, Plugin.ACTAPPL.ActFramework.CurrentUser.Contact)
        End Using
    End Sub

    ''' <summary>The named fields of a record (a name no field of its table has writes nothing, but
    ''' for today's date).</summary>
    Private Sub WriteRecordFields(ByVal writer As StreamWriter, ByVal names() As String, ByVal Table As ACTFunctions.TableType, ByVal Record As Object)
        If names Is Nothing OrElse Record Is Nothing Then Return
        For Each name In names
            Dim f As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            Try
                Select Case Table
                    Case ACTFunctions.TableType.Contact : f = Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptor(name)
                    Case ACTFunctions.TableType.Company : f = Plugin.ACTAPPL.ActFramework.Companies.GetFieldDescriptor(name)
                    Case ACTFunctions.TableType.Group : f = Plugin.ACTAPPL.ActFramework.Groups.GetFieldDescriptor(name)
                    Case ACTFunctions.TableType.Opportunity : f = Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor(name)
                End Select
            Catch ex As Exception
            End Try
            WriteFieldValueStringToDataFile(f, If(f Is Nothing, name, f.DisplayName), Record, writer)
        Next
    End Sub

End Module
