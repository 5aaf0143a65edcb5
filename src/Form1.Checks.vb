' Checks a list of sites and search keywords. Each routine takes a domain or phrase from a grid
' row, fetches a web page or XML search result for it, pulls out one figure, writes it into a
' fixed column and colors the change against the previously stored value. The per-row routines
' take their row from the shared StrokaAll field, so a caller must set it before each call; they
' fetch pages through DownloadPageContent and RemoveHtmlComments. The keyword routines need
' xmlkey, regionsait, xmlname and namedomen to be filled in first. They locate namedomen among the
' result domains by exact string match.
Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports HtmlAgilityPack
Imports System.Globalization
Imports System.Data.SqlClient
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Linq
Imports System.Net.Mail
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each click adds another image column, then downloads an image for every row's domain into
    ''' it, so clicking twice leaves two counter columns.
    ''' </summary>
    Private Sub ToolStripButton5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Dim cont As New DataGridViewImageColumn
        With cont
            .HeaderText = "Счетчик"
        End With
        DataGridView1.Columns.Add(cont)

        Dim wclient As New WebClient
        Dim ms As MemoryStream

        For ff = 0 To DataGridView1.RowCount - 1
            ' The domain from column 0 is appended to a fixed query string, and the response bytes
            ' are read as an image.
            Dim q As String = "http://counter.yadro.ru/hit?t22.1;r;s1920*1080*24;uhttp%3A//" & DataGridView1(0, ff).Value

            ms = New MemoryStream(wclient.DownloadData(q))

            ' The images go into the image column just added. Each is a copy, which needs no stream
            ' behind it once ms is disposed.
            Using img As New Bitmap(ms)
                DataGridView1(cont.Index, ff).Value = New Bitmap(img)
            End Using
            wclient.Dispose()
            ms.Dispose()

        Next

    End Sub

    ''' <summary>
    ''' Finds the registration expiry for the StrokaAll row's domain and stores the days remaining
    ''' in column 11.
    ''' </summary>
    Sub EndDomen_Click()
        '******* БЕРЕМ ПЕРВОЕ ЗРАЩЕНИЕ ФУНКЦИИ

        Dim s As String = DataGridView1(0, StrokaAll).Value

        Dim result As String
        s = s.Replace("www.", "")

        result = "http://www.r01.ru/whois/check-domain.php?domain=" & s
        result = RemoveHtmlComments(DownloadPageContent(result, Nothing))
        result = datadomenreg(result)
        Try
            Dim str1 As String
            Dim date1 As Date
            ' The date text from datadomenreg is split on dots into three parts, and "a.b.c"
            ' becomes the literal "#a/b/c#" for CDate. A result without three parts, or one that
            ' does not parse, lands in the Catch and leaves column 11 unchanged.
            Dim str() As String = result.Split("."c)

            str1 = "#" & str(0) & "/" & str(1) & "/" & str(2) & "#"
            date1 = CDate(str1)
            ' The day count runs from today to the expiry. An expiry already past gives a negative
            ' number, which is also under 60 and so turns red.
            DataGridView1(11, StrokaAll).Value = DateDiff(DateInterval.Day, Now.Date, date1)
            If (DataGridView1(11, StrokaAll).Value < 60) Then
                DataGridView1(11, StrokaAll).Style.ForeColor = Color.Red
            End If
            StatusLabel1.Text = "Проверена строка - До окончания домена = " & StrokaAll + 1
            Me.Refresh()
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the search position of every keyword row in DataGridView2 and then summarizes the
    ''' positions into DataGridView4.
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Dim line2, line1, line0 As Int32
        line2 = 0
        line1 = 0
        line0 = 0
        Dim namedataweb As String
        Dim dataweb() As String
        dataweb = Split(DateString, "-")
        ' DateString is month-day-year, so the header comes out as day.month.year-minus-2000. The
        ' subtraction drops a leading zero, unlike the day and month parts.
        namedataweb = dataweb(1) & "." & dataweb(0) & "." & dataweb(2) - 2000
        ' Today's column is added only when column 2 does not already carry today's header, so a
        ' second run on the same day overwrites it. Inserting at ordinal 2 shifts older dates
        ' right, which leaves the previous run's positions in column 3.
        If namedataweb <> DataGridView2.Columns(2).HeaderText Then
            dtt.Columns.Add(namedataweb, Type.GetType("System.String")).SetOrdinal(2)
            ' The grid is unbound and bound again so that it shows the column just added to the
            ' table. KeyColumns is then applied again to the new column set.
            DataGridView2.DataSource = Nothing : DataGridView2.DataSource = dtt : KeyColumns(DataGridView2)
            DataGridView2.Columns(namedataweb).DisplayIndex = 2
            DataGridView2.Columns(2).Width = 65
            '*** второй экселевский файл
            dtop.Columns.Add(namedataweb, Type.GetType("System.String")).SetOrdinal(2)
            DataGridView4.DataSource = Nothing : DataGridView4.DataSource = dtop : KeyColumns(DataGridView4)
            DataGridView4.Columns(namedataweb).DisplayIndex = 2
            DataGridView4.Columns(2).Width = 65
        End If
        If (DataGridView2.RowCount > 0) Then
            Dim mm As Integer = DataGridView2.Rows.Count
            For indx As Integer = 1 To mm
                DataGridView2.Rows(indx - 1).HeaderCell.Value = indx.ToString()
            Next
            StatusLabel1.Text = "Строк = " & DataGridView2.RowCount
        End If

        For mm As Integer = 0 To DataGridView2.RowCount - 1
            DataGridView2.CurrentCell = DataGridView2.Rows(mm).Cells(0)
            ' Only the keyword is escaped; the region and xmlname are appended as they stand.
            Dim xmllink As String = "https://yandex.ru/search/xml?user=" & xmlkey & "&query=" & Uri.EscapeDataString(DataGridView2(0, mm).Value) & "&lr=" & regionsait & xmlname
            TextBox2.Text = xmllink
            ' XDocument.Load fetches the URL synchronously. A network or XML failure is not caught
            ' here and ends the whole loop.
            Dim xDocs As XDocument = XDocument.Load(xmllink)
            ' The position is the 1-based order of the domain elements in the response. A keyword
            ' whose results lack namedomen leaves column 2 as it was, which is empty in a freshly
            ' added column.
            Dim domain As IEnumerable(Of String) = From xx In xDocs.Root.Descendants(XName.Get("domain", "")) Select xx.Value
            Dim score As Integer = 0
            For Each item As String In domain
                score = score + 1
                If item = namedomen Then
                    DataGridView2(2, mm).Value = score
                    Exit For
                End If
            Next
            Try
                ' The change is the old position minus the new one. Moving from 8 to 3 gives 5,
                ' shown green as a gain. An empty cell makes the subtraction throw, and the empty
                ' Catch skips the coloring.
                DataGridView2(1, mm).Value = DataGridView2(3, mm).Value - DataGridView2(2, mm).Value
                Select Case DataGridView2(1, mm).Value
                    Case Is > 0
                        DataGridView2(1, mm).Style.ForeColor = Color.Green
                    Case Is < 0
                        DataGridView2(1, mm).Style.ForeColor = Color.Red
                    Case Is = 0
                        DataGridView2(1, mm).Value = DBNull.Value
                End Select
            Catch ex As Exception
            End Try

            Try
                ' When either position is blank, any change computed above is cleared.
                If DataGridView2(3, mm).Value.ToString() = "" Or DataGridView2(2, mm).Value.ToString() = "" Then
                    DataGridView2(1, mm).Value = DBNull.Value
                End If
            Catch ex As Exception
            End Try
            Refresh()
            StatusLabel1.Text = "Проверена строка  = " & mm + 1 & " из " & DataGridView2.RowCount & "  " & DataGridView2(0, mm).Value

        Next

        For kk As Integer = 0 To DataGridView2.RowCount - 1
            Try
                ' The buckets are: under 11 is the top ten, 11 to 50 is the second bucket, and
                ' over 50 is the third.
                If DataGridView2(2, kk).Value > 0 Then
                    Select Case DataGridView2(2, kk).Value
                        Case Is < 11
                            line0 = line0 + 1
                        Case Is < 51
                            line1 = line1 + 1
                        Case Is > 50
                            line2 = line2 + 1
                    End Select
                End If
            Catch ex As Exception
            End Try
        Next

        ' Rows 0 to 2 of the newest column hold the counts.
        DataGridView4(2, 0).Value = DBNull.Value
        DataGridView4(2, 1).Value = DBNull.Value
        DataGridView4(2, 2).Value = DBNull.Value

        DataGridView4(2, 0).Value = line0
        ' Row 1 is cumulative. Positions 3, 7, 20 and 80 give 2 in row 0, 3 in row 1 and 1 in row
        ' 2.
        DataGridView4(2, 1).Value = line1 + line0
        DataGridView4(2, 2).Value = line2
        StatusLabel2.Text = "Закончили парсить домен: " & namedomen

    End Sub

    ''' <summary>
    ''' Runs the search for the selected keyword row only, stores its position, and lists every
    ''' result URL and title in DataGridView3.
    ''' </summary>
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        DataGridView3.Rows.Clear()

        RowDataGrid = DataGridView2.CurrentRow.Index
        ' The workbook path is built from the keyword text itself, one level above the application
        ' folder.
        saitkonkurent = My.Application.Info.DirectoryPath + "\..\Конкуренты\" + DataGridView2(0, RowDataGrid).Value + ".xlsx"
        '*** ЩЕ раз и этой строки
        nameStr = DataGridView2(0, RowDataGrid).Value

        Dim saitvsearch As String = "https://yandex.ru/search/xml?user=" & xmlkey & "&query=" & Uri.EscapeDataString(DataGridView2(0, RowDataGrid).Value) & "&lr=" & regionsait & xmlname
        TextBox2.Text = saitvsearch
        Dim xDocs As XDocument = XDocument.Load(saitvsearch)
        Dim domain As IEnumerable(Of String) = From xx In xDocs.Root.Descendants(XName.Get("domain", "")) Select xx.Value
        Dim score As Integer = 0
        For Each item As String In domain
            score = score + 1
            If item = namedomen Then
                DataGridView2(2, RowDataGrid).Value = score
                Exit For
            End If
        Next

        ' Each URL gets a new row, in response order.
        Dim urls As IEnumerable(Of String) = From xx In xDocs.Root.Descendants(XName.Get("url", "")) Select xx.Value
        score = 0
        For Each item As String In urls
            DataGridView3.Rows.Add()
            DataGridView3(0, score).Value = item
            score = score + 1
        Next

        Dim title As IEnumerable(Of String) = From xx In xDocs.Root.Descendants(XName.Get("title", "")) Select xx.Value
        Dim score2 As Integer = 0
        ' Titles fill the rows by the same running index, so the nth title is paired with the nth
        ' URL. Column 2 receives the title's character count.
        For Each item As String In title
            DataGridView3(1, score2).Value = item
            DataGridView3(2, score2).Value = Len(item)
            score2 = score2 + 1
        Next

        Try
            ' The change is computed the same way as in the batch loop, but a zero change is kept
            ' and colored black rather than cleared.
            DataGridView2(1, RowDataGrid).Value = DataGridView2(3, RowDataGrid).Value - DataGridView2(2, RowDataGrid).Value
            Select Case DataGridView2(1, RowDataGrid).Value
                Case Is > 0
                    DataGridView2(1, RowDataGrid).Style.ForeColor = Color.Green
                Case Is < 0
                    DataGridView2(1, RowDataGrid).Style.ForeColor = Color.Red
                Case Is = 0
                    DataGridView2(1, RowDataGrid).Style.ForeColor = Color.Black
            End Select
        Catch ex As Exception

        End Try

        If DataGridView2(3, RowDataGrid).Value.ToString() = "" Or DataGridView2(2, RowDataGrid).Value.ToString() = "" Then
            DataGridView2(1, RowDataGrid).Value = DBNull.Value
        End If

        StatusLabel1.Text = "Проверена строка  = " & RowDataGrid + 1 & "    " & DataGridView2(0, RowDataGrid).Value

        If DataGridView3.RowCount > 0 Then
            Dim mm As Integer = DataGridView3.Rows.Count
            For indx As Integer = 1 To mm
                DataGridView3.Rows(indx - 1).HeaderCell.Value = indx.ToString()
            Next
        End If
        ' The view switches to tab index 2 after the results are filled in.
        TabControl1.SelectTab(2)

    End Sub

    Private Sub AwesomiumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AwesomiumToolStripMenuItem.Click
        WebControl1.Focus()
        ' Clicks the second link matching the selector inside the embedded browser control.
        WebControl1.ExecuteJavascriptWithResult("document.querySelectorAll('.settings__main-ip > a')[1].click()")
    End Sub

    Sub Alexa_Click()
        ' The old rank is captured before the cell is overwritten, so it can serve as the baseline
        ' for the change.
        Dim oldrank As Object = DataGridView1(9, StrokaAll).Value
        DataGridView1.CurrentCell = DataGridView1.Rows(StrokaAll).Cells(0)
        alexa = "http://www.alexa.com/siteinfo/" + DataGridView1(0, StrokaAll).Value
        Dim result As String = DownloadPageContent(alexa, Nothing)
        result = RemoveHtmlComments(result)
        Dim doc As New HtmlAgilityPack.HtmlDocument()
        doc.LoadHtml(result)
        ' Reads the rank text from one fixed path under the element with id traffic-rank-content.
        Dim tdNodes As HtmlNodeCollection = doc.DocumentNode.SelectNodes("//*[@id=" + ControlChars.Quote + "traffic-rank-content" + ControlChars.Quote + "]/div/span[2]/div[1]/span/span/div/strong")
        Dim tdValues As String = String.Join(", ", tdNodes.Select(Function(td) td.InnerText))
        ' Separators are stripped so CDbl sees plain digits. The value is then reformatted with
        ' spaces between thousands, so "1,234,567" is shown as "1 234 567".
        tdValues = tdValues.Replace(",", "")
        tdValues = tdValues.Replace(" ", "")

        Try
            Dim rank As Double = CDbl(tdValues)
            Dim ranktext As String = rank.ToString("#,#", System.Globalization.CultureInfo.InvariantCulture).Replace(",", " ")
            DataGridView1(9, StrokaAll).Value = ranktext
            DataGridView1(10, StrokaAll).Value = ranktext - oldrank
            ' A larger rank number means a worse standing, so growth is shown red and a drop
            ' green, the reverse of the other columns.
            Select Case DataGridView1(10, StrokaAll).Value
                Case Is > 0
                    DataGridView1(10, StrokaAll).Style.ForeColor = Color.Red
                Case Is < 0
                    DataGridView1(10, StrokaAll).Style.ForeColor = Color.Green
                Case Is = 0
                    DataGridView1(10, StrokaAll).Style.ForeColor = Color.Black
            End Select
        Catch ex As Exception
        End Try

        StatusLabel1.Text = "Проверена строка ALEXA ранг = " & StrokaAll + 1
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Counts the pages the search index holds for the row's domain and stores that count with its
    ''' change in columns 5 and 6.
    ''' </summary>
    Sub IndexYandex_Click()
        Dim ss As String = DataGridView1(0, StrokaAll).Value

        Dim linkindex As String
        Dim oldindex As Integer
        DataGridView1.CurrentCell = DataGridView1.Rows(StrokaAll).Cells(0)
        linkindex = "https://yandex.ru/search/xml?user=" & xmlkey & "&query=url%3Awww." + ss + "%2F*+%7C+url%3A" + ss + "%2F*+%7C+url%3A" + ss + "+%7C+url%3Awww." + ss + "&l10n=ru&sortby=tm.order%3Dascending&filter=strict&groupby=attr%3D%22%22.mode%3Dflat.groups-on-page%3D10.docs-in-group%3D1"

        ' Keeps the found elements whose first attribute has the value "phrase"; the first of
        ' these holds the count.
        Dim result() As String = XDocument.Load(linkindex).Root.Descendants(XName.Get("found", "")).Where(Function(xx) xx.Attributes()(0).Value = "phrase").Select(Function(xx) xx.Value).ToArray
        Try
            ' The baseline comes from dt through its default view, so the StrokaAll index follows
            ' the grid's current sort order. A negative cell resets the baseline to 0.
            Select Case DataGridView1(5, StrokaAll).Value
                Case Is >= 0
                    oldindex = dt.DefaultView(StrokaAll).Row.Item(5)
                    DataGridView1(5, StrokaAll).Value = result(0)
                Case Else
                    DataGridView1(5, StrokaAll).Value = 0
                    oldindex = 0
            End Select

        Catch ex As Exception
        End Try
        '**** вычисляем ииндекс

        Try
            ' The change is the new count minus the old, so growth in indexed pages is shown
            ' green.
            DataGridView1(6, StrokaAll).Value = (DataGridView1(5, StrokaAll).Value - oldindex)
            Select Case DataGridView1(6, StrokaAll).Value
                Case Is > 0
                    DataGridView1(6, StrokaAll).Style.ForeColor = Color.Green
                Case Is < 0
                    DataGridView1(6, StrokaAll).Style.ForeColor = Color.Red
                Case Is = 0
                    DataGridView1(6, StrokaAll).Style.ForeColor = Color.Black
            End Select
        Catch ex As Exception
        End Try
        StatusLabel1.Text = "Проверено значение в индексе Яндекса = " & StrokaAll + 1
        Me.Refresh()
    End Sub

    Sub DMOZ_Click()

        dmoz = "http://www.dmoz.org/search/?q=" + DataGridView1(0, StrokaAll).Value
        dmozcod = RemoveHtmlComments(DownloadPageContent(dmoz, Nothing))
        ' A case-insensitive match of "/Russian" anywhere in the page sets column 4. A row without
        ' a match keeps whatever the column already held.
        st = InStr(dmozcod, "/Russian", vbTextCompare)
        If st > 0 Then
            DataGridView1(4, StrokaAll).Value = "да"
        End If
        StatusLabel1.Text = "Проверено значение DMOZ = " & StrokaAll + 1
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Fetches the bar page for the row's domain, extracts a citation figure with tiss, and flags
    ''' catalog membership and the ags result.
    ''' </summary>
    Sub TIS_Click()
        Try
            urltis = "http://bar-navig.yandex.ru/u?ver=2&url=http://" + DataGridView1(0, StrokaAll).Value + "&show=1"
        Catch
            StatusLabel2.Text = "Ошибка проверки ТИЦ в строке: " & StrokaAll + 1
            MsgBox(StatusLabel2.Text)
        End Try
        barkod = RemoveHtmlComments(DownloadPageContent(urltis, Nothing))
        Dim oldtis As Integer
        Try
            ' The previous value is taken from the table. An empty value makes the grid show 0 and
            ' leaves oldtis at 0.
            Select Case dt.DefaultView(StrokaAll).Row.Item(1)
                Case Is >= 0
                    oldtis = dt.DefaultView(StrokaAll).Row.Item(1)
                Case Is = DBNull.Value
                    DataGridView1(1, StrokaAll).Value = 0
                    oldtis = dt.DefaultView(StrokaAll).Row.Item(1)
            End Select
        Catch ex As Exception
        End Try

        Dim tis As Integer
        ' The new value and its change are written to dt, not to the grid, so they reach
        ' DataGridView1 through the binding before the coloring reads column 2.
        tis = tiss(barkod)
        dt.DefaultView(StrokaAll).Row.Item(1) = tis
        dt.DefaultView(StrokaAll).Row.Item(2) = tis - oldtis
        Select Case DataGridView1(2, StrokaAll).Value
            Case Is < 0
                DataGridView1(2, StrokaAll).Style.ForeColor = Color.Red
            Case Is > 0
                DataGridView1(2, StrokaAll).Style.ForeColor = Color.Green
            Case Is = 0
                DataGridView1(2, StrokaAll).Style.ForeColor = Color.Black
                ' A zero change is cleared after coloring, so the cell shows empty rather than 0.
                dt.DefaultView(StrokaAll).Row.Item(2) = DBNull.Value
        End Select

        ' Any one of the three markers in the page sets column 3 to "да". None of them clears it.
        st = InStr(barkod, "yaca.yandex.ru", vbTextCompare)
        If st > 0 Then
            DataGridView1(3, StrokaAll).Value = "да"
        End If
        st = InStr(barkod, "Регион", vbTextCompare)
        If st > 0 Then
            DataGridView1(3, StrokaAll).Value = "да"
        End If
        st = InStr(barkod, "Тема", vbTextCompare)
        If st > 0 Then
            DataGridView1(3, StrokaAll).Value = "да"
        End If

        ' When ags returns 1, column 1 shows "-40" on a highlighted background, and agssait counts
        ' such rows across calls.
        If ags(barkod) = 1 Then
            DataGridView1(1, StrokaAll).Value = "-40"
            DataGridView1(1, StrokaAll).Style.BackColor = Color.YellowGreen
            agssait = agssait + 1
        End If

        StatusLabel1.Text = "Проверена строка ТИЦ = " & StrokaAll + 1
        Me.Refresh()
    End Sub

    Private Sub ОткрытьЯндексXMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ОткрытьЯндексXMLToolStripMenuItem.Click
        Process.Start("https://xml.yandex.ru/settings/")
    End Sub

    Public Function AcceptValidCertifications(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        ' Returns True only when the certificate check reported no policy errors, following the
        ' RemoteCertificateValidationCallback signature.
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

End Class
