Imports Fenmelix.ACTExpo
Imports Fenmelix.ActMonitoring

''' <summary>Numbers one record with an autonumber.</summary>
Module modWriteAutoNumber
    ''' <summary>
    ''' Nothing is written when the field is filled and the autonumber never overwrites, or when the
    ''' user declines where asked. The current record is written through the field monitor or through
    ''' its field, as the troubleshooting setting says; the counter then moves on. Returns the number
    ''' written, else Nothing.
    ''' </summary>
    Friend Function WriteAutoNumber(ByVal an As Autonumber, ByVal Record As Object, ByVal Prompt As Boolean) As String
        Dim field = an.TargetField(Plugin.ACTAPPL)
        If field Is Nothing OrElse Record Is Nothing Then Return Nothing
        Dim old = CStr(If(field.GetValue(Record), ""))
        If an.Overwrite = Autonumber.OverWriteType.Never AndAlso old <> "" Then Return Nothing
        Dim number = an(Record, Plugin.ACTAPPL)
        If Prompt AndAlso MessageBox.Show("Write " & number & " in " & field.DisplayName & "?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return Nothing
        If ACTFunctions.isCurrentRecord(Plugin.ACTAPPL, Record) AndAlso Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.UPDATEMETHOD_ISMONITOR) Then
            CurrentRecordManager.Values.SetFieldValue(field, number, True, False, Plugin.TraceLog)
        Else
            WriteToField.WriteDataToField(field, Record, number, old, True)
        End If
        an.Increment()
        Return number
    End Function
End Module
