' Grants registration from Serial.dat in the add-on's data folder, which may hold several codes,
' one per line. Each line is a three-character product code followed by encrypted text whose brace
' item is "serial,user count". A line is accepted when its serial matches the Act! serial, Act!'s
' user count fits within the licensed count, no deactivated serial in it is still licensed in
' Act!, and its product code equals the add-on code. The first accepted line ends the scan, and
' each rejected line writes its reason to the log.
Imports System.IO

Namespace ACTExpo.Registration
Friend Class RegBySerialNumber

    ''' <summary>
    ''' Only the file's existence matters here. Registered reads and checks its contents.
    ''' </summary>
    Shared Function isRegBySerial(ByVal Addon As FenmelixAddon) As Boolean
        Dim SerialNumberFile As FileInfo = New FileInfo(Addon.DataFolder & "\Serial.dat")

        Try
            If SerialNumberFile IsNot Nothing Then
                Return SerialNumberFile.Exists
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function


    Shared Function Registered(ByVal Reg As AddonRegistration) As Boolean
        Dim myACTSerialNumber As String
        Dim RegFilePath As String
        Dim bRegistered As Boolean = False

        myACTSerialNumber = Reg.ACTAPPL.ActFramework.LicenseManager.SerialNumber
        RegFilePath = Reg.Addon.DataFolder & "\" & "Serial.dat"

        Dim RegFile As FileInfo = New FileInfo(RegFilePath)
        If RegFile.Exists Then
            Dim sr As StreamReader = File.OpenText(RegFilePath)
            Dim sTemp As String
            sTemp = sr.ReadLine()
            While Not (sTemp Is Nothing)

                ' The first three characters are the product code. The rest is decrypted with the
                ' registration's key and IV.
                Dim ProductCode As String = sTemp.Substring(0, 3)
                Dim DecryptedString As String = Reg.Crypto.DecryptString(sTemp.Substring(3))
                Dim RegisteredItem As String = RegNumberItems.GetRegisteredItem(DecryptedString)

                If RegisteredItem <> String.Empty Then

                    Dim itemParts As String()
                    ' The brace item must split into exactly two comma-separated parts, for
                    ' example "ab12-cd34,5" gives serial "ab12-cd34" and 5 users.
                    itemParts = RegisteredItem.Split(CChar(","))

                    If itemParts.Length = 2 Then

                        Dim RegisteredSerialNumber As String = itemParts(0)
                        Dim NumberOfUsers As String = itemParts(1)


                        If RegisteredSerialNumber <> String.Empty Then

                            ' Dashes are removed on both sides, but only the Act! serial is
                            ' lowercased, so the serial in the file must already be lowercase to
                            ' match. For example, "ab-12" matches Act! serial "AB12".
                            If RegisteredSerialNumber.Replace("-", "") = myACTSerialNumber.ToLower.Replace("-", "") Then
                                If NumberOfUsers <> String.Empty Then
                                    If IsNumeric(NumberOfUsers) Then

                                        Dim ACTUserCount As Integer
                                        Try
                                            ' On failure the error is logged and ACTUserCount
                                            ' keeps its initial value.
                                            ACTUserCount = Reg.ACTAPPL.ActFramework.LicenseManager.GetTotalUserCount({RegisteredSerialNumber})
                                        Catch ex As Exception
                                            Reg.Log.Write(ex.Message)
                                        End Try

                                        ' The Act! user count may equal the licensed count: 5
                                        ' users against a licence for 5 passes, 6 fails.
                                        If ACTUserCount <= CType(NumberOfUsers, Double) Then
                                            Dim DeactivatedItems As List(Of String) = RegNumberItems.GetDeactivatedItems(DecryptedString)
                                            ' The deactivated serials in this line are checked
                                            ' against the serial numbers Act! currently holds. A
                                            ' match blocks this line only, and the scan continues
                                            ' with the next one.
                                            Dim OldSerialNumber As String = GetOldSerialNumberStillActive(Reg.ACTAPPL, DeactivatedItems)

                                            If OldSerialNumber Is Nothing Then
                                                ' The product code is compared numerically, so "012"
                                                ' matches add-on code 12.
                                                If Reg.Addon.Code = CType(ProductCode, Double) Then
                                                    bRegistered = True
                                                    Exit While
                                                Else
                                                    Reg.Log.Write("Product code does not match addon code.")
                                                End If
                                            Else
                                                Reg.Log.Write("The addon encountered a registration file by serial number that was issued to replace a deactivated ACT! serial number (" & OldSerialNumber & ") but this serial number appears to be still active...")
                                            End If
                                        Else
                                            Reg.Log.Write("The current ACT! license number (" & RegisteredSerialNumber & ") is valid for " & ACTUserCount & " users. Your add-on is registered only for " & NumberOfUsers & " users.")
                                        End If
                                    Else
                                        Reg.Log.Write("Invalid Serial Number file - Quantity is not numeric")
                                    End If
                                Else
                                    Reg.Log.Write("Invalid Serial Number file - Empty Quantity")
                                End If
                            Else
                                    Reg.Log.Write(String.Format("Serial number from file {0} doesn't match with Act! serial {1} ", RegisteredSerialNumber, myACTSerialNumber.ToLower))
                            End If

                        Else
                            Reg.Log.Write("Invalid Serial Number file - Empty Registered Serial Number")
                        End If

                    Else
                        Reg.Log.Write("Invalid Serial Number file - Invalid Number of Registered Item parameters: " & itemParts.Length)
                    End If

                End If

                sTemp = sr.ReadLine()

            End While
            ' Also reached after Exit While, so the reader is closed on both the success and the
            ' exhausted paths.
            sr.Close()
            Return bRegistered
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Act! serial numbers are compared exactly as returned, without lowercasing, against the
    ''' lowercased deactivated list. The first match is returned.
    ''' </summary>
    Private Shared Function GetOldSerialNumberStillActive(ByVal ACTAPPL As Act.UI.ActApplication, ByVal NameList As List(Of String)) As String
        If NameList Is Nothing Then
            Return Nothing
        End If

        Dim numbers() As String
        numbers = ACTAPPL.ActFramework.LicenseManager.GetSerialNumbers
        Dim i As Integer
        For i = 0 To numbers.GetUpperBound(0)
            If NameList.Contains(numbers(i)) Then
                Return numbers(i)
            End If
        Next
        Return Nothing
    End Function

End Class
End Namespace
