Imports System.Reflection

''' <summary>The keys of a site (a-site.ru, region 213): opening, positions, TOP, competitors, edits.</summary>
Public Class KeysTests
    Private ReadOnly Today As String = Date.Today.ToString("dd.MM.yy")
    Private ReadOnly Head As Object() = {"Ключ", "+/-", "02.12.26", "01.12.26", "Wordstat"}

    ''' <summary>Writes a-site.ru.xlsx (Лист1: the keys, TOP: three rows of the same columns), starts
    ''' the program with the settings and opens the keys by a double-click on the site.</summary>
    Private Function Open(head As Object(), ParamArray keys As Object()()) As Form1
        Dim x = Path.Combine(DataFolder, "a-site.ru.xlsx")
        File.Delete(x)
        Book(x, "Лист1", {head}.Concat(keys).ToArray())
        Book(x, "TOP", {head, New Object() {"top 10"}, New Object() {"top 50"}, New Object() {"дальше"}})
        Settings("log", "pas", "u&key=k", "&l10n=ru")
        Dim f = Start({"a-site.ru", 50, 0, "да", "да", 1, 0, 0, 0, 0, 0, 45, Nothing, 213})
        Run(Sub() Click(f.DataGridView1, "OnCellMouseDoubleClick", 0, 0))
        Return f
    End Function

    ''' <summary>Raises a grid's mouse event on a cell, made current first, as a click does.</summary>
    Private Sub Click(g As DataGridView, handler As String, c As Integer, r As Integer)
        g.CurrentCell = g(c, r)
        GetType(DataGridView).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g,
            {New DataGridViewCellMouseEventArgs(c, r, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
    End Sub

    Private Function Col(g As DataGridView, c As Integer) As String()
        Return g.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) Convert.ToString(r.Cells(c).Value)).ToArray()
    End Function

    ''' <summary>The keys and the TOP table, tab 1, the key count, the site's region, the change colours.</summary>
    <Fact>
    Public Sub DoubleClickOpensKeysAndTop()
        Dim f = Open(Head, {"купить слона", 3, 4, 7, 100}, {"слоны", -2, 9, 7, 50})
        Check(f, Sub()
            Assert.Equal(1, f.TabControl1.SelectedIndex)
            Assert.Equal({"купить слона", "слоны"}, Col(f.DataGridView2, 0))
            Assert.Equal({"4", "9"}, Col(f.DataGridView2, 2))
            Assert.Equal("01.12.26", f.DataGridView2.Columns(3).HeaderText)
            Assert.Equal({"top 10", "top 50", "дальше"}, Col(f.DataGridView4, 0))
            Assert.Equal(Color.Green, f.DataGridView2(1, 0).Style.ForeColor)
            Assert.Equal(Color.Red, f.DataGridView2(1, 1).Style.ForeColor)
            Assert.StartsWith("   Ключевых фраз = 2      Регион сайта: Москва  (213)", f.StatusLabel2.Text)
        End Sub)
    End Sub

    ''' <summary>The key's Yandex.XML request with the key, the escaped phrase, the region and the tail.</summary>
    <Fact>
    Public Sub ClickOnKeyShowsItsRequest()
        Dim f = Open(Head, {"купить", 1, 1, 1, 1}, {"купить слона", 1, 1, 1, 1})
        Check(f, Sub()
            Click(f.DataGridView2, "OnCellMouseClick", 0, 1)
            Assert.Equal("https://yandex.ru/search/xml?user=u&key=k&query=" & Uri.EscapeDataString("купить слона") & "&lr=213&l10n=ru", f.TextBox2.Text)
        End Sub)
    End Sub

    ''' <summary>Positions: a-site.ru is 2nd for these phrases; the change is previous - today (zero and unknown blank).</summary>
    <Fact>
    Public Sub PositionsOfAllKeys()
        Dim f = Open({"Ключ", "+/-", "01.12.26", "Wordstat"}, {"купить слона", Nothing, 5, 1}, {"купить", Nothing, 1, 1},
                     {"слона купить", Nothing, 2, 1}, {"жираф", Nothing, 7, 1})
        Check(f, Sub()
            f.ToolStripButton4.PerformClick()
            Assert.Equal({Today, "01.12.26"}, {f.DataGridView2.Columns(2).HeaderText, f.DataGridView2.Columns(3).HeaderText})
            Assert.Equal(Today, f.DataGridView4.Columns(2).HeaderText)
            Assert.Equal({"2", "2", "2", ""}, Col(f.DataGridView2, 2))
            Assert.Equal({"3", "-1", "", ""}, Col(f.DataGridView2, 1))
            Assert.Equal(Color.Green, f.DataGridView2(1, 0).Style.ForeColor)
            Assert.Equal(Color.Red, f.DataGridView2(1, 1).Style.ForeColor)
            Assert.Equal({"3", "3", "0"}, Col(f.DataGridView4, 2))
            Assert.True(f.DataGridView2.Columns(0).ReadOnly And f.DataGridView4.Columns(0).ReadOnly)
        End Sub)
    End Sub

    ''' <summary>The TOP of one key, its position, then the competitors' ТИЦ and catalogue (AGS = -40).</summary>
    <Fact>
    Public Sub TopOfOneKeyThenTicOfCompetitors()
        Dim f = Open(Head, {"купить", Nothing, Nothing, 1, 1}, {"купить слона", Nothing, Nothing, 5, 1})
        Check(f, Sub()
            f.DataGridView2.CurrentCell = f.DataGridView2(0, 1)
            f.ToolStripButton6.PerformClick()
            Assert.Equal(2, f.TabControl1.SelectedIndex)
            Assert.Equal({"", "2"}, Col(f.DataGridView2, 2))
            Assert.Equal({"", "3"}, Col(f.DataGridView2, 1))
            Dim g = f.DataGridView3
            Assert.Equal({"http://c-site.ru/", "http://a-site.ru/slon/", "http://www.b-site.ru/"}, Col(g, 0))
            Assert.Equal({"Купить слона дёшево", "Слон купить", "Слоны"}, Col(g, 1))
            Assert.Equal({"19", "11", "5"}, Col(g, 2))
            f.ТИЦВсехКонкурентовToolStripMenuItem.PerformClick()
            Assert.Equal({"300", "50", "-40"}, Col(g, 3))
            Assert.Equal({"да", "да", ""}, Col(g, 4))
        End Sub)
    End Sub

    ''' <summary>The TOP table rebuilt, on the boundaries: top 10 is 1..10, top 50 is 1..50, beyond over 50; 0, empty, text nowhere.</summary>
    <Fact>
    Public Sub TopTableRebuiltFromPositions()
        Dim f = Open(Head, {"а", Nothing, 10, 51, 1}, {"б", Nothing, 11, 50, 1}, {"в", Nothing, 0, "x", 1}, {"г", Nothing, Nothing, 3, 1})
        Check(f, Sub()
            f.СобираемTOPТаблицуToolStripMenuItem.PerformClick()
            Assert.Equal({"1", "2", "0"}, Col(f.DataGridView4, 2))
            Assert.Equal({"1", "2", "1"}, Col(f.DataGridView4, 3))
        End Sub)
    End Sub

    ''' <summary>A position found nowhere keeps today's cell: top 10 is under 11, the second row adds
    ''' 11..50 to it, the third is over 50; 0, empty and text count nowhere.</summary>
    <Fact>
    Public Sub PositionsBucketsOnTheBoundaries()
        Dim f = Open({"Ключ", "+/-", Today, "Wordstat"}, {"жираф", Nothing, 10, 1}, {"жираф", Nothing, 11, 1}, {"жираф", Nothing, 50, 1},
                     {"жираф", Nothing, 51, 1}, {"жираф", Nothing, 0, 1}, {"жираф", Nothing, "x", 1}, {"жираф", Nothing, Nothing, 1})
        Check(f, Sub()
            f.ToolStripButton4.PerformClick()
            Assert.Equal(4, f.DataGridView2.ColumnCount)
            Assert.Equal({"1", "3", "1"}, Col(f.DataGridView4, 2))
        End Sub)
    End Sub

    ''' <summary>Edits of the keys table: clear a cell, delete and insert a key, insert and delete today's column, the date.
    ''' Each row edit starts with its cell being edited and ends on another row, as clicks do.</summary>
    <Fact>
    Public Sub EditKeysTable()
        Dim f = Open(Head, {"купить", 1, 2, 3, 4}, {"слоны", 5, 6, 7, 8}, {"кактусы", Nothing, Nothing, 9, 1})
        Check(f, Sub()
            Dim g = f.DataGridView2
            Dim Edit = Sub(c As Integer, r As Integer)
                           g.CurrentCell = g(c, r)
                           g.BeginEdit(True)
                       End Sub
            Dim Rows = Function() dtt.Rows.Cast(Of DataRow).Select(Function(x) String.Join("|", x.ItemArray)).ToArray()
            Edit(2, 0)
            f.ЧистимЯчейкуToolStripMenuItem.PerformClick()
            g.CurrentCell = g(2, 1)
            Assert.Equal({"купить|1||3|4", "слоны|5|6|7|8", "кактусы|||9|1"}, Rows())
            Edit(2, 1)
            Answer(DialogResult.Yes)
            f.УдалитьСтрокуToolStripMenuItem.PerformClick()
            g.CurrentCell = g(3, 0)
            Assert.Equal({"купить|1||3|4", "кактусы|||9|1"}, Rows())
            Edit(3, 1)
            Answer("Новый КЛЮЧ")
            f.ВставитьСтрокуToolStripMenuItem.PerformClick()
            g.CurrentCell = g(3, 0)
            Assert.Equal({"купить|1||3|4", "новый ключ||||", "кактусы|||9|1"}, Rows())
            ' A press on another key ends the edit of an empty number cell (left empty) or of a typed number (kept).
            Dim Press = Sub(c As Integer, r As Integer)
                            Dim b = g.GetCellDisplayRectangle(c, r, False)
                            GetType(DataGridView).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g,
                                {New MouseEventArgs(MouseButtons.Left, 1, b.X + 5, b.Y + 5, 0)})
                        End Sub
            Edit(2, 0)
            Press(0, 2)
            Assert.Equal(2, g.CurrentCell.RowIndex)
            Edit(2, 1)
            g.EditingControl.Text = "7"
            Press(0, 0)
            Assert.Equal(0, g.CurrentCell.RowIndex)
            Assert.Equal({"купить|1||3|4", "новый ключ||7||", "кактусы|||9|1"}, Rows())
            f.ВставитьСтолбецToolStripMenuItem.PerformClick()
            Assert.Equal({Today, "02.12.26"}, {g.Columns(2).HeaderText, g.Columns(3).HeaderText})
            Assert.Equal(Today, f.DataGridView4.Columns(2).HeaderText)
            g.CurrentCell = g(2, 0)
            Answer(DialogResult.Yes)
            f.УдалитьСтолбецToolStripMenuItem.PerformClick()
            Assert.Equal({"02.12.26", "01.12.26"}, {g.Columns(2).HeaderText, g.Columns(3).HeaderText})
            Assert.Equal("02.12.26", f.DataGridView4.Columns(2).HeaderText)
            f.ДатаСегодняToolStripMenuItem.PerformClick()
            Assert.Contains(Today, Dialogs.Last())
        End Sub)
    End Sub

    ''' <summary>Edits of keys sorted last first: a cleared cell, a deleted and an inserted key are those the grid shows.</summary>
    <Fact>
    Public Sub EditsOfSortedKeysReachTheirRows()
        Dim f = Open(Head, {"купить", 1, 2, 3, 4}, {"слоны", 5, 6, 7, 8}, {"кактусы", Nothing, Nothing, 9, 1})
        Check(f, Sub()
            Dim g = f.DataGridView2
            g.Sort(g.Columns(0), ComponentModel.ListSortDirection.Descending)
            g.CurrentCell = g(2, 0)
            f.ЧистимЯчейкуToolStripMenuItem.PerformClick()
            g.CurrentCell = g(2, 1)
            Answer(DialogResult.Yes)
            f.УдалитьСтрокуToolStripMenuItem.PerformClick()
            g.CurrentCell = g(3, 1)
            Answer("Арбуз")
            f.ВставитьСтрокуToolStripMenuItem.PerformClick()
            Assert.Equal({"слоны", "кактусы", "арбуз"}, Col(g, 0))
            Assert.Equal({"слоны|5||7|8", "арбуз||||", "кактусы|||9|1"}, dtt.Rows.Cast(Of DataRow).Select(Function(x) String.Join("|", x.ItemArray)))
        End Sub)
    End Sub

    <Fact>
    Public Sub NoAndEmptyAnswersChangeNothing()
        Dim f = Open(Head, {"купить", 1, 2, 3, 4}, {"слоны", 5, 6, 7, 8})
        Check(f, Sub()
            Dim g = f.DataGridView2
            g.CurrentCell = g(2, 1)
            Answer(DialogResult.No)
            f.УдалитьСтолбецToolStripMenuItem.PerformClick()
            Answer(DialogResult.No)
            f.УдалитьСтрокуToolStripMenuItem.PerformClick()
            Answer("")
            f.ВставитьСтрокуToolStripMenuItem.PerformClick()
            Assert.Equal({"купить", "слоны"}, Col(g, 0))
            Assert.Equal(5, g.ColumnCount)
            Assert.Equal(5, f.DataGridView4.ColumnCount)
        End Sub)
    End Sub

    <Fact>
    Public Sub RegionSearch()
        Dim f = Start()
        Check(f, Sub()
            f.TextBox5.Text = "моск"
            Assert.Equal({"1" & vbTab & "Москва и Московская область", "213" & vbTab & "Москва"}, f.ListBox3.Items.Cast(Of String))
        End Sub)
    End Sub
End Class
