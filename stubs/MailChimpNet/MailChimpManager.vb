' Stand-in for the MailChimp.Net v3 client's manager, options and request base (compiled into 033 by
' MailChimpNet.props): each logic calls the Marketing API v3 paths over HTTP with the API key, at the
' address HKCU\Software\Fenmelix\MailChimpServerURL names (the MailChimp service's stand-in; the data
' center of the key is the first part of its path), else at the data center's own host.
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Logic

Namespace Mailchimp.Net
    ''' <summary>
    ''' Only these logics are offered, unlike MailChimp.Net's manager, which also has others such as
    ''' automations, templates and e-commerce stores.
    ''' </summary>
    Public Class MailChimpManager
        Public ReadOnly Property Options As MailChimpOptions
        Public ReadOnly Property Lists As ListLogic
        Public ReadOnly Property Members As MemberLogic
        Public ReadOnly Property MergeFields As MergeFieldLogic
        Public ReadOnly Property ListSegments As ListSegmentLogic
        Public ReadOnly Property InterestCategories As InterestCategoryLogic
        Public ReadOnly Property Interests As InterestLogic
        Public ReadOnly Property Activities As ActivityLogic
        Public ReadOnly Property Campaigns As CampaignLogic
        Public ReadOnly Property Reports As ReportLogic
        Public ReadOnly Property Batches As BatchLogic

        Public Sub New(ByVal apiKey As String)
            Options = New MailChimpOptions(apiKey)
            Lists = New ListLogic(Options) : Members = New MemberLogic(Options) : MergeFields = New MergeFieldLogic(Options)
            ListSegments = New ListSegmentLogic(Options) : InterestCategories = New InterestCategoryLogic(Options)
            Interests = New InterestLogic(Options) : Activities = New ActivityLogic(Options) : Campaigns = New CampaignLogic(Options)
            Reports = New ReportLogic(Options) : Batches = New BatchLogic(Options)
        End Sub
    End Class
End Namespace

Namespace Mailchimp.Net.Exceptions
    ''' <summary>The service's error answer: its HTTP status, title and detail.</summary>
    Public Class MailChimpException
        Inherits Exception
        ''' <summary>
        ''' The title goes only into the message here; MailChimp.Net's exception also keeps the
        ''' title, type and instance as properties.
        ''' </summary>
        Public ReadOnly Property Status As Integer
        Public ReadOnly Property Detail As String

        Public Sub New(ByVal status As Integer, ByVal title As String, ByVal detail As String)
            MyBase.New(String.Format("{0} {1}: {2}", status, title, detail))
            Me.Status = status
            Me.Detail = detail
        End Sub
    End Class
End Namespace

Namespace Mailchimp.Net.Core
    Public Class MailChimpOptions
        Public ReadOnly Property ApiKey As String
        Public ReadOnly Property DataCenter As String
        Public ReadOnly Property BaseUrl As String

        Public Sub New(ByVal apiKey As String)
            Me.ApiKey = apiKey
            DataCenter = GetDataCenter(If(apiKey, ""))
            Dim server = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "MailChimpServerURL", Nothing))
            BaseUrl = If(String.IsNullOrEmpty(server), String.Format("https://{0}.api.mailchimp.com/3.0/", DataCenter), String.Format("{0}/{1}/3.0/", server.TrimEnd("/"c), DataCenter))
        End Sub
    End Class

    ''' <summary>A logic's requests: JSON in and out, enums as the API's names, an error answer thrown as
    ''' MailChimpException (the functions with an ex parameter return Nothing and set it instead).</summary>
    Public MustInherit Class BaseLogic
        Protected ReadOnly Options As MailChimpOptions
        Friend Shared ReadOnly Settings As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore, .Converters = {New DescriptionEnumConverter()}}

        Public Sub New(ByVal options As MailChimpOptions)
            Me.Options = options
        End Sub

        Protected Function SendGetRequest(Of T)(ByVal path As String, ByRef ex As Exception) As T
            Return Ask(Of T)("GET", path, Nothing, ex)
        End Function

        Protected Function Ask(Of T)(ByVal method As String, ByVal path As String, ByVal body As Object, ByRef ex As Exception, Optional ByVal hack As JsonStringHack = Nothing) As T
            Try
                Return [Call](Of T)(method, path, body, hack)
            Catch e As Exception
                ex = e
                Return Nothing
            End Try
        End Function

        ''' <summary>The answer as T (True for Boolean, whose answer has no body).</summary>
        Protected Function [Call](Of T)(ByVal method As String, ByVal path As String, Optional ByVal body As Object = Nothing, Optional ByVal hack As JsonStringHack = Nothing) As T
            Dim json As String = Nothing
            If body IsNot Nothing Then
                json = JsonConvert.SerializeObject(body, Settings)
                If hack IsNot Nothing Then json = json.Replace(hack.ToBeReplaced, hack.Replacement)
            End If
            Dim answer = Request(method, path, json)
            If GetType(T) Is GetType(Boolean) Then Return CType(CObj(True), T)
            Return If(answer = "", Nothing, JsonConvert.DeserializeObject(Of T)(answer, Settings))
        End Function

        ''' <summary>A page of items: the answer's array under the key, and its total_items.</summary>
        Protected Function Page(Of T)(ByVal path As String, ByVal key As String, ByRef total As Integer) As List(Of T)
            Dim o = [Call](Of JObject)("GET", path)
            total = CInt(If(o("total_items"), 0))
            Return o(key).ToObject(Of List(Of T))(JsonSerializer.Create(Settings))
        End Function

        Protected Function Paged(Of T)(ByVal path As String, ByVal key As String, ByRef ex As Exception, ByVal request As QueryableBaseRequest, Optional ByRef total As Integer = 0) As List(Of T)
            Try
                Return Page(Of T)(path & If(request Is Nothing, "", "?" & request.ToQueryString()), key, total)
            Catch e As Exception
                ex = e
                Return Nothing
            End Try
        End Function

        Private Function Request(ByVal method As String, ByVal path As String, ByVal body As String) As String
            Dim r = CType(WebRequest.Create(Options.BaseUrl & path), HttpWebRequest)
            r.Method = method
            r.Headers("Authorization") = "Basic " & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("anystring:" & Options.ApiKey))
            ' The connection is kept alive (HTTP's default): on one that is not, Mono closes it once it has read
            ' an answer without content, now and then before its own write of the request ended ("operation aborted").
            If body Is Nothing AndAlso method <> "GET" AndAlso method <> "DELETE" Then r.ContentLength = 0
            If body IsNot Nothing Then
                r.ContentType = "application/json"
                Dim bytes = Text.Encoding.UTF8.GetBytes(body)
                Using s = r.GetRequestStream()
                    s.Write(bytes, 0, bytes.Length)
                End Using
            End If
            Try
                Using answer = r.GetResponse(), reader As New IO.StreamReader(answer.GetResponseStream())
                    Return reader.ReadToEnd()
                End Using
            Catch e As WebException When e.Response IsNot Nothing
                Dim status = CInt(CType(e.Response, HttpWebResponse).StatusCode)
                Dim problem As JObject = Nothing
                Try
                    Using reader As New IO.StreamReader(e.Response.GetResponseStream())
                        problem = JObject.Parse(reader.ReadToEnd())
                    End Using
                Catch
                End Try
                Throw New Exceptions.MailChimpException(status, If(CStr(problem?("title")), e.Message), CStr(problem?("detail")))
            End Try
        End Function
    End Class

    ''' <summary>Enums as the API names them: a member's Description, else its name in lower case.</summary>
    Public Class DescriptionEnumConverter
        Inherits JsonConverter

        Public Overrides Function CanConvert(ByVal objectType As Type) As Boolean
            Return If(Nullable.GetUnderlyingType(objectType), objectType).IsEnum
        End Function

        Public Overrides Sub WriteJson(ByVal writer As JsonWriter, ByVal value As Object, ByVal serializer As JsonSerializer)
            Dim field = value.GetType().GetField(value.ToString())
            Dim d = CType(field?.GetCustomAttributes(GetType(ComponentModel.DescriptionAttribute), False).FirstOrDefault(), ComponentModel.DescriptionAttribute)
            writer.WriteValue(If(d?.Description, value.ToString().ToLowerInvariant()))
        End Sub

        Public Overrides Function ReadJson(ByVal reader As JsonReader, ByVal objectType As Type, ByVal existingValue As Object, ByVal serializer As JsonSerializer) As Object
            Dim t = If(Nullable.GetUnderlyingType(objectType), objectType)
            If reader.TokenType = JsonToken.Null Then Return Nothing
            If reader.TokenType = JsonToken.Integer Then Return [Enum].ToObject(t, reader.Value)
            Dim text = CStr(reader.Value)
            For Each f In t.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                Dim d = CType(f.GetCustomAttributes(GetType(ComponentModel.DescriptionAttribute), False).FirstOrDefault(), ComponentModel.DescriptionAttribute)
                If String.Equals(If(d?.Description, f.Name), text, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(f.Name, text, StringComparison.OrdinalIgnoreCase) Then Return f.GetValue(Nothing)
            Next
            Return If(Nullable.GetUnderlyingType(objectType) Is Nothing, Activator.CreateInstance(t), Nothing)
        End Function
    End Class
End Namespace
