' Stand-in for the web services the program queries: bar-navig.yandex.ru (ТИЦ, catalogue),
' yandex.ru/search/xml (Yandex.XML), www.dmoz.org, www.alexa.com, www.r01.ru whois, counter.yadro.ru.
' An HTTP proxy on 127.0.0.1 (reached through http_proxy) that computes each answer from the request
' and a data file of sites and pages; https comes as CONNECT and is served over TLS with a local CA's
' certificate. Options, as name=value arguments or [variables]: port=8118 [WEBSTUB_PORT],
' data=..\sites.xml [WEBSTUB_DATA], cert=file.p12 [WEBSTUB_CERT], pass= [WEBSTUB_CERT_PASS].
Module WebStub
    Private DataFile As String
    Private Cert As X509Certificate2
    Private ReadOnly Hits As New Dictionary(Of String, Integer)
    Private Const Xml = "text/xml; charset=utf-8", Txt = "text/plain; charset=utf-8", Decl = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf

    Function Opt(args As String(), name As String, def As String) As String
        Dim a = args.FirstOrDefault(Function(x) x.TrimStart("-"c).StartsWith(name & "="))
        If a IsNot Nothing Then Return a.Substring(a.IndexOf("=") + 1)
        Dim env = Environment.GetEnvironmentVariable("WEBSTUB_" & If(name = "pass", "CERT_PASS", name.ToUpperInvariant()))
        Return If(String.IsNullOrEmpty(env), def, env)
    End Function

    Sub Main(args As String())
        Dim port = Integer.Parse(Opt(args, "port", "8118"))
        DataFile = Path.GetFullPath(Opt(args, "data", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "sites.xml")))
        If Opt(args, "cert", "") <> "" Then Cert = New X509Certificate2(Opt(args, "cert", ""), Opt(args, "pass", ""))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("webstub: 127.0.0.1:" & port & ", data " & DataFile & If(Cert Is Nothing, ", no https", ", https"))
        Do
            Dim client = listener.AcceptTcpClient()
            Call New Thread(Sub() Serve(client)) With {.IsBackground = True}.Start()
        Loop
    End Sub

    ' The request line's words; the headers up to the empty line are read and dropped.
    Function ReadHead(s As Stream) As String()
        Dim sb As New StringBuilder
        Do
            Dim b = s.ReadByte()
            If b < 0 Then Exit Do
            sb.Append(ChrW(b))
        Loop Until sb.Length >= 4 AndAlso sb.ToString(sb.Length - 4, 4) = vbCrLf & vbCrLf
        Return sb.ToString().Split({vbCrLf}, StringSplitOptions.None)(0).Split(" "c)
    End Function

    Sub Serve(client As TcpClient)
        Try
            Using client
                Dim s As Stream = client.GetStream()
                Dim line = ReadHead(s)
                If line.Length < 2 Then Return
                Dim target = line(1)
                If line(0) = "CONNECT" Then
                    Dim host = target.Split(":"c)(0).ToLowerInvariant()
                    ' A CONNECT is tunnelled only to yandex.ru and its subdomains, and only when a
                    ' certificate is loaded; any other host gets a plain 404 answer on the proxy
                    ' connection, unlike a real HTTP proxy, which would open the tunnel to any
                    ' host it can reach.
                    If Cert Is Nothing OrElse Not ("." & host).EndsWith(".yandex.ru") Then Send(s, "404 Not Found", Txt, "Not found") : Return
                    Dim ok = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                    s.Write(ok, 0, ok.Length)
                    Dim ssl As New SslStream(s, False)
                    ssl.AuthenticateAsServer(Cert, False, SslProtocols.Tls12 Or SslProtocols.Tls11 Or SslProtocols.Tls, False)
                    s = ssl
                    ' Inside the tunnel only one request is read, and the host is taken from the
                    ' CONNECT line, whatever the request's own Host header says.
                    target = "https://" & host & ReadHead(s)(1)
                End If
                Console.WriteLine(line(0) & " " & target)
                Dim m = Regex.Match(target, "^https?://([^/:]+)(?::\d+)?([^?]*)\??(.*)$")
                Answer(s, m.Groups(1).Value.ToLowerInvariant(), m.Groups(2).Value, m.Groups(3).Value)
                s.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine("webstub: " & ex.Message)
        End Try
    End Sub

    Sub Send(s As Stream, status As String, type As String, body As Object)
        Dim b As Byte() = If(TypeOf body Is String, New UTF8Encoding(False).GetBytes(CStr(body)), body)
        ' Every answer carries Connection: close, and Serve closes the connection after one
        ' answer, so each connection serves only one request; a keep-alive client has to reconnect
        ' for its next one.
        Dim h = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: " & type & vbCrLf &
            "Content-Length: " & b.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        s.Write(h, 0, h.Length)
        s.Write(b, 0, b.Length)
        s.Flush()
    End Sub

    ' The site of a url or name: the host with any http://, https:// and www. in front removed.
    Function Bare(url As String) As String
        Dim s = If(url, "").Trim().ToLowerInvariant(), p As String
        Do
            p = {"http://", "https://", "www."}.FirstOrDefault(Function(x) s.StartsWith(x))
            If p IsNot Nothing Then s = s.Substring(p.Length)
        Loop While p IsNot Nothing
        Return s.Split("/?#:\&".ToCharArray())(0)
    End Function

    Sub Answer(s As Stream, host As String, path As String, query As String)
        Dim data = XDocument.Load(DataFile).Root
        ' Query parameters, decoded ("+" is a space); the first of a name wins.
        Dim q As New Dictionary(Of String, String)
        For Each kv In query.Split("&"c).Select(Function(p) p.Split({"="c}, 2)).Reverse()
            q(Uri.UnescapeDataString(kv(0).Replace("+", " "))) = Uri.UnescapeDataString(If(kv.Length = 2, kv(1), "").Replace("+", " ")).Trim()
        Next
        Dim arg = Function(k As String) If(q.ContainsKey(k), q(k), "")
        Dim where = Bare(host) & If(path.StartsWith("/siteinfo/"), "/siteinfo/", path)
        Dim site = Bare(arg("url") & arg("q") & arg("domain") & If(where = "alexa.com/siteinfo/", Uri.UnescapeDataString(path.Substring(10)), ""))
        Dim x = data.Elements("site").FirstOrDefault(Function(e) Bare(e.@name) = site AndAlso site <> "")
        Const Html = "text/html; charset=utf-8"
        Select Case where
            Case "bar-navig.yandex.ru/u" : Send(s, "200 OK", Xml, Bar(x, site))
            Case "dmoz.org/search/" : Send(s, "200 OK", Html, Dmoz(x, site))
            Case "alexa.com/siteinfo/" : Send(s, "200 OK", Html, Alexa(x, site))
            Case "r01.ru/whois/check-domain.php" : Send(s, "200 OK", Txt, Whois(x, site))
            Case "yandex.ru/search/xml", "xml.yandex.ru/search/xml" : Send(s, "200 OK", Xml, Search(data, arg))
            Case "counter.yadro.ru/hit"
                Dim u = Uri.UnescapeDataString(query).Split(";"c).LastOrDefault(Function(p) p.StartsWith("u"))
                Send(s, "200 OK", "image/png", Counter(Bare(If(u, " ").Substring(1))))
            Case Else : Send(s, "404 Not Found", Txt, "Not found")
        End Select
    End Sub

    ' ТИЦ: the first value= is the tcy's, rang 1 = under AGS; the topic and region only for a catalogued site.
    Function Bar(x As XElement, site As String) As String
        Return Decl & <urlinfo><%= If(x Is Nothing, Nothing, <url domain=<%= site %>>http://<%= site %>/</url>) %>
                          <tcy rang=<%= If(x?.@ags = "1", "1", "0") %> value=<%= If(x?.@tic, "0") %>/>
                          <%= If(x?.@topic = "", Nothing, {<topics><topic title=<%= x.@topic %> url=<%= "http://yaca.yandex.ru/yca/cy/ch/" & site & "/" %>/></topics>,
                              <textinfo>Тема: <%= x.@topic %>. Регион: <%= x.@region %></textinfo>}) %></urlinfo>.ToString().Replace(" />", "/>")
    End Function

    Function Page(title As String, body As XElement) As String
        Return "<!DOCTYPE html>" & vbLf & <html><head><meta charset="utf-8"/><title><%= title %></title></head><body><%= body %></body></html>.ToString()
    End Function

    Function Dmoz(x As XElement, site As String) As String
        Dim cat = If(x?.@dmoz, "").Trim("/"c)
        Return Page("Search: " & site, If(cat = "", <p>No Open Directory Project results found for <%= site %></p>,
            <ol><li><a href=<%= "http://" & site & "/" %>><%= site %></a> - <a href=<%= "/" & cat & "/" %>><%= cat.Replace("/", ": ") %></a></li></ol>))
    End Function

    ' The rank sits at //*[@id="traffic-rank-content"]/div/span[2]/div[1]/span/span/div/strong.
    Function Alexa(x As XElement, site As String) As String
        Dim rank As Long
        Dim shown = If(Long.TryParse(x?.@alexa, rank) AndAlso rank > 0, rank.ToString("#,0", Globalization.CultureInfo.InvariantCulture), "-")
        Return Page(site & " Site Overview", <section id="traffic-rank-content"><div><span>Global Rank</span><span><div><span><span><div>
            <strong class="metrics-data align-vmiddle"><%= shown %></strong></div></span></span></div></span></div></section>)
    End Function

    ' paid-till is yyyy.MM.dd, or +N days from today; free-date is 30 days later.
    Function Whois(x As XElement, site As String) As String
        Dim paid = If(x?.Attribute("paid-till")?.Value, "").Trim()
        If paid = "" Then Return "% " & site & vbLf & "No entries found for the selected source(s)." & vbLf
        Dim d = If(paid.StartsWith("+"), Date.Today.AddDays(Integer.Parse(paid)), Date.ParseExact(paid, "yyyy.MM.dd", Nothing))
        Return "domain:     " & site.ToUpperInvariant() & vbLf & "state:      REGISTERED, DELEGATED, VERIFIED" & vbLf &
            "paid-till:  " & d.ToString("yyyy.MM.dd") & vbLf & "free-date:  " & d.AddDays(30).ToString("yyyy.MM.dd") & vbLf
    End Function

    ' An 88x31 PNG with the hits counted so far for the site (one at a time: libgdiplus is not thread-safe).
    Function Counter(site As String) As Byte()
        SyncLock Hits
            Hits(site) = If(Hits.ContainsKey(site), Hits(site), 0) + 1
            Using bmp As New Bitmap(88, 31), g = Graphics.FromImage(bmp), ms As New MemoryStream, fmt As New StringFormat,
                  f As New Font(FontFamily.GenericSansSerif, 11, FontStyle.Bold, GraphicsUnit.Pixel)
                fmt.Alignment = StringAlignment.Center
                g.Clear(Color.FromArgb(40, 90, 160))
                g.DrawRectangle(Pens.White, 0, 0, 87, 30)
                g.DrawString(Hits(site) & vbLf & "хитов", f, Brushes.White, New RectangleF(0, 1, 88, 30), fmt)
                bmp.Save(ms, Imaging.ImageFormat.Png)
                Return ms.ToArray()
            End Using
        End SyncLock
    End Function

    Function Search(data As XElement, arg As Func(Of String, String)) As String
        Dim text = arg("query")
        Dim err = If(arg("user") = "", "31|Пользователь не зарегистрирован", If(arg("key") = "", "42|Ключ неверен",
                  If(text = "", "2|Задан пустой поисковый запрос", ""))).Split("|"c)
        If err.Length = 2 Then Return Decl & <yandexsearch version="1.0"><response><error code=<%= err(0) %>><%= err(1) %></error></response></yandexsearch>.ToString()
        ' groups-on-page, alone or inside groupby=attr="".mode=flat.groups-on-page=N.docs-in-group=1
        Dim m = Regex.Match("groups-on-page=" & arg("groups-on-page") & "&" & arg("groupby"), "groups-on-page=(\d+)")
        Dim groups = If(m.Success, Integer.Parse(m.Groups(1).Value), 10)
        Dim pages = data.Elements("page").ToList()
        Dim terms = text.Split("|"c).Select(Function(t) t.Trim()).ToList()
        Dim found As List(Of XElement)
        If terms.All(Function(t) t.StartsWith("url:", StringComparison.OrdinalIgnoreCase)) Then
            ' url: terms: the page at that address, or with /* every page under it (www. only where given).
            Dim urls = terms.Select(Function(t) t.Substring(4).ToLowerInvariant()).ToList()
            Dim addr = Function(p As XElement) Regex.Replace(p.@url.ToLowerInvariant(), "^\w+://", "")
            found = pages.Where(Function(p) urls.Any(Function(u) If(u.EndsWith("/*"), addr(p).StartsWith(u.TrimEnd("*"c)),
                                                                   addr(p).TrimEnd("/"c) = u.TrimEnd("/"c)))).ToList()
        Else
            ' Words: pages ranked by how often the query's words occur in title and text.
            Dim words = Regex.Matches(text.ToLowerInvariant(), "\w+").Cast(Of Match).Select(Function(w) w.Value).ToList()
            Dim score = Function(p As XElement) Regex.Matches((p.@title & " " & p.Value).ToLowerInvariant(), "\w+").Cast(Of Match).Count(Function(w) words.Contains(w.Value))
            found = pages.Where(Function(p) score(p) > 0).OrderByDescending(score).ToList()
        End If
        Dim shown = found.Take(groups).ToList()
        Dim doc = <yandexsearch version="1.0"><request><query><%= text %></query></request>
            <response date=<%= Date.UtcNow.ToString("yyyyMMdd'T'HHmmss") %>>
                <found priority="phrase"><%= found.Count %></found>
                <found priority="strict"><%= found.Count %></found>
                <found priority="all"><%= found.Count %></found>
                <results><grouping attr="" mode="flat" groups-on-page=<%= groups %> docs-in-group="1">
                    <page first=<%= Math.Min(1, shown.Count) %> last=<%= shown.Count %>>0</page>
                    <%= shown.Select(Function(p) <group><doc id=<%= "Z" & pages.IndexOf(p).ToString("X8") %>><url><%= p.@url %></url>
                        <domain><%= Regex.Match(p.@url, "^\w+://([^/:?#]+)").Groups(1).Value %></domain>
                        <title><%= p.@title %></title><headline><%= p.Value.Trim() %></headline></doc></group>) %>
                </grouping></results></response></yandexsearch>
        Return Decl & doc.ToString()
    End Function
End Module
