''' <summary>The checks of the sites table against the stand-in's a-site.ru (ТИЦ 50, catalogue, DMOZ,
''' Alexa 1 234 567, 45 days paid, 2 pages), b-site.ru (ТИЦ 20 under AGS, 100 days, 2 pages under www.) and
''' c-site.ru (ТИЦ 300, catalogue, Alexa 9 876, no whois, 1 page).</summary>
Public Class SitesTests
    ''' <summary>
    ''' The rows hold earlier values, and each change column is the new value minus these: for
    ''' example a-site.ru's new ТИЦ 50 against 60 gives -10.
    ''' </summary>
    Private Function Sites() As Form1
        Settings("l", "p", "u&key=k", "&l10n=ru")
        Return Start({"a-site.ru", 60, Nothing, Nothing, Nothing, 5, Nothing, Nothing, Nothing, "1 000 000", Nothing, Nothing, Nothing, 213},
                     {"b-site.ru", 20, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 2},
                     {"c-site.ru", 100, Nothing, Nothing, "да", 1, Nothing, Nothing, Nothing, "10 000", Nothing, Nothing, Nothing, 213})
    End Function

    Private Shared Function Cell(f As Form1, c As Integer, r As Integer) As String
        ' Convert.ToString turns an empty cell (Nothing) into "".
        Return Convert.ToString(f.DataGridView1(c, r).Value)
    End Function

    Private Shared Function Col(f As Form1, c As Integer) As String()
        Return {0, 1, 2}.Select(Function(r) Cell(f, c, r)).ToArray()
    End Function

    Private Shared Function Fore(f As Form1, c As Integer, r As Integer) As Color
        Return f.DataGridView1(c, r).Style.ForeColor
    End Function

    <Fact>
    Public Sub TicOfAllSites()
        Dim f = Sites()
        Check(f, Sub()
                f.ТИЦToolStripMenuItem.PerformClick()
                ' b-site.ru under AGS is expected to show "-40" on a YellowGreen background and no
                ' change.
                Assert.Equal({"50", "-40", "300"}, Col(f, 1))
                Assert.Equal(Color.YellowGreen, f.DataGridView1(1, 1).Style.BackColor)
                ' c-site.ru: 300 - 100 = 200, shown green; a-site.ru's -10 is red.
                Assert.Equal({"-10", "", "200"}, Col(f, 2))
                Assert.Equal(Color.Red, Fore(f, 2, 0))
                Assert.Equal(Color.Green, Fore(f, 2, 2))
                Assert.Equal({"да", "", "да"}, Col(f, 3))
                ' Column 12 holds the check date, set to today for each checked row.
                Assert.Equal(Today, CDate(Cell(f, 12, 1)))
            End Sub)
    End Sub

    ''' <summary>The sites sorted by name, last first: each gets its own ТИЦ and change.</summary>
    <Fact>
    Public Sub TicOfSortedSites()
        Dim f = Sites()
        Check(f, Sub()
                ' After the descending sort the rows are c, b, a; the expected values follow the
                ' names, so each row's site is taken from its own cell, not from its old position.
                f.DataGridView1.Sort(f.DataGridView1.Columns(0), ComponentModel.ListSortDirection.Descending)
                f.ТИЦToolStripMenuItem.PerformClick()
                Assert.Equal({"300", "-40", "50"}, Col(f, 1))
                Assert.Equal({"200", "", "-10"}, Col(f, 2))
            End Sub)
    End Sub

    <Fact>
    Public Sub DmozOfAllSites()
        Dim f = Sites()
        Check(f, Sub()
                f.DMOZToolStripMenuItem.PerformClick()
                ' c-site.ru is in no DMOZ category, but its earlier "да" stays.
                Assert.Equal({"да", "", "да"}, Col(f, 4))
                Assert.Equal(Today, CDate(Cell(f, 12, 0)))
            End Sub)
    End Sub

    <Fact>
    Public Sub PagesInYandexIndexOfAllSites()
        Dim f = Sites()
        Check(f, Sub()
                f.ПарситьВИндексеЯндексаToolStripMenuItem.PerformClick()
                ' Pages: a-site.ru 2 - 5 = -3 in red, b-site.ru 2 against an empty value gives 2
                ' in green, c-site.ru 1 - 1 = 0 in black.
                Assert.Equal({"2", "2", "1"}, Col(f, 5))
                Assert.Equal({"-3", "2", "0"}, Col(f, 6))
                Assert.Equal({Color.Red, Color.Green, Color.Black}, {0, 1, 2}.Select(Function(r) Fore(f, 6, r)).ToArray())
                Assert.Equal(Today, CDate(Cell(f, 12, 2)))
            End Sub)
    End Sub

    <Fact>
    Public Sub AlexaOfAllSites()
        Dim f = Sites()
        Check(f, Sub()
                f.AlexaToolStripMenuItem.PerformClick()
                ' Alexa: 1 234 567 - 1 000 000 = 234567 in red and 9 876 - 10 000 = -124 in green,
                ' so a rising rank is shown as worse; b-site.ru gets "0" and no change.
                Assert.Equal({"1 234 567", "0", "9 876"}, Col(f, 9))
                Assert.Equal({"234567", "", "-124"}, Col(f, 10))
                Assert.Equal(Color.Red, Fore(f, 10, 0))
                Assert.Equal(Color.Green, Fore(f, 10, 2))
            End Sub)
    End Sub

    <Fact>
    Public Sub DaysToDomainExpiryOfAllSites()
        Dim f = Sites()
        Check(f, Sub()
                f.ДоОкончанияДоменаToolStripMenuItem.PerformClick()
                ' 45 days is red and 100 is not; c-site.ru has no whois entry and gets 0.
                Assert.Equal({"45", "100", "0"}, Col(f, 11))
                Assert.Equal(Color.Red, Fore(f, 11, 0))
                Assert.NotEqual(Color.Red, Fore(f, 11, 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub CheckOneRowThenWholeTable()
        Dim f = Sites()
        Check(f, Sub()
                f.DataGridView1.CurrentCell = f.DataGridView1(0, 1)
                f.Проверить1СтрокуToolStripMenuItem.PerformClick()
                ' Only row 1 changes: a-site.ru and c-site.ru keep 60 and 100, and only row 1 gets
                ' a date.
                Assert.Equal({"60", "-40", "100"}, Col(f, 1))
                Assert.Equal({"0", "100", "0"}, Col(f, 11))
                Assert.Equal(Today, CDate(Cell(f, 12, 1)))
                Assert.Equal("", Cell(f, 12, 0))

                ' The whole table then fills every column of row 0, with column 8 left empty, and
                ' the status counts 3 rows.
                f.ПроверитьВсюТаблицуToolStripMenuItem.PerformClick()
                Assert.Equal({"50", "-10", "да", "да", "2", "-3", "0", "", "1 234 567", "234567", "45"},
                             Enumerable.Range(1, 11).Select(Function(c) Cell(f, c, 0)).ToArray())
                Assert.All(Col(f, 12), Sub(d) Assert.Equal(Today, CDate(d)))
                Assert.Equal("Проверена строка в таблице = 3", f.StatusLabel1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub CountersOfAllSites()
        Dim f = Sites()
        Check(f, Sub()
                ' ToolStripButton5 adds image column 14, "Счетчик", with an 88×31 bitmap in each
                ' row.
                f.ToolStripButton5.PerformClick()
                Dim col = Assert.IsType(Of DataGridViewImageColumn)(f.DataGridView1.Columns(14))
                Assert.Equal("Счетчик", col.HeaderText)
                Assert.All({0, 1, 2}, Sub(r) Assert.Equal(New Size(88, 31), CType(f.DataGridView1(14, r).Value, Bitmap).Size))
            End Sub)
    End Sub
End Class
