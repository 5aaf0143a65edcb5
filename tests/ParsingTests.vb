Imports System.Net
Imports System.Text

''' <summary>Module1's page download and parsing rules.</summary>
Public Class ParsingTests
    ''' <summary>A page in the given charset with the given header, served once on 127.0.0.1: the
    ''' meta tag wins over the header, a commented-out one counts for nothing, UTF-8 is the default,
    ''' also for a charset that does not exist.</summary>
    <Theory>
    <InlineData("text/html; charset=utf-8", "<meta charset=""windows-1251"">", "windows-1251")>
    <InlineData("text/html; charset=windows-1251", "", "windows-1251")>
    <InlineData("text/html", "<meta http-equiv=""Content-Type"" content=""text/html; charset=koi8-r"">", "koi8-r")>
    <InlineData("text/html", "", "utf-8")>
    <InlineData("text/html; charset=windows-1251", "<!-- <meta charset=""koi8-r""> -->", "windows-1251")>
    <InlineData("text/html", "<meta charset=""no-such-charset"">", "utf-8")>
    Public Sub DownloadPageContentChoosesCharset(type As String, head As String, charset As String)
        Dim free As New Sockets.TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim url = "http://127.0.0.1:" & CType(free.LocalEndpoint, IPEndPoint).Port & "/"
        free.Stop()
        Using l As New HttpListener
            l.Prefixes.Add(url)
            l.Start()
            Dim serve = Threading.Tasks.Task.Run(
                Sub()
                    Dim c = l.GetContext()
                    Dim b = Encoding.GetEncoding(charset).GetBytes("<html><head>" & head & "</head><body>Привет, мир</body></html>")
                    c.Response.ContentType = type
                    c.Response.OutputStream.Write(b, 0, b.Length)
                    c.Response.Close()
                End Sub)
            ' Mono's proxy from http_proxy leaves loopback addresses alone.
            Assert.Contains("Привет, мир", DownloadPageContent(url))
            serve.Wait()
        End Using
    End Sub

    <Fact>
    Public Sub ParsersTakeTheirValues()
        Assert.Equal("a b c", RemoveHtmlComments("a<!--" & vbLf & "x -->b<!--y--!>c"))
        Dim bar = "<urlinfo><tcy rang=""1"" value=""50""/></urlinfo>"
        Assert.Equal("50", tiss(bar))
        Assert.Equal("1", ags(bar))
        Assert.Null(tiss("<urlinfo/>"))
        Assert.Null(ags("<urlinfo/>"))
        Assert.Equal("2026.01.29", datadomenreg("state: REGISTERED" & vbLf & "paid-till:  2026.01.29" & vbLf & "free-date:  2026.02.28"))
        Assert.Null(datadomenreg("No entries found"))
        Assert.Equal("https://www.site.ru", GetDomen("https://www.site.ru/page?x=1"))
        Assert.Equal("a-b.c.com", GetDomen("see http://a-b.c.com/x"))
        Assert.Equal("", GetDomen("нет домена"))
    End Sub
End Class
