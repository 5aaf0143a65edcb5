''' <summary>
''' Checks what Form1 shows right after loading: row count and numbers, "0" in empty number cells,
''' red and green for changes, the region list and the settings status. It also checks that a
''' missing seo.xlsx and a site without a keys workbook raise one dialog each while the form keeps
''' working.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartShowsSitesRegionsAndMissingSettings()
        ' With no settings files, the start must report the Yandex.XML settings as faulty.
        For Each ini In Directory.GetFiles(ProgramFolder, "settings-*.ini")
            File.Delete(ini)
        Next
        Dim f = Start({"a.ru", 10, 4, Nothing, Nothing, Nothing, 3, Nothing, Nothing, Nothing, 5, Nothing, Nothing, 213},
                      {"b.ru", Nothing, -2, Nothing, Nothing, 7, Nothing, Nothing, Nothing, 100, -5, 30, Nothing, 2})
        Check(f, Sub()
                Assert.Equal(2, f.DataGridView1.RowCount)
                Assert.Equal("Строк = 2", f.StatusLabel1.Text)
                Assert.Equal("2", f.DataGridView1.Rows(1).HeaderCell.Value)
                Assert.Equal("0", f.DataGridView1(1, 1).Value.ToString())
                Assert.Equal("0", f.DataGridView1(5, 0).Value.ToString())
                Assert.Equal(Color.Red, f.DataGridView1(2, 1).Style.ForeColor)
                Assert.Equal(Color.Green, f.DataGridView1(6, 0).Style.ForeColor)
                ' Alexa changes are coloured the other way round: -5 is green and 5 is red.
                Assert.Equal(Color.Green, f.DataGridView1(10, 1).Style.ForeColor)
                Assert.Equal(Color.Red, f.DataGridView1(10, 0).Style.ForeColor)
                Assert.Contains("213" & vbTab & "Москва", f.ListBox2.Items.Cast(Of String))
                Assert.Equal("Ошибка данных для Яндекс.XML. Измените настройки", f.StatusLabel2.Text)
            End Sub)
    End Sub

    ''' <summary>No seo.xlsx, then a site with no workbook of keys: each is reported and the program goes on.</summary>
    <Fact>
    Public Sub MissingWorkbooksAreReported()
        Dim n = Dialogs.Count
        ' Start with Nothing deletes seo.xlsx, so the grid stays empty.
        Dim f = Start(Nothing)
        Check(f, Sub()
                Assert.Equal(0, f.DataGridView1.RowCount)
                Assert.Contains("213" & vbTab & "Москва", f.ListBox2.Items.Cast(Of String))
            End Sub)
        f = Start({"no-book.ru", 0, 0, Nothing, Nothing, 0, 0, 0, 0, 0, 0, 0, Nothing, 213})
        Check(f, Sub()
                f.DataGridView1.CurrentCell = f.DataGridView1(0, 0)
                f.ОткрытьКлючиToolStripMenuItem.PerformClick()
                Assert.Equal(0, f.DataGridView2.RowCount)
            End Sub)
        ' Both cases report the same Excel dialog, counted only after n.
        Assert.Equal(2, Dialogs.Skip(n).Count(Function(d) d.Contains("Не знаю такой версии Excel")))
    End Sub
End Class
