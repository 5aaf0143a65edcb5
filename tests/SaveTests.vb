''' <summary>Settings, the three saves, the IP save through Awesomium, the tab highlight and Exit.</summary>
Public Class SaveTests
    ''' <summary>
    ''' One row in the column order of Start's header: a-site.ru with ТИЦ 50, change 0, 10 pages in
    ''' the index, Alexa 100, 45 days to domain expiry and region 213; the other cells stay empty.
    ''' </summary>
    Private ReadOnly Site As Object() = {"a-site.ru", 50, 0, Nothing, Nothing, 10, 0, Nothing, Nothing, 100, 0, 45, Nothing, 213}
    ''' <summary>
    ''' The keys workbook sits in DataFolder beside seo.xlsx and is named after the site in the
    ''' first column.
    ''' </summary>
    Private ReadOnly KeyBook As String = Path.Combine(DataFolder, "a-site.ru.xlsx")

    ''' <summary>
    ''' Returns its arguments unchanged, so rows can be written as array literals and joined with
    ''' Concat.
    ''' </summary>
    Private Function R(ParamArray rows As Object()()) As Object()()
        Return rows
    End Function

    ''' <summary>Makes a-site.ru.xlsx (keys, each at position 5 on 01.01.24, and a 3-row TOP), starts and opens its keys.</summary>
    Private Function OpenKeys(ParamArray keys As String()) As Form1
        ' Book only replaces the sheet it writes, so deleting first makes sure no sheet from an
        ' earlier run is left over.
        File.Delete(KeyBook)
        ' Header row, then one row per key: position 5 under the 01.01.24 column and Wordstat 100.
        Book(KeyBook, "Лист1", R({"Ключ", "+/-", "01.01.24", "Wordstat"}).Concat(keys.Select(Function(k) New Object() {k, Nothing, 5, 100})).ToArray())
        Book(KeyBook, "TOP", R({"TOP", "+/-", "01.01.24"}, {"TOP 10", Nothing, 1}, {"TOP 50", Nothing, 2}, {"50+", Nothing, 0}))
        ' Start writes seo.xlsx with Site, so row 0 of DataGridView1 is a-site.ru, which makes the
        ' open-keys item load KeyBook.
        Dim f = Start(Site)
        Run(Sub()
                f.DataGridView1.CurrentCell = f.DataGridView1(0, 0)
                f.ОткрытьКлючиToolStripMenuItem.PerformClick()
            End Sub)
        Return f
    End Function

    <Fact>
    Public Sub SettingsAreSavedEncryptedAndReadAtNextStart()
        ' With no settings files, the first start must report the Yandex.XML settings as faulty
        ' and show empty boxes.
        For Each ini In Directory.GetFiles(ProgramFolder, "settings-*.ini")
            File.Delete(ini)
        Next
        ' Each value must later be absent from every settings file, which shows the files do not
        ' hold it as plain text.
        Dim values = {"my.login", "Secret1", "u&key=k", "&l10n=ru"}
        Dim f = Start()
        Check(f, Sub()
                f.НастройкиToolStripMenuItem1.PerformClick()
                Dim t = Application.OpenForms.OfType(Of Tools).Single()
                Dim boxes = {t.TextBox1, t.TextBox2, t.TextBox3, t.TextBox4}
                Assert.All(boxes, Sub(b) Assert.Equal("", b.Text))
                Assert.Equal("Ошибка данных для Яндекс.XML. Измените настройки", f.StatusLabel2.Text)
                For i = 0 To 3
                    boxes(i).Text = values(i)
                Next
                t.Button2.PerformClick()
                ' Button2 is clicked before Button1; the window is expected to be disposed after
                ' Button1.
                t.Button1.PerformClick()
                Assert.True(t.IsDisposed)
            End Sub)
        For Each n In {"log", "pas", "key", "name"}
            Dim text = File.ReadAllText(Path.Combine(ProgramFolder, "settings-" & n & ".ini"))
            Assert.True(values.All(Function(v) Not text.Contains(v)))
        Next
        ' A second start must read the same four files back: the status reports success and the
        ' boxes show the values typed before.
        f = Start()
        Check(f, Sub()
                Assert.Equal("Данные для Яндекс.XML прочитаны", f.StatusLabel2.Text)
                f.НастройкиToolStripMenuItem1.PerformClick()
                Dim t = Application.OpenForms.OfType(Of Tools).Single()
                Assert.Equal(values, {t.TextBox1.Text, t.TextBox2.Text, t.TextBox3.Text, t.TextBox4.Text})
                t.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveSitesPanelWritesTheGridIntoSeoXlsx()
        Dim f = Start(Site, {"b-site.ru", 20, 0, Nothing, Nothing, 3, 0, Nothing, Nothing, 7, 0, 100, Nothing, 2})
        Check(f, Sub()
                ' Column 1 of row 1 is b-site.ru's ТИЦ; setting it to 77 shows that the save
                ' writes what the grid holds, not what seo.xlsx held.
                f.DataGridView1(1, 1).Value = 77
                f.СохранитьПанельСайтовToolStripMenuItem1.PerformClick()
                Assert.Equal("Данные сохранены!", f.StatusLabel1.Text)
            End Sub)
        Dim c = Cells(Path.Combine(DataFolder, "seo.xlsx"), "Лист1")
        Assert.Equal(3, c.Length)
        Assert.Equal("Регион", c(0)(13))
        ' Column 7 is empty in Site but is expected back as "0".
        Assert.Equal({"a-site.ru", "50", "0", "213"}, {c(1)(0), c(1)(1), c(1)(7), c(1)(13)})
        Assert.Equal({"b-site.ru", "77", "0", "2"}, {c(2)(0), c(2)(1), c(2)(7), c(2)(13)})
        ' Ui records the text of every answered dialog; none may mention releasing an object.
        Assert.DoesNotContain(Dialogs, Function(d) d.Contains("releasing object"))
    End Sub

    <Fact>
    Public Sub SaveKeysWritesTheKeysAndTopSheets()
        Dim f = OpenKeys("купить слона", "слон")
        Check(f, Sub()
                ' Row 1 is "слон" and column 2 is the 01.01.24 column, so only that key changes
                ' from 5 to 3.
                f.DataGridView2(2, 1).Value = 3
                ' Row 1 of the TOP grid is "TOP 50", changed from 2 to 9.
                f.DataGridView4(2, 1).Value = 9
                f.СохранитьКлючиИTOPToolStripMenuItem.PerformClick()
                Assert.Equal("Сохранены ключевые фразы и TOP таблица", f.StatusLabel1.Text)
            End Sub)
        Dim k = Cells(KeyBook, "Лист1"), t = Cells(KeyBook, "TOP")
        Assert.Equal({"Ключ", "+/-", "01.01.24", "Wordstat"}, k(0))
        Assert.Equal({"купить слона", "", "5", "100"}, k(1))
        Assert.Equal({"слон", "", "3", "100"}, k(2))
        ' Header plus the three TOP rows; "50+" keeps its 0.
        Assert.Equal(4, t.Length)
        Assert.Equal({"TOP 50", "", "9"}, t(2))
        Assert.Equal({"50+", "", "0"}, t(3))
        Assert.DoesNotContain(Dialogs, Function(d) d.Contains("releasing object"))
    End Sub

    <Fact>
    Public Sub SaveKeyWithCompetitorsWritesTheTopIntoItsWorkbook()
        ' Readable settings are written first so the program accepts the Yandex.XML data.
        Settings("log", "pas", "u&key=k", "")
        ' The competitors workbook is named after the key, and its sheet carries the key as its
        ' name.
        Dim file = Path.Combine(DataFolder, "Конкуренты", "купить слона.xlsx")
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        ' Deleted so the rows read back can only come from this save.
        IO.File.Delete(file)
        Dim f = OpenKeys("купить слона")
        Check(f, Sub()
                f.DataGridView2.CurrentCell = f.DataGridView2(0, 0)
                ' ToolStripButton6 is clicked with the only key selected, before the save item.
                f.ToolStripButton6.PerformClick()
                f.СокранитьКлючКонкурентыToolStripMenuItem.PerformClick()
                Assert.Equal("Сохранена ключевая фраза + Конкуренты", f.StatusLabel1.Text)
            End Sub)
        Dim c = Cells(file, "купить слона")
        ' A header row plus three results; the first three cells are the URL, the title and a
        ' number.
        Assert.Equal(4, c.Length)
        Assert.Equal({"http://c-site.ru/", "Купить слона дёшево", "19"}, c(1).Take(3))
        Assert.Equal({"http://www.b-site.ru/", "Слоны", "5"}, c(3).Take(3))
        Assert.DoesNotContain(Dialogs, Function(d) d.Contains("releasing object"))
    End Sub

    <Fact>
    Public Sub SaveIpFillsTheLoginFormThroughAwesomium()
        ' The apostrophe and the backslash check escaping in the script: ' becomes \' and \
        ' becomes \\.
        Settings("my'log", "pa\ss", "u&key=k", "")
        Dim f = Start()
        ' The generated script is looked for on the console, so output is captured and restored in
        ' Finally even when a check fails.
        Dim out As New StringWriter, was = Console.Out
        Console.SetOut(out)
        Try
            Check(f, Sub()
                    f.СохранитьIPToolStripMenuItem.PerformClick()
                    ' Saving the IP switches to tab 3, titled Яндекс.XML.
                    Assert.Equal(3, f.TabControl1.SelectedIndex)
                    Assert.Equal("Яндекс.XML", f.TabControl1.SelectedTab.Text)
                    f.AwesomiumToolStripMenuItem.PerformClick()
                End Sub)
        Finally
            Console.SetOut(was)
        End Try
        Assert.Contains("document.getElementById('login').value='my\'log';", out.ToString())
        Assert.Contains("document.getElementById('passwd').value='pa\\ss';", out.ToString())
        Assert.Contains("document.querySelectorAll('.settings__main-ip > a')[1].click()", out.ToString())
    End Sub

    <Fact>
    Public Sub TabsHighlightTheirSaveItemAndExitClosesTheProgram()
        Dim f = Start(Site)
        Run(Sub()
                Dim items = {f.СохранитьПанельСайтовToolStripMenuItem1, f.СохранитьКлючиИTOPToolStripMenuItem, f.СокранитьКлючКонкурентыToolStripMenuItem}
                ' The form starts on tab 0, so 0 comes last; setting it first would not change the
                ' selection.
                For Each i In {1, 2, 0}
                    f.TabControl1.SelectedIndex = i
                    For k = 0 To 2
                        ' Item k is blue only while tab k is selected; the other two are black.
                        Assert.Equal(If(k = i, Color.Blue, Color.Black), items(k).ForeColor)
                    Next
                Next
                f.ВыходToolStripMenuItem.PerformClick()
                ' Exit disposes the form and clears the grid's DataSource.
                Assert.True(f.IsDisposed)
                Assert.Null(f.DataGridView1.DataSource)
            End Sub)
    End Sub

    ''' <summary>A settings file that is no cipher text, and saves with nothing to save.</summary>
    <Fact>
    Public Sub ForeignSettingsAndEmptySavesAreReported()
        Settings("log", "pas", "u&key=k", "")
        ' Overwriting one file with text that is not cipher text is enough for the settings to be
        ' reported as faulty.
        File.WriteAllText(Path.Combine(ProgramFolder, "settings-pas.ini"), "plain text")
        Dim f = Start()
        ' Only dialogs raised after this count are checked.
        Dim n = Dialogs.Count
        Check(f, Sub()
                Assert.Equal("Ошибка данных для Яндекс.XML. Измените настройки", f.StatusLabel2.Text)
                ' Start with no arguments writes a seo.xlsx holding just the header, so there are
                ' no sites and no keys to save.
                f.СохранитьПанельСайтовToolStripMenuItem1.PerformClick()
                f.СохранитьКлючиИTOPToolStripMenuItem.PerformClick()
                f.СокранитьКлючКонкурентыToolStripMenuItem.PerformClick()
                Assert.Equal("Ошибка при сохранении сайтов + конкурентов", f.StatusLabel1.Text)
            End Sub)
        ' The sites and the keys have nothing to save; nothing is saved, so no release errors.
        Assert.Equal(2, Dialogs.Skip(n).Count(Function(d) d.Contains("Нет данных для сохранения!")))
        ' Apart from the two "nothing to save" dialogs, no other dialog may appear.
        Assert.Equal(n + 2, Dialogs.Count)
    End Sub
End Class
