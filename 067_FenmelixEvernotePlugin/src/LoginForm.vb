Imports System.Net
Imports System.IO
Imports System.Collections.Specialized
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions

Public Class LoginForm

    ''' <summary>
    ''' wbLogin_Navigated treats any address starting with this value as the redirect, so it must
    ''' match the callback the server sends the browser to.
    ''' </summary>
    Dim callbackUrl As String = "https://callback.example" 'this isn't important since we won't actually be using it to retrieve the request token
    ''' <summary>
    ''' Shared so all instances draw nonces from one sequence.
    ''' </summary>
    Private Shared random1 As New Random
    Dim requestToken As New Token

    Private Sub LoginForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Here, we will retrieve a temporary token which we will later exchange for an access token.
        'to help in the reading, "#MAGIC:" will denote where specific Evernote code is taking place
        '#MAGIC: Add parameters onto the url
        Dim parameters As NameValueCollection = New NameValueCollection()

        ' The signature joins parameters in insertion order without sorting, so keep these adds
        ' alphabetical by name.
        parameters.Add("oauth_callback", callbackUrl)
        parameters.Add("oauth_consumer_key", "YOUR_CONSUMER_KEY")
        parameters.Add("oauth_nonce", random1.Next())
        parameters.Add("oauth_signature_method", "HMAC-SHA1")

        'We can't just send the current time here. We need to covert it to Unix time, which is the specific # of seconds elapsed since some date.
        '#MAGIC: Evernote uses Unix time.
        parameters.Add("oauth_timestamp", Utility.ToUnixTime(DateTime.UtcNow))
        parameters.Add("oauth_version", "1.0")

        'We shouldn't include the oauth_token - it's not known yet. This is precisely the reason why we're attempting to retrieve it, to start with.
        'only root-level urls work here, that is https://www.evernote.com/ and not https://www.evernote.com/Something
        '#MAGIC: Explicit base url for Evernote
        Dim uri As String = Plugin.ServerURL & "/oauth?oauth_callback=" & callbackUrl

        'A OAuth signature consists of three main components - the consumer secret, OAuth token secret, and the Oauth parameters you're sending back and forth. the token secret is the piece of information that is changing hands. 
        'In this case, the request token secret. In our case here, since we don't yet have a secret, we pass in a null to indicate that.
        '#MAGIC: generate signature. Parameters are added before this call.
        Dim signature As String = GenerateSignature(New System.Uri(uri), "POST", Nothing, parameters)

        ' oauth_callback is part of the signed parameters but is left out of the header. It still
        ' reaches the server in the query string of uri.
        parameters.Remove("oauth_callback")
        ' This is added after signing so the signature does not cover itself. It arrives already
        ' URL-encoded, which BuildAuthorizationHeader relies on.
        parameters.Add("oauth_signature", signature)

        'Start building the request
        '#MAGIC: Here, standard .NET http request stuff happens. The step that finalizes the signature process happens below, with the addition of an oauth_signature parameter.
        Dim request As HttpWebRequest = HttpWebRequest.Create(uri)
        request.Headers(HttpRequestHeader.Authorization) = BuildAuthorizationHeader(parameters)
        request.Method = "POST"
        request.ContentLength = 0
        request.ContentType = "application/x-www-form-urlencoded"

        ' An error status makes GetResponse throw a WebException instead of returning.
        Dim responseFromServer As String = ""
        Try
            Using response As HttpWebResponse = request.GetResponse()

                'Get the response stream.
                Using dataStream As Stream = response.GetResponseStream()

                    'Open the stream using a StreamReader for easy access.
                    Using reader As New StreamReader(dataStream)

                        'Read the content. The streams are cleaned up when each Using block ends.
                        responseFromServer = reader.ReadToEnd()
                    End Using
                End Using
            End Using
        Catch ex As WebException
            MsgBox(ex.Message)
            Return
        End Try

        ' Empty values make the check below skip navigation when either field is missing.
        requestToken.Key = ""
        requestToken.Secret = ""

        'Super simple and fast regular expression parsing
        Dim reKey As Regex = New Regex("oauth_token=([^&]+)", RegexOptions.IgnoreCase)
        ' The pattern needs "=" right after oauth_token, so reKey never matches the
        ' oauth_token_secret field.
        Dim reSecret As Regex = New Regex("oauth_token_secret=([^&]+)", RegexOptions.IgnoreCase)

        Dim mt As Match = reKey.Match(responseFromServer)
        If mt.Success Then 'Check that we found the key
            ' The key is kept URL-encoded and sent back as is, in the authorize address and in the
            ' oauth_token parameter.
            requestToken.Key = mt.Groups(1).Value 'Extract key value
            mt = reSecret.Match(responseFromServer)

            'Perform the same logic if we found the key for the secret
            If mt.Success Then
                requestToken.Secret = mt.Groups(1).Value
            End If
        End If

        'At this point, we just read in the key and the secret.
        '#MAGIC: Evernote UI is launched in user's browsers for the user to grant access.
        If requestToken.Key <> "" And requestToken.Secret <> "" Then

            'Redirect the user to the Evernote UI so the user can grant permissions to this application.
            Dim authUri As String = Plugin.ServerURL & "/OAuth.action?oauth_token=" & requestToken.Key
            ' After approval the browser is sent to callbackUrl, where wbLogin_Navigated reads the
            ' verifier.
            wbLogin.Url = New Uri(authUri)
        End If

    End Sub

    '#MAGIC: This function is adapted from stack overflow. Read about it here
    '#MAGIC: Write information is here
    '#MAGIC: http://stackoverflow.com/questions/2149708/net-oauth-from-scratch
    Protected Function BuildAuthorizationHeader(ByVal params As NameValueCollection) As String
        ' Builds OAuth k="v",k="v" with values copied as given, so callers must pass values that
        ' are already encoded.
        Dim header As New StringBuilder("OAuth ")

        '#MAGIC: params is multi valued and so is parsed out below here
        For Each k As Object In params
            ' Item joins several values for one name with commas.
            header.Append(k.ToString & "=" & Wrap(params.Item(k).ToString, """") & ",")
        Next

        header.Remove(header.Length - 1, 1)
        Return header.ToString()
    End Function

    '#MAGIC: Signature is actually an ampersand-delimited string:
    '#MAGIC: HTTPMethodType & encode(uri) & encode(concatenated parameters).
    '#MAGIC: All these values then have HMAC-SHA1 algorithm applied to them with a key of the consumer secret and the token secret. An ampersand goes in between these two strings.
    '#MAGIC: Busted out of BuildAuthorizationSignature function c# in stack overflow link above
    Private Function GenerateSignature(ByVal uri As Uri, ByVal methodType As String, ByVal token As Token, ByVal params As NameValueCollection) As String

        'This uses the provider consumer secret from the APis site and ampersand-separates it, for this chunk of code, with the token secret.
        Dim key As String = UrlEncode("YOUR_CONSUMER_SECRET") & "&" & UrlEncode(If(token Is Nothing, "", token.Secret))

        ' The key is the encoded consumer secret, then "&", then the encoded token secret. With no
        ' token it ends in a bare "&".
        Using hashAlgorithm As HMACSHA1 = New HMACSHA1(Encoding.UTF8.GetBytes(key))

            Dim concatenatedParams As StringBuilder = New StringBuilder()
            For Each k As Object In params
                concatenatedParams.Append(UrlEncode(k.ToString) & "=" & UrlEncode(params.Item(k).ToString) & "&")
            Next

            ' This drops the trailing "&". params must not be empty, or Remove gets index -1 and
            ' throws.
            Dim queryStr As String = concatenatedParams.Remove(concatenatedParams.Length - 1, 1).ToString()
            ' Query and fragment are left out of the address part, so a query value is signed only
            ' if it is also in params. Example start:
            ' POST&https%3A%2F%2Fwww.evernote.com%2Foauth&oauth_consumer_key%3D...
            Dim signatureBaseString As String = methodType & "&" & UrlEncode(uri.GetComponents((UriComponents.Scheme Or UriComponents.Host) Or UriComponents.Port Or UriComponents.Path, UriFormat.Unescaped)) & "&" & UrlEncode(queryStr)

            ' Base64 can contain +, / and =, so the result is encoded here for direct use in the
            ' header.
            Return UrlEncode(System.Convert.ToBase64String(hashAlgorithm.ComputeHash(System.Text.Encoding.UTF8.GetBytes(signatureBaseString))))
        End Using
    End Function

    Private Sub wbLogin_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles wbLogin.Navigated
        ' Every other navigation, including the approval pages, passes through untouched.
        If e.Url.ToString.StartsWith(callbackUrl) Then
            Dim url As String = e.Url.ToString

            'Let's decipher the components on the url.
            'query parameters are back in the url, as the user is redirected to this Callback URL.
            Dim verifier As String = ""
            Dim reVerifier As Regex = New Regex("oauth_verifier=([^&]+)", RegexOptions.IgnoreCase)
            Dim mtVerifier As Match = reVerifier.Match(url)
            If mtVerifier.Success Then 'Check that we found the verifier
                verifier = mtVerifier.Groups(1).Value 'Extract verifier value
            End If

            If verifier <> "" Then
                'Build the exchange request with the final access token.
                'The oauth_verifier was extracted from the returned url.
                '#MAGIC: Second step to generating the access token. Build a request header.
                Dim params As NameValueCollection = New NameValueCollection()
                ' These stay alphabetical for the same reason as in LoginForm_Load. oauth_token
                ' falls between timestamp and verifier.
                params.Add("oauth_consumer_key", "YOUR_CONSUMER_KEY")
                params.Add("oauth_nonce", random1.Next())
                params.Add("oauth_signature_method", "HMAC-SHA1")
                params.Add("oauth_timestamp", Utility.ToUnixTime(DateTime.UtcNow))

                'This time around, include the token. We know it at this point - from the original reply to the first request.
                '#MAGIC: Also, this time around, include the temporary token
                If requestToken.Key <> "" Then params.Add("oauth_token", requestToken.Key)

                'We also include the verifier that we just got after the user redirected back to us from Evernote.
                '#MAGIC: The verifier is obviously included in this step
                params.Add("oauth_verifier", verifier)
                params.Add("oauth_version", "1.0")

                Dim uri As String = Plugin.ServerURL & "/oauth"
                '#MAGIC: Here the param collection with verifer and the token and so on is used to generate the signature
                Dim signature As String = GenerateSignature(New System.Uri(uri), "POST", requestToken, params)
                params.Add("oauth_signature", signature)

                Dim request As HttpWebRequest = HttpWebRequest.Create(uri)
                request.Headers(HttpRequestHeader.Authorization) = BuildAuthorizationHeader(params)
                request.Method = "POST"
                request.ContentLength = 0
                request.ContentType = "application/x-www-form-urlencoded"
                Dim response As HttpWebResponse
                'Send the request and handle errors
                Try
                    'This actually performs the work.
                    response = request.GetResponse()
                Catch ex As Exception
                    ' On failure the message is shown and the form stays open.
                    MsgBox(ex.Message)
                    Return
                End Try

                Dim responseFromServer As String
                Using response
                    'Get the response stream and open it using a StreamReader for easy access.
                    Using dataStream As Stream = response.GetResponseStream(), reader As New StreamReader(dataStream)

                        'Read the content. The streams are cleaned up when each Using block ends.
                        responseFromServer = reader.ReadToEnd()
                    End Using
                End Using

                '#MAGIC: SUCCESS!!! This is the Access token ot use for API calls
                Dim authToken As String = ""
                Dim NoteStore As String = ""
                'Super simple and fast regular expression parsing
                Dim reAuthToken As Regex = New Regex("oauth_token=([^&]+)", RegexOptions.IgnoreCase)
                Dim reStore As Regex = New Regex("edam_noteStoreUrl=([^&]+)", RegexOptions.IgnoreCase)

                Dim mt As Match = reAuthToken.Match(responseFromServer)
                If mt.Success Then 'Check that we found the key
                    ' Unlike the request token, the access token is unescaped before it is stored
                    ' and used.
                    authToken = System.Uri.UnescapeDataString(mt.Groups(1).Value) ' Extract key value
                    ' Cache this token
                    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DEVELOPER_TOKEN, authToken, Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User)
                    Plugin.AuthToken = authToken

                    'Read Note Store
                    mt = reStore.Match(responseFromServer)
                    If mt.Success Then 'Check that we found the key
                        NoteStore = System.Uri.UnescapeDataString(mt.Groups(1).Value) ' Extract key value
                    End If

                    'We're done
                    Me.DialogResult = DialogResult.OK
                End If

            End If

        End If

    End Sub

End Class
