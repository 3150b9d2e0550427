' Stand-in for the two servers the program calls and that can't be reached here: the DNSPod API
' (POST /API/<command>, XML replies) and the portal (GET /yourip.asp, GET /ddns/). One account;
' domains and records are kept in memory while it runs.
' Usage: mono ApiStub.exe [port] [login_email login_password]   (defaults: 8053 user@example.com secret)
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text

Module ApiStub

    Class Rec
        Public Id, Name, Type, Line, Value, Mx, Ttl, UpdatedOn As String
    End Class

    Dim email As String = "user@example.com"
    Dim password As String = "secret"
    Dim nextId As Integer = 1
    Dim domains As New SortedDictionary(Of Integer, String)
    Dim records As New Dictionary(Of Integer, List(Of Rec))

    Sub Main(ByVal args As String())
        Dim port As String = If(args.Length > 0, args(0), "8053")
        If args.Length > 2 Then
            email = args(1)
            password = args(2)
        End If
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("listening on http://127.0.0.1:" & port & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                Handle(ctx)
            Catch ex As Exception
                Console.Error.WriteLine(ex)
                ctx.Response.StatusCode = 500
            End Try
            ctx.Response.Close()
        Loop
    End Sub

    Sub Handle(ByVal ctx As HttpListenerContext)
        Dim url As String = ctx.Request.Url.AbsolutePath
        If url.StartsWith("/API/") Then
            Dim body As String = New StreamReader(ctx.Request.InputStream, Encoding.ASCII).ReadToEnd()
            Reply(ctx, Encoding.UTF8, "text/xml", Api(url.Substring(5), Form(body)).ToString())
        ElseIf url = "/yourip.asp" Then
            Reply(ctx, Encoding.GetEncoding("gb2312"), "text/html", "<html><body>您的IP地址是：[" & ctx.Request.RemoteEndPoint.Address.ToString() & "]</body></html>")
        ElseIf url = "/ddns/" Then
            Reply(ctx, Encoding.UTF8, "text/html", File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ddns.html")))
        Else
            ctx.Response.StatusCode = 404
        End If
    End Sub

    Sub Reply(ByVal ctx As HttpListenerContext, ByVal enc As Encoding, ByVal type As String, ByVal text As String)
        Dim bytes As Byte() = enc.GetBytes(text)
        ctx.Response.ContentType = type & "; charset=" & enc.WebName
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub

    ' The form fields come percent-encoded; a missing field reads as Nothing.
    Function Form(ByVal body As String) As NameValueCollection
        Dim fields As New NameValueCollection()
        For Each pair As String In body.Split("&"c)
            Dim kv As String() = pair.Split(New Char() {"="c}, 2)
            fields(kv(0)) = If(kv.Length > 1, Uri.UnescapeDataString(kv(1)), "")
        Next
        Return fields
    End Function

    Function Status(ByVal code As Integer, ByVal message As String, Optional ByVal data As XElement = Nothing) As XElement
        Return <dnspod><status><code><%= code %></code><message><%= message %></message></status><%= data %></dnspod>
    End Function

    Function Api(ByVal command As String, ByVal f As NameValueCollection) As XElement
        If f("login_email") <> email OrElse f("login_password") <> password Then Return Status(-1, "登录失败，E-Mail或密码错误")
        Dim domainId As Integer
        Select Case command
            Case "Domain.List"
                Return Status(1, "操作成功", <domains><%= From d In domains Select <domain><id><%= d.Key %></id><name><%= d.Value %></name></domain> %></domains>)
            Case "Domain.Create"
                If f("domain") = "" Then Return Status(-2, "域名不能为空")
                If domains.ContainsValue(f("domain")) Then Return Status(-3, "域名已经存在")
                domainId = nextId
                nextId += 1
                domains(domainId) = f("domain")
                records(domainId) = New List(Of Rec)
                Return Status(1, "域名添加成功", <domain><id><%= domainId %></id></domain>)
        End Select

        If Not Integer.TryParse(f("domain_id"), domainId) OrElse Not domains.ContainsKey(domainId) Then Return Status(-4, "域名ID错误")
        Dim list As List(Of Rec) = records(domainId)
        Select Case command
            Case "Domain.Remove"
                domains.Remove(domainId)
                records.Remove(domainId)
                Return Status(1, "域名删除成功")
            Case "Record.List"
                ' Every record is listed with enabled 1, because Rec keeps no such flag; the real
                ' DNSPod API reports 0 for a paused record.
                Return Status(1, "操作成功", <records><%= From r In list Select
                    <record><id><%= r.Id %></id><name><%= r.Name %></name><type><%= r.Type %></type><line><%= r.Line %></line><value><%= r.Value %></value><mx><%= r.Mx %></mx><ttl><%= r.Ttl %></ttl><enabled>1</enabled><updated_on><%= r.UpdatedOn %></updated_on></record> %></records>)
            Case "Record.Create", "Record.Modify", "Record.Remove"
                Dim rec As Rec = Nothing
                If command <> "Record.Create" Then
                    rec = list.Find(Function(r) r.Id = f("record_id"))
                    If rec Is Nothing Then Return Status(-5, "记录ID错误")
                End If
                If command = "Record.Remove" Then
                    list.Remove(rec)
                    Return Status(1, "记录删除成功")
                End If
                Dim problem As String = CheckRecord(f)
                If problem <> "" Then Return Status(-6, problem)
                If rec Is Nothing Then
                    rec = New Rec With {.Id = nextId.ToString()}
                    nextId += 1
                    list.Add(rec)
                End If
                rec.Name = f("sub_domain")
                rec.Type = f("record_type")
                rec.Line = f("record_line")
                rec.Value = f("value")
                rec.Mx = If(f("mx"), "0")
                rec.Ttl = f("ttl")
                rec.UpdatedOn = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                Return Status(1, If(command = "Record.Create", "记录添加成功", "记录修改成功"), <record><id><%= rec.Id %></id></record>)
        End Select
        Return Status(-7, "未知的命令")
    End Function

    Function CheckRecord(ByVal f As NameValueCollection) As String
        If f("sub_domain") = "" Then Return "主机记录不能为空"
        If f("value") = "" Then Return "记录值不能为空"
        If Not InRange(f("record_type"), 1, 7) Then Return "记录类型错误"
        If Not InRange(f("record_line"), 1, 4) Then Return "线路类型错误"
        If Not InRange(f("ttl"), 1, 604800) Then Return "TTL的值不能小于1或者大于604800"
        Return ""
    End Function

    Function InRange(ByVal text As String, ByVal low As Integer, ByVal high As Integer) As Boolean
        Dim n As Integer
        Return Integer.TryParse(text, n) AndAlso n >= low AndAlso n <= high
    End Function

End Module
