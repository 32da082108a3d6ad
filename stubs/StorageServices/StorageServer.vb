' Stand-in for the file-storage web services (Dropbox's and OneDrive's REST services), which can't be
' had here: one HTTP server on this machine (localhost, a free port) that keeps the files it is sent
' in a folder of its own and lists, describes, shares and deletes them. Start points the settings
' under HKCU\Software\Fenmelix (DropboxServerURL, OneDriveServerURL) at it. Sign-in is not rebuilt:
' the token service hands a token to any code.
Imports System.Net
Imports Microsoft.Win32
Imports Newtonsoft.Json.Linq

Namespace StorageServices
    Public Class StorageServer
        Implements IDisposable

        Public Const SettingsKey As String = "HKEY_CURRENT_USER\Software\Fenmelix"
        ''' <summary>The server's address, e.g. "http://localhost:40123" (no final slash).</summary>
        Public ReadOnly Property Url As String
        ''' <summary>The folder holding the stored files: "dropbox" and "onedrive" below it.</summary>
        Public ReadOnly Property Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "storage-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly Listener As New HttpListener()

        Public Shared Function Start() As StorageServer
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Return New StorageServer("http://localhost:" & port)
        End Function

        Private Sub New(ByVal url As String)
            Me.Url = url
            IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "dropbox"))
            IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "onedrive", "Public"))
            Listener.Prefixes.Add(url & "/")
            Listener.Start()
            RequestLoop.Start(Listener, AddressOf Answer)
            Registry.SetValue(SettingsKey, "DropboxServerURL", url & "/dropbox")
            Registry.SetValue(SettingsKey, "OneDriveServerURL", url & "/onedrive")
        End Sub

        Private Sub Answer(ByVal context As HttpListenerContext)
            Dim reply = If(context.Request.Url.AbsolutePath.StartsWith("/dropbox/"), Dropbox(context), OneDrive(context))
            If reply Is Nothing Then
                context.Response.StatusCode = 404
            ElseIf reply.Type <> JTokenType.Bytes Then
                Dim bytes = Text.Encoding.UTF8.GetBytes(reply.ToString())
                context.Response.ContentType = "application/json"
                context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            End If
        End Sub

        ''' <summary>The body of an upload: the file part of a multipart form, else the whole body.</summary>
        Private Shared Function Body(ByVal request As HttpListenerRequest) As Byte()
            Dim data As Byte()
            Using m As New IO.MemoryStream()
                request.InputStream.CopyTo(m)
                data = m.ToArray()
            End Using
            If request.ContentType Is Nothing OrElse Not request.ContentType.StartsWith("multipart/") Then Return data
            Dim boundary = System.Text.Encoding.ASCII.GetBytes(vbCrLf & "--" & request.ContentType.Split("="c).Last().Trim(""""c))
            Dim raw = System.Text.Encoding.GetEncoding(28591).GetString(data)
            Dim start = raw.IndexOf(vbCrLf & vbCrLf) + 4
            Dim finish = raw.IndexOf(System.Text.Encoding.ASCII.GetString(boundary), start)
            Return data.Skip(start).Take(finish - start).ToArray()
        End Function

        ' Dropbox (core API, version 1): /dropbox/1/metadata/dropbox<path>, /dropbox/1/files_put/dropbox<path>,
        ' /dropbox/1/files/dropbox<path> (the content), /dropbox/1/shares/dropbox<path>,
        ' /dropbox/1/fileops/delete?path=, /dropbox/1/oauth/request_token and access_token.
        Private Function Dropbox(ByVal context As HttpListenerContext) As JToken
            Dim request = context.Request
            Dim route = request.Url.AbsolutePath.Substring("/dropbox/1/".Length)
            ' Both OAuth steps answer here with a fresh JSON object, whatever the request carries;
            ' Dropbox's OAuth 1 token endpoints answer with a form-encoded body
            ' (oauth_token_secret=…&oauth_token=…) instead.
            If route.StartsWith("oauth/") Then Return New JObject From {{"oauth_token", Guid.NewGuid().ToString("N")}, {"oauth_token_secret", Guid.NewGuid().ToString("N")}}
            Dim remote = If(route.StartsWith("fileops/"), request.QueryString("path"), "/" & String.Join("/", route.Split("/"c).Skip(2).Select(AddressOf Uri.UnescapeDataString)))
            remote = "/" & remote.Trim("/"c)
            Dim local = IO.Path.Combine(Folder, "dropbox" & remote.Replace("/"c, IO.Path.DirectorySeparatorChar).TrimEnd(IO.Path.DirectorySeparatorChar))
            Select Case route.Split("/"c)(0)
                Case "files_put"
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(local))
                    IO.File.WriteAllBytes(local, Body(request))
                Case "files"
                    If Not IO.File.Exists(local) Then Return Nothing
                    Dim bytes = IO.File.ReadAllBytes(local)
                    context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                    Return New JValue(bytes)
                Case "fileops"
                    If IO.Directory.Exists(local) Then
                        IO.Directory.Delete(local, True)
                    ElseIf IO.File.Exists(local) Then
                        IO.File.Delete(local)
                    Else
                        Return Nothing
                    End If
                    Return New JObject From {{"path", remote}, {"is_deleted", True}}
                Case "shares"
                    If Not IO.File.Exists(local) AndAlso Not IO.Directory.Exists(local) Then Return Nothing
                    ' The link here is the file's raw content address, with no expires field;
                    ' Dropbox's shares call answers with a url and an expires time, and its url
                    ' opens a preview page rather than the content itself.
                    Return New JObject From {{"url", Url & "/dropbox/1/files/dropbox" & remote}}
            End Select
            Return DropboxEntry(remote, local, True)
        End Function

        Private Function DropboxEntry(ByVal remote As String, ByVal local As String, ByVal list As Boolean) As JObject
            Dim isDir = IO.Directory.Exists(local)
            If Not isDir AndAlso Not IO.File.Exists(local) Then Return Nothing
            ' Each entry here carries only path, is_dir, is_deleted, size, modified and, for a
            ' listed folder, contents. Its size is always an exact count such as "2048 bytes", and
            ' modified is an ISO 8601 UTC time. Dropbox's metadata gives a rounded size such as
            ' "2KB" with the exact count in a separate bytes field, a modified date in RFC 1123
            ' form, and rev and root fields as well.
            Dim entry As New JObject From {{"path", remote}, {"is_dir", isDir}, {"is_deleted", False},
                {"size", If(isDir, "0 bytes", New IO.FileInfo(local).Length & " bytes")},
                {"modified", IO.File.GetLastWriteTimeUtc(local).ToString("yyyy-MM-ddTHH:mm:ssZ")}}
            If isDir AndAlso list Then
                entry("contents") = New JArray(IO.Directory.GetFileSystemEntries(local).OrderBy(Function(p) p).Select(Function(p) DropboxEntry(remote.TrimEnd("/"c) & "/" & IO.Path.GetFileName(p), p, False)))
            End If
            Return entry
        End Function

        ' OneDrive (Live Connect, version 5.0): /onedrive/v5.0/<id> (an item), /onedrive/v5.0/<id>/files
        ' (GET lists a folder, POST uploads into it), DELETE /onedrive/v5.0/<id>, and the token service
        ' /onedrive/oauth20_token.srf. /me/skydrive is the root folder; an item's id is its kind, the
        ' account ("me") and its path below the root ("folder.me.Docs", "file.me.Docs!a.txt"); its link
        ' names the account and the path (cid, resid).
        Private Function OneDrive(ByVal context As HttpListenerContext) As JToken
            Dim request = context.Request
            Dim route = request.Url.AbsolutePath.Substring("/onedrive/".Length).Trim("/"c)
            ' The sign-in page signs anyone in: it sends the browser on to the add-on's address with a code.
            If route.EndsWith("oauth20_authorize.srf") Then
                context.Response.Redirect(request.QueryString("redirect_uri") & "?code=" & Guid.NewGuid().ToString("N"))
                Return New JValue(New Byte() {})
            End If
            If route.EndsWith("oauth20_desktop.srf") Then Return New JObject()
            If route.EndsWith("oauth20_token.srf") Then Return New JObject From {{"access_token", Guid.NewGuid().ToString("N")}, {"refresh_token", Guid.NewGuid().ToString("N")}, {"expires_in", 3600}, {"token_type", "bearer"}}
            Dim parts = route.Substring("v5.0/".Length).Split("/"c).Select(AddressOf Uri.UnescapeDataString).ToList()
            Dim files = parts.Last() = "files"
            If files Then parts.RemoveAt(parts.Count - 1)
            Dim id = String.Join("/", parts)
            Dim relative = If(id.ToLowerInvariant() = "me/skydrive" OrElse Not id.Contains(".me."), "", id.Substring(id.IndexOf(".me.") + 4).Replace("!"c, "/"c))
            If relative = "root" Then relative = ""
            Dim local = IO.Path.Combine(Folder, "onedrive", relative.Replace("/"c, IO.Path.DirectorySeparatorChar))
            If request.HttpMethod = "DELETE" Then
                If IO.Directory.Exists(local) Then IO.Directory.Delete(local, True) Else If IO.File.Exists(local) Then IO.File.Delete(local) Else Return Nothing
                Return New JObject()
            End If
            If files AndAlso request.HttpMethod = "POST" Then
                If Not IO.Directory.Exists(local) Then Return Nothing
                Dim name = If(request.QueryString("name"), request.Headers("filename")?.Trim(""""c))
                IO.File.WriteAllBytes(IO.Path.Combine(local, name), Body(request))
                Return OneDriveEntry(relative.TrimEnd("/"c) & If(relative = "", "", "/") & name)
            End If
            If files Then
                If Not IO.Directory.Exists(local) Then Return Nothing
                Return New JObject From {{"data", New JArray(IO.Directory.GetFileSystemEntries(local).OrderBy(Function(p) p).Select(Function(p) OneDriveEntry(If(relative = "", "", relative & "/") & IO.Path.GetFileName(p))))}}
            End If
            Return OneDriveEntry(relative)
        End Function

        Private Function OneDriveEntry(ByVal relative As String) As JObject
            Dim local = IO.Path.Combine(Folder, "onedrive", relative.Replace("/"c, IO.Path.DirectorySeparatorChar))
            Dim isDir = IO.Directory.Exists(local)
            If Not isDir AndAlso Not IO.File.Exists(local) Then Return Nothing
            Dim resid = If(relative = "", "root", relative.Replace("/"c, "!"c))
            Dim id = If(isDir, "folder.me.", "file.me.") & resid
            Dim parent = If(relative = "", Nothing, If(relative.Contains("/"), "folder.me." & relative.Substring(0, relative.LastIndexOf("/"c)).Replace("/"c, "!"c), "folder.me.root"))
            Dim time = IO.File.GetLastWriteTimeUtc(local).ToString("yyyy-MM-ddTHH:mm:ssZ")
            Return New JObject From {{"id", id}, {"name", If(relative = "", "OneDrive", IO.Path.GetFileName(local))},
                {"type", If(isDir, "folder", "file")}, {"size", If(isDir, 0L, New IO.FileInfo(local).Length)},
                {"parent_id", parent}, {"link", Url & "/onedrive/redir?cid=me&resid=" & Uri.EscapeDataString(resid)},
                {"shared_with", New JObject From {{"access", If(relative = "Public" OrElse relative.StartsWith("Public/"), "Public", "Just me")}}},
                {"created_time", IO.File.GetCreationTimeUtc(local).ToString("yyyy-MM-ddTHH:mm:ssZ")}, {"updated_time", time}}
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Listener.Close()
        End Sub
    End Class
End Namespace
