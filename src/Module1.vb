' Downloads web pages and reads single values out of page text, and loads Excel worksheets into
' DataTables. DownloadPageContent picks the text encoding in this order: the caller's encoding,
' then a charset in the page's meta tags, then the Content-Type header, then UTF-8. Each regex
' extractor returns the HTML-decoded text of its first match, or Nothing. LoadDataKey and
' LoadDataTop each read one worksheet through the ACE OLE DB provider and also store the result in
' a module-level field.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Net
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security

Module Module1

    ''' <summary>
    ''' Holds the last table read by LoadDataKey, and dtop does the same for LoadDataTop; a failed
    ''' open leaves the field unchanged.
    ''' </summary>
    Public dtt As DataTable
    Public dtop As DataTable
    ''' <summary>
    ''' Each comment becomes one space so the text around it is not joined together; the lazy .*?
    ''' stops at the first closing marker, Singleline lets a comment span lines, and the optional !
    ''' also accepts --!&gt;.
    ''' </summary>
    Public Function RemoveHtmlComments(Page As String) As String
        Return Regex.Replace(Page, "<!--.*?--!?>", " ",
           RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    End Function

    '  Проверка сертификата сервера
    Public Function AcceptValidCertifications(sender As Object, certification As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
        ' DownloadPageContent assigns this callback to ServicePointManager, so it applies to the
        ' whole process; a certificate is accepted only when no policy errors were reported.
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function

    '  Загрузка страницы в строку.
    '  PageEncoding:
    '  Если указано, будем выкачивать в эту кодировку.
    '  Если не указано, скачиваем как Ascii и ищем <meta charset="utf-8">.
    '  Если не найдем, попытаемся захватить кодировку из ответа (хедер content type).
    '  Если и там не найдем, будем считать UTF8
    Public Function DownloadPageContent(Url As String, Optional PageEncoding As System.Text.Encoding = Nothing) As String
        '  Скачиваем страницу
        ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptValidCertifications
        Dim PageBytes() As Byte
        Dim Type As String
        ' Each call uses a new WebClient with a browser-like User-Agent, and the Content-Type
        ' header is kept in Type for the charset search below.
        Using Client As New WebClient
            Try
                Client.Headers.Add(HttpRequestHeader.UserAgent, "Mozilla/5.0 (Windows NT 6.1; WOW64) AppleWebKit/537.31 (KHTML, like Gecko) Chrome/26.2.9999.797 Safari/537.31")
                PageBytes = Client.DownloadData(Url)
                Type = Client.ResponseHeaders(HttpResponseHeader.ContentType)
            Catch ex As WebException
                '  Сервер может ответить ошибкой,
                '  но страницу скачать все таки можно
                If ex.Response Is Nothing Then Throw
                ' Reached for HTTP error statuses that still carry a response, so an error page is
                ' decoded and returned like a normal page; failures without a response are
                ' rethrown.
                Using responce = ex.Response
                    Type = responce.Headers(HttpResponseHeader.ContentType)
                    Using MStr = responce.GetResponseStream()
                        Using Reder As New MemoryStream
                            MStr.CopyTo(Reder)
                            PageBytes = Reder.ToArray()
                        End Using
                    End Using
                End Using
            End Try
        End Using
        '  Если кодировка указана, используем её и выходим.
        If PageEncoding IsNot Nothing Then Return PageEncoding.GetChars(PageBytes)
        '  Поищем по метатегам
        Dim AsciiPage As String = RemoveHtmlComments(System.Text.Encoding.ASCII.GetChars(PageBytes))
        ' Reading the bytes as ASCII is enough here because charset declarations are ASCII text,
        ' and comments were removed first so a commented-out tag is ignored. The pattern matches
        ' both <meta charset="utf-8"> and content="text/html; charset=windows-1251".
        Dim r As Match = System.Text.RegularExpressions.Regex.Match(AsciiPage, "<meta\s+[^>]*?charset\s*=\s*[""']?([-\w]+)",
            RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If r.Success Then
            Type = r.Groups(1).Value
        Else
            '  Не найдено в теге charset, поищем в ответе сервера
            If Type IsNot Nothing Then
                ' A header such as text/html; charset=UTF-8 yields UTF-8, while a header without a
                ' charset sets Type to Nothing.
                r = System.Text.RegularExpressions.Regex.Match(Type, "charset\s*=\s*([^,;\s]+)", RegexOptions.IgnoreCase)
                If r.Success Then
                    Type = r.Groups(1).Value
                Else
                    Type = Nothing
                End If
            End If
        End If
        '  UTF-8 по умолчанию, и для кодировки, которой нет.
        Try
            ' A Nothing type falls back to UTF-8, and a name GetEncoding rejects throws
            ' ArgumentException, which also ends in UTF-8.
            Return System.Text.Encoding.GetEncoding(If(Type, "UTF-8")).GetChars(PageBytes)
        Catch ex As ArgumentException
            Return System.Text.Encoding.UTF8.GetChars(PageBytes)
        End Try
    End Function

    Public Function tiss(ByVal Page As String) As String
        ' The \s* on each side of the lazy group trims the captured value; ags, alexareg and
        ' datadomenreg work the same way with other markers.
        Dim r As Match = System.Text.RegularExpressions.Regex.Match(Page, "value=""\s*(.*?)\s*""/>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If r.Success Then
            Return WebUtility.HtmlDecode(r.Groups(1).Value)
        Else
            Return Nothing
        End If
    End Function
    ' Индекс Цитирования
    Public Function ags(ByVal page As String) As String
        Dim r As Match = Regex.Match(page, "rang=""\s*(.*?)\s*"" value", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If r.Success Then
            Return WebUtility.HtmlDecode(r.Groups(1).Value)
        Else
            Return Nothing
        End If
    End Function
    ' Ранг Алексы
    Public Function alexareg(ByVal page As String) As String
        Dim r As Match = Regex.Match(page, "metrics-data align-vmiddle"">\s*(.*?)\s*</strong>", RegexOptions.IgnoreCase Or
                                      RegexOptions.Singleline)
        If r.Success Then
            Return Net.WebUtility.HtmlDecode(r.Groups(1).Value)
        Else
            Return Nothing
        End If
    End Function
    Public Function datadomenreg(ByVal page As String) As String
        ' Singleline lets the value span line breaks, and the capture ends at the first free-date
        ' after paid-till:.
        Dim r As Match = Regex.Match(page, "paid-till:\s*(.*?)\s*free-date", RegexOptions.IgnoreCase Or
                                      RegexOptions.Singleline)
        If r.Success Then
            Return WebUtility.HtmlDecode(r.Groups(1).Value)
        Else
            Return Nothing
        End If
    End Function
    Public Function LoadDataKey(iPath As String, iShtName2 As String) As DataTable
        ' HDR=YES makes the first row of the sheet the column names.
        Dim strCon2 As String = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & iPath & "; Extended Properties=""Excel 12.0 Xml; HDR=YES"";"
        Using connection2 As OleDbConnection = New OleDbConnection(strCon2)
            Try
                ' Any failure to open the connection shows a message box and returns Nothing
                ' instead of throwing.
                connection2.Open()
            Catch
                MsgBox("Не знаю такой версии Excel")
                Return Nothing

            End Try
            ' The $ suffix selects the whole worksheet, and removing ] stops the name from closing
            ' the brackets early.
            Dim command2 As OleDbCommand = New OleDbCommand("Select * From [" & Replace(iShtName2, "]", "") & "$]", connection2)
            Dim adp2 As OleDbDataAdapter = New OleDbDataAdapter(command2)
            dtt = New DataTable
            adp2.Fill(dtt)
            connection2.Close()
            Return dtt
        End Using
    End Function

    Public Function LoadDataTop(iPath As String, ListTop As String) As DataTable
        Dim strcontop As String = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & iPath & "; Extended Properties=""Excel 12.0 Xml; HDR=YES"";"
        Using connectiontop As OleDbConnection = New OleDbConnection(strcontop)
            Try
                connectiontop.Open()
            Catch
                MsgBox("Не знаю такой версии Excel")
                Return Nothing

            End Try
            Dim commandtop As OleDbCommand = New OleDbCommand("Select * From [" & Replace(ListTop, "]", "") & "$]", connectiontop)
            Dim adptop As OleDbDataAdapter = New OleDbDataAdapter(commandtop)
            dtop = New DataTable
            adptop.Fill(dtop)
            connectiontop.Close()
            Return dtop
        End Using
    End Function
    ' Парсим домен из ссылки
    Public Function GetDomen(ByRef _url As String) As String
        Dim _domen As Text.RegularExpressions.Regex = New Text.RegularExpressions.Regex("(https://)?(www.)?([A-Z0-9\-a-z]+\.){1,}([A-Za-z]{2,})")
        Dim _match As Text.RegularExpressions.Match = _domen.Match(_url)

        Return _match.Groups(0).Value
    End Function
    ' Мнимое удаление ошибки
    Public Function errorValid(ByVal html As String) As String
        Try
            Dim toReplace As Dictionary(Of String, String) =
            New Dictionary(Of String, String)()
            toReplace.Add(vbCrLf, "")
            toReplace.Add(vbLf, "")
            toReplace.Add(vbCr, "")

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Module
