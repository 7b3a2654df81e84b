' Stand-in for the remote services DataMap calls (update, templates, district, share, account/licence — the latter always refuses): one HTTP server on 127.0.0.1, and the setting (data\hosts.txt) that points the code's remote hosts at it.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Answers every remote address the add-in names, from the data files in the "data" folder beside
''' this assembly: data\version.xml (update), data\templates\&lt;ID&gt;.json (header, format, sample,
''' function and functionAPP parts), data\district.json (child districts by name). Shares POSTed to
''' templateshare/share are kept in <see cref="Shares"/>. Account and licence requests are always
''' refused with state 0 and a message.
''' </summary>
Public NotInheritable Class ReplacementServices

    Private Const Refusal As String = "<?xml version=""1.0"" encoding=""utf-8""?><result><state>0</state><message>本地替代服务不受理账户与授权请求，一律拒绝</message><days>0</days></result>"

    Private Shared ReadOnly gate As New Object
    Private Shared listener As HttpListener
    ' The address the hosts point at. It outlives Stop, because a prefix once registered stays.
    Private Shared target As String

    ''' <summary>The share bodies POSTed to templateshare/share, oldest first.</summary>
    Public Shared ReadOnly Shares As New List(Of String)

    ''' <summary>Starts the server on a free port and points the hosts listed in data\hosts.txt at it.</summary>
    Public Shared Sub Start()
        SyncLock gate
            If listener IsNot Nothing Then Exit Sub
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Dim baseUrl As String = "http://127.0.0.1:" & port & "/"
            listener = New HttpListener
            listener.Prefixes.Add(baseUrl)
            listener.Start()
            Dim loopThread As New Thread(AddressOf Serve)
            loopThread.IsBackground = True
            loopThread.Start(listener)
            target = baseUrl
            ' Every remote host now shares this one endpoint, and the code leaves some readers
            ' open, so the per-endpoint connection limit must not be the bottleneck.
            ServicePointManager.DefaultConnectionLimit = 1000
            PointHostsAt()
        End SyncLock
    End Sub

    Public Shared Sub [Stop]()
        SyncLock gate
            If listener Is Nothing Then Exit Sub
            listener.Close()
            listener = Nothing
        End SyncLock
    End Sub

    Private Shared ReadOnly Property DataDir As String
        Get
            Return Path.Combine(Path.GetDirectoryName(GetType(ReplacementServices).Assembly.Location), "data")
        End Get
    End Property

    ' The setting: each host named in data\hosts.txt, over http and https, goes to this server
    ' with its path and query kept.
    Private Shared Sub PointHostsAt()
        Dim creator As New LocalCreator
        For Each line As String In File.ReadAllLines(Path.Combine(DataDir, "hosts.txt"))
            Dim host As String = line.Trim()
            If host = "" Then Continue For
            WebRequest.RegisterPrefix("http://" & host & "/", creator)
            WebRequest.RegisterPrefix("https://" & host & "/", creator)
        Next
    End Sub

    Private Class LocalCreator
        Implements IWebRequestCreate
        Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            Return WebRequest.CreateDefault(New Uri(target.TrimEnd("/"c) & uri.PathAndQuery))
        End Function
    End Class

    Private Shared Sub Serve(state As Object)
        Dim l As HttpListener = state
        Do
            Dim context As HttpListenerContext
            Try
                context = l.GetContext()
            Catch ex As HttpListenerException
                Exit Do ' Stop closed the listener.
            Catch ex As ObjectDisposedException
                Exit Do
            End Try
            ThreadPool.QueueUserWorkItem(AddressOf Answer, context)
        Loop
    End Sub

    Private Shared Sub Answer(state As Object)
        Dim context As HttpListenerContext = state
        Dim status As Integer = HttpStatusCode.OK
        Dim type As String = "application/json"
        Dim body As String
        Try
            body = Route(context.Request, status, type)
        Catch ex As Exception
            status = HttpStatusCode.InternalServerError
            type = "text/plain"
            body = ex.Message
        End Try
        Dim bytes As Byte() = New UTF8Encoding(False).GetBytes(body)
        context.Response.StatusCode = status
        context.Response.ContentType = type & "; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Private Shared Function Route(request As HttpListenerRequest, ByRef status As Integer, ByRef type As String) As String
        Dim raw As String = request.RawUrl
        Dim pathPart As String = raw.Split("?"c)(0)
        Dim query As String = If(raw.Contains("?"), raw.Substring(raw.IndexOf("?"c) + 1), "")
        Dim seg As String() = pathPart.Trim("/"c).Split("/"c)

        If pathPart = "/datamap/version" Then
            type = "application/xml"
            Return File.ReadAllText(Path.Combine(DataDir, "version.xml"), Encoding.UTF8)
        End If

        If seg.Length = 3 AndAlso seg(0) = "datamap" AndAlso
            ((seg(1) = "user" AndAlso {"loginNew", "checkOnline", "recharge", "register", "retrievePWD"}.Contains(seg(2))) OrElse
             (seg(1) = "sms" AndAlso seg(2) = "sendAcode")) Then
            type = "application/xml"
            Return Refusal
        End If

        If seg.Length = 4 AndAlso seg(0) = "dmapapi" AndAlso seg(2) = "info" Then
            Select Case seg(1)
                Case "templateheader" : Return TemplatePart("header", seg(3))
                Case "templatefromat" : Return TemplatePart("format", seg(3))
                Case "templatesample" : Return TemplatePart("sample", seg(3))
                Case "templatefunction"
                    If seg(3).EndsWith("APP") Then Return TemplatePart("functionAPP", seg(3).Substring(0, seg(3).Length - 3))
                    Return TemplatePart("function", seg(3))
            End Select
        End If

        If pathPart = "/dmapapi/templateshare/share" Then
            If request.HttpMethod = "POST" Then
                Dim reader As New StreamReader(request.InputStream, Encoding.UTF8)
                Dim share As String = reader.ReadToEnd()
                SyncLock Shares
                    Shares.Add(share)
                End SyncLock
                Return "{""code"":0,""data"":null}"
            End If
            SyncLock Shares
                Return New JObject(New JProperty("code", 0), New JProperty("data", New JArray(Shares.ToArray()))).ToString(Formatting.None)
            End SyncLock
        End If

        If pathPart = "/v3/config/district" Then Return District(QueryValue(query, "keywords"))

        status = HttpStatusCode.NotFound
        type = "text/plain"
        Return "Not found: " & pathPart
    End Function

    ' One part of data\templates\<ID>.json as {code:0,data:<part>}; {code:1,data:null} when the
    ' template or the part is missing.
    Private Shared Function TemplatePart(part As String, id As String) As String
        Dim fileName As String = Path.Combine(DataDir, "templates", id & ".json")
        Dim data As JToken = Nothing
        If id <> "" AndAlso id.All(AddressOf Char.IsLetterOrDigit) AndAlso File.Exists(fileName) Then
            data = JObject.Parse(File.ReadAllText(fileName, Encoding.UTF8))(part)
        End If
        If data Is Nothing OrElse data.Type = JTokenType.Null Then Return "{""code"":1,""data"":null}"
        Return New JObject(New JProperty("code", 0), New JProperty("data", data)).ToString(Formatting.None)
    End Function

    ' The child districts of a name listed in data\district.json, in the shape of the AMap
    ' district reply; status "0" for any other name.
    Private Shared Function District(keyword As String) As String
        Dim tree As JObject = JObject.Parse(File.ReadAllText(Path.Combine(DataDir, "district.json"), Encoding.UTF8))
        Dim children As JToken = If(keyword Is Nothing, Nothing, tree(keyword))
        If children Is Nothing Then
            Return "{""status"":""0"",""info"":""INVALID_KEYWORDS"",""count"":""0"",""districts"":[]}"
        End If
        Dim names As New JArray(children.Select(Function(n) New JObject(New JProperty("name", n.ToString()))))
        Dim match As New JObject(New JProperty("name", keyword), New JProperty("districts", names))
        Return New JObject(New JProperty("status", "1"), New JProperty("info", "OK"), New JProperty("count", "1"),
                           New JProperty("districts", New JArray(match))).ToString(Formatting.None)
    End Function

    ' The UTF-8 percent-decoded value of one query parameter, or Nothing.
    Private Shared Function QueryValue(query As String, name As String) As String
        For Each pair As String In query.Split("&"c)
            Dim eq As Integer = pair.IndexOf("="c)
            If eq > 0 AndAlso pair.Substring(0, eq) = name Then
                Return Uri.UnescapeDataString(pair.Substring(eq + 1).Replace("+", " "))
            End If
        Next
        Return Nothing
    End Function

End Class
