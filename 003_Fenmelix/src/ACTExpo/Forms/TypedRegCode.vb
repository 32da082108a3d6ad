Namespace ACTExpo.Forms
    ''' <summary>
    ''' Represent a code typed by the user
    ''' </summary>
    ''' <remarks>
    ''' Codes are:
    ''' 1) Purchaise number (from a Fenmelix's website)
    ''' 2) Transaction code (to unlock and update an addon)
    ''' 3) Error code (message)
    ''' </remarks>
    Public Class TypedRegCode
        Enum TypedNumberType
            LooksRegistrationNumber
            TransactionCode
            InvalidTransactionCode
        End Enum
        Private _UpdateCode As String
        Private _AppName As String
        Private _Username As String
        Public Property TypedNumber As String

        ''' <summary>
        ''' Caches the add-on's code list, name list and username, so later changes to the add-on
        ''' are not seen by this instance.
        ''' </summary>
        Public Sub New(ByVal Addon As FenmelixAddon, ByVal TypedNumber As String)
            _UpdateCode = Addon.Code
            Me.TypedNumber = TypedNumber
            _AppName = Addon.Name
            ' Spaces become "+" so the username can go straight into the registration URL's query
            ' string.
            _Username = Addon.Registration.Username.Replace(" ", "+")
        End Sub

        ''' <summary>
        ''' Look closely at the typed number to infer the type of
        ''' code.
        ''' </summary>
        Public Function GetTypedNumberType() As TypedNumberType
            Dim vNumber As String
            Dim sNumber() As String
            Dim sCode() As String
            Dim sName() As String
            Dim i As Integer
            'Returns registration if the number is lenghy
            If TypedNumber.Length > 25 Then Return TypedNumberType.LooksRegistrationNumber
            'If the number lacks "-" then it cannot be a unlocking code
            vNumber = TypedNumber.Replace("-", "")
            ' Exactly three dashes are required. For example, "AB1-2222-3333-4444" passes, while
            ' "AB1-2222-3333" is invalid.
            If vNumber.Length + 3 <> TypedNumber.Length Then Return TypedNumberType.InvalidTransactionCode
            'Maybe a registration code?
            sNumber = TypedNumber.Split("-"c)
            ' _UpdateCode and _AppName are parallel comma-separated lists, and a match at index i
            ' picks name i.
            sCode = _UpdateCode.Split(","c)
            sName = _AppName.Split(","c)

            For i = 0 To sCode.GetUpperBound(0)
                ' The first segment matches either whole or by its last three characters, so "X12"
                ' and "12" both match code "12".
                If sNumber(0) = sCode(i) OrElse Microsoft.VisualBasic.Right(sNumber(0), 3) = sCode(i) Then
                    _AppName = sName(i)
                    Return TypedNumberType.TransactionCode
                End If
            Next

            'Name did NOT MATCH so try again with the complete code
            If _UpdateCode.IndexOf(sNumber(0)) > -1 Then
                'NOTE: We do not change the name of the app here
                Return TypedNumberType.TransactionCode
            End If
            Return TypedNumberType.InvalidTransactionCode
        End Function

        ''' <summary>
        ''' Browse a specific web page to register purchased code
        ''' </summary>
        Public Sub GoToRegPage()
            Dim sUrl As String

            sUrl = "http://www.vendor.example/registration/index.aspx?username=" & _Username & "&code=" & TypedNumber.ToUpper()
            Try
                Process.Start(sUrl)
            Catch ex As Exception
                MessageBox.Show("Please go to http://www.vendor.example/registration/index.aspx and register manually", "No application found to open urls")
            End Try
        End Sub

        Public Function AddonCode() As String
            Return ExtractAddonCode(TypedNumber)
        End Function

        Public Function WorkingLicenseNumber() As String
            Return GetWorkingLicenseNumber(TypedNumber)
        End Function

        Public Shared Function ExtractAddonCode(ByVal licenseNumber As String) As String
            Dim code As String = Nothing
            ' An empty or Nothing input returns Nothing.
            If licenseNumber <> [String].Empty Then
                ' A leading digit means the code is the first three characters. Otherwise one
                ' prefix character is skipped, so "7ABxyz" and "Q7ABxyz" both give "7AB".
                If Microsoft.VisualBasic.IsNumeric(licenseNumber.Substring(0, 1)) Then
                    code = licenseNumber.Substring(0, 3)
                Else
                    code = licenseNumber.Substring(1, 3)
                End If
            End If
            Return code
        End Function


        Public Shared Function GetWorkingLicenseNumber(ByVal licenseNumber As String) As String
            Dim number As String = Nothing
            If licenseNumber <> [String].Empty Then
                If IsNumeric(licenseNumber.Substring(0, 1)) Then
                    ' This is the remainder after that code, so both examples give "xyz".
                    number = licenseNumber.Substring(3)
                Else
                    number = licenseNumber.Substring(4)
                End If
            End If
            Return number

        End Function
    End Class
End Namespace
