' Menu, toolbar and grid handlers for a site-monitoring form. DataGridView1 lists sites; opening
' one reads its workbook, in the folder above the application's, into dtt (keys) and dtop (TOP),
' which DataGridView2 and DataGridView4 show. The column and row commands edit those tables
' directly and then rebind or renumber the grids, keeping the two tables' columns at matching
' indexes. The check commands set the shared field StrokaAll to each site row before calling the
' check routines, and the save commands hand the stored paths and sheet names to the save
' routines. The settings command decrypts the stored Yandex.XML values into fields, which the
' embedded browser later types into a login page.
Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Net
Imports HtmlAgilityPack
Imports System.IO
Imports System.Threading


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The WithEvents declaration is what lets WebControl1_DocumentReady attach through its Handles
    ''' clause; any control assigned to this field gets that handler.
    ''' </summary>
    Private WithEvents WebControl1 As Awesomium.Windows.Forms.WebControl

    ''' <summary>
    ''' Opens the selected site: it sets namedomen, regionsait and saitkey from the current
    ''' DataGridView1 row, switches to tab 1, and binds both grids to sheets of one workbook. For
    ''' example, with the application in C:\prog\bin and site abc.ru, the file is
    ''' C:\prog\abc.ru.xlsx.
    ''' </summary>
    Private Sub ОткрытьКлючиToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ОткрытьКлючиToolStripMenuItem.Click
        ' The old columns are dropped first. Reset also removes the tables' column definitions, so
        ' the new load starts from empty tables, and any exception during the reset is swallowed
        ' so loading continues.
        DataGridView2.Columns.Clear()
        Try
            dtt.Reset()
            dtop.Reset()
            dtt.Clear()
            dtop.Clear()
        Catch ex As Exception
        End Try

        ' A current cell in DataGridView1 is required; RowDataGrid is a shared field that other
        ' handlers overwrite.
        RowDataGrid = DataGridView1.CurrentCell.RowIndex
        namedomen = DataGridView1(0, RowDataGrid).Value
        ' Column 13 holds the site's region code, which is matched against MasRegion at the end of
        ' this method.
        regionsait = DataGridView1(13, RowDataGrid).Value

        StatusLabel1.Text = "Сайт:  " & DataGridView1(0, RowDataGrid).Value
        StatusLabel1.ForeColor = Color.Blue

        ' saitkey keeps the workbook path for СохранитьКлючиИTOP, so saving goes back to the file
        ' just loaded.
        saitkey = Path.GetFullPath(My.Application.Info.DirectoryPath + "\..") + "\" + DataGridView1(0, RowDataGrid).Value + ".xlsx"
        TabControl1.SelectTab(1)
        Me.Refresh()

        ' DoubleBuffered is a protected Control property, so it is set through reflection;
        ' buffered painting cuts flicker while the many cells are redrawn.
        GetType(Control).InvokeMember("DoubleBuffered", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.SetProperty, Nothing, DataGridView2, New Object() {True})
        'Загружаем таблицу ключей
        With DataGridView2
            .DataSource = LoadDataKey(Path.GetFullPath(My.Application.Info.DirectoryPath + "\..") + "\" + namedomen + ".xlsx", iShtName2)
            ' The workbook could not be opened (LoadDataKey has said so): there are no keys to show.
            If .DataSource Is Nothing Then Exit Sub
            .AutoGenerateColumns = True                                       ' создавать столбцы автоматически 
            .BorderStyle = BorderStyle.Fixed3D
            ' EditOnEnter starts editing as soon as a cell becomes current, which is why the
            ' mouse-down and clear-cell handlers must end edits explicitly.
            .EditMode = DataGridViewEditMode.EditOnEnter                      ' редактирование лишь по нажатию Enter 
            .AllowUserToOrderColumns = True                                   ' перестановка столбцов
            .AllowUserToResizeColumns = True
            .AllowUserToAddRows = False
            .RowHeadersWidth = 55
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersHeight = 30
            ' Columns 0 to 2 are addressed directly, so the key sheet must yield at least three
            ' columns or this line throws.
            .Columns(0).Width = 200
            .Columns(0).ReadOnly = True
            .Columns(1).Width = 65
            .Columns(2).Width = 65

            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        'Нумерация строк таблицы ключей
        If DataGridView2.RowCount > 0 Then
            Dim i As Integer
            ' Row headers are numbered from 1, since the grid's row indexes start at 0.
            For i = 1 To DataGridView2.Rows.Count
                DataGridView2.Rows(i - 1).HeaderCell.Value = i.ToString
                Try
                    With DataGridView2
                        ' The value in column 1 is compared late-bound: 3 turns green, -2 red, 0
                        ' black. A DBNull or non-numeric value throws, and the Catch leaves that
                        ' row uncoloured without stopping the loop.
                        Select Case .Item(1, i - 1).Value
                            Case Is > 0
                                .Item(1, i - 1).Style.ForeColor = Color.Green
                            Case Is < 0
                                .Item(1, i - 1).Style.ForeColor = Color.Red
                            Case Is = 0
                                .Item(1, i - 1).Style.ForeColor = Color.Black
                        End Select
                    End With
                Catch ex As Exception
                End Try
            Next
            ' StatusLabel2 is overwritten only when there are key rows; otherwise the region text
            ' below is appended to whatever it already held.
            StatusLabel2.Text = "   Ключевых фраз = " + CStr(DataGridView2.RowCount)
        End If

        ' Columns from index 3 onward get the same width as the first two data columns.
        For i As Integer = 3 To DataGridView2.ColumnCount - 1
            DataGridView2.Columns(i).Width = 65
        Next

        'Загружаем таблицу ТОП
        GetType(Control).InvokeMember("DoubleBuffered", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.SetProperty, Nothing, DataGridView4, New Object() {True})
        DataGridView4.Columns.Clear()
        With DataGridView4
            ' The TOP sheet, named by ListTop, comes from the same workbook as the keys, so both
            ' tables describe one site.
            .DataSource = LoadDataTop(My.Application.Info.DirectoryPath + "\..\" & namedomen & ".xlsx", ListTop)
            .AutoGenerateColumns = True                                       ' создавать столбцы автоматически 
            .BorderStyle = BorderStyle.Fixed3D
            .EditMode = DataGridViewEditMode.EditOnEnter                      ' редактирование лишь по нажатию Enter 
            .AllowUserToOrderColumns = True                                   ' перестановка столбцов
            .AllowUserToAddRows = False
            .RowHeadersWidth = 55
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersHeight = 30
            .Columns(0).Width = 200
            .Columns(0).ReadOnly = True
            .Columns(1).Width = 65
            .Columns(2).Width = 65

            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        End With

        For i As Integer = 3 To DataGridView4.ColumnCount - 1
            DataGridView4.Columns(i).Width = 65
        Next

        Try
            For j As Integer = 2 To DataGridView2.ColumnCount - 1
                ' Headers are shown with "." in place of "#". Both grids are handled in one pass,
                ' and an index past the end of the TOP grid just ends the loop through the Catch.
                DataGridView2.Columns(j).HeaderText = Replace(DataGridView2.Columns(j).HeaderText, "#", ".")
                DataGridView4.Columns(j).HeaderText = Replace(DataGridView4.Columns(j).HeaderText, "#", ".")
            Next
        Catch ex As Exception

        End Try

        ' The TOP grid is numbered the same way as the key grid, but its cells are not coloured.
        If DataGridView4.RowCount > 0 Then
            Dim i As Integer
            For i = 1 To DataGridView4.Rows.Count
                DataGridView4.Rows(i - 1).HeaderCell.Value = i.ToString

            Next
        End If

        'Проверяем регион сайта
        Dim num As Integer
        ' Each MasRegion entry is split on tabs as code, then name. Every entry whose code equals
        ' regionsait appends its name, so duplicate codes add the text more than once.
        For num = 0 To MasRegion.Count - 1
            Dim items2() As String = MasRegion(num).Split(ControlChars.Tab)
            If items2(0) = regionsait Then
                StatusLabel2.Text = StatusLabel2.Text + "      Регион сайта: " + items2(1) + "  (" + CStr(regionsait) + ")  Проверяемый сайт:  " + namedomen
            End If
        Next

        ' Repaints at once, because the loads above run on the UI thread with no chance to paint
        ' in between.
        Me.Refresh()

    End Sub


    ' A new binding makes new columns: column 0 read-only again and the widths as ОткрытьКлючи
    ' sets them.
    Private Sub KeyColumns(ByVal grid As DataGridView)
        grid.Columns(0).ReadOnly = True
        grid.Columns(0).Width = 200
        ' Columns 1 onward all become 65 wide, so column 2 and any later date columns match.
        For i As Integer = 1 To grid.ColumnCount - 1
            grid.Columns(i).Width = 65
        Next
    End Sub

    ''' <summary>
    ''' Adds a column headed with today's date at table position 2 in both dtt and dtop, so the
    ''' newest date always follows the two leading columns.
    ''' </summary>
    Private Sub ВставитьСтолбецToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ВставитьСтолбецToolStripMenuItem.Click
        Try
            ' DateString returns MM-dd-yyyy, so s holds month, day and year. SDate becomes
            ' day.month.year-minus-2000, and a year below 2010 gives a single digit.
            Dim s() As String = Split(DateString, "-")

            Dim SDate As String = s(1) + "." + s(0) + "." + CStr(CDbl(s(2)) - 2000)

            ' Adding a column named the same as an existing one throws, so a second insert on the
            ' same day ends in the Catch with the error status.
            dtt.Columns.Add(SDate, Type.GetType("System.String")).SetOrdinal(2)
            ' Setting DataSource to Nothing and back forces the grid to regenerate its columns, so
            ' the new table column appears; KeyColumns then restores the widths and read-only
            ' state that regeneration reset.
            DataGridView2.DataSource = Nothing : DataGridView2.DataSource = dtt : KeyColumns(DataGridView2)
            ' The new binding generates the columns in table order, so the column already stands at
            ' display position 2; this keeps it there.
            DataGridView2.Columns(SDate).DisplayIndex = 2
            DataGridView2.Columns(2).Width = 65

            ' dtop gets the same column at the same ordinal, which lets УдалитьСтолбец remove one
            ' index from both tables.
            dtop.Columns.Add(SDate, Type.GetType("System.String")).SetOrdinal(2)
            DataGridView4.DataSource = Nothing : DataGridView4.DataSource = dtop : KeyColumns(DataGridView4)
            DataGridView4.Columns(SDate).DisplayIndex = 2
            DataGridView4.Columns(2).Width = 65

            If DataGridView2.RowCount > 0 Then
                Dim i As Integer
                For i = 1 To DataGridView2.Rows.Count
                    DataGridView2.Rows(i - 1).HeaderCell.Value = i.ToString
                Next
                StatusLabel1.Text = "Строк = " + CStr(DataGridView2.RowCount)
            End If
        Catch ex As Exception
            StatusLabel1.Text = "Ошибка вставки столбца"
        End Try

    End Sub

    ''' <summary>
    ''' Removes a date column from both tables. The current cell's ColumnIndex is its place in the
    ''' column collection, which matches the table ordinal after auto-generation even when the user
    ''' has dragged columns around. Any column, including column 0, can be chosen.
    ''' </summary>
    Private Sub УдалитьСтолбецToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles УдалитьСтолбецToolStripMenuItem.Click
        Dim NomerStolb As Integer
        Try
            NomerStolb = DataGridView2.CurrentCell.ColumnIndex
            Dim message As String = "ДА - Удалить столбец, с датой  " + DataGridView2.Columns(NomerStolb).HeaderText + vbNewLine + "НЕТ - Отменить задачу."
            Dim caption As String = "Удаляем выделенный столбец  "
            Dim buttons As MessageBoxButtons = MessageBoxButtons.YesNo
            Dim result As DialogResult

            'Отображаем MessageBox и сохраняем результат в переменную.
            result = MessageBox.Show(message, caption, buttons)

            ' The dialog offers only Yes and No, so the Else branch means Yes.
            If result = System.Windows.Forms.DialogResult.No Then
                Return
            Else
                ' The grid is unbound before the table column goes, so it never holds a column
                ' bound to a removed field, and rebinding regenerates the remaining columns.
                DataGridView2.DataSource = Nothing
                dtt.Columns.RemoveAt(NomerStolb)
                DataGridView2.DataSource = dtt
                KeyColumns(DataGridView2)
                DataGridView4.DataSource = Nothing
                dtop.Columns.RemoveAt(NomerStolb)
                DataGridView4.DataSource = dtop
                KeyColumns(DataGridView4)
            End If
        Catch ex As Exception
            StatusLabel1.Text = "Ошибка удаления столбца"
        End Try

    End Sub

    Private Sub DataGridView1_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles DataGridView1.RowPrePaint
        ' Runs before each row paints and reapplies the same colour, which the grid uses for every
        ' second row.
        DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke

    End Sub
    Private Sub DataGridView2_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles DataGridView2.RowPrePaint
        DataGridView2.AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke

    End Sub

    ' Mono's grid parses the empty text of an edited number cell with the column's converter, where .NET
    ' stores DBNull, and the current cell can't be left; a click ends such an edit with DBNull first.
    Private Sub DataGrid_MouseDown(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDown, DataGridView2.MouseDown, DataGridView4.MouseDown
        ' When the editor holds empty text, the edit is cancelled so the grid's own parse never
        ' runs, and DBNull is written straight to the cell, which passes it to the bound row.
        Dim grid As DataGridView = sender
        If grid.IsCurrentCellInEditMode AndAlso grid.EditingControl.Text = "" Then
            Dim cell As DataGridViewCell = grid.CurrentCell
            grid.CancelEdit()
            cell.Value = DBNull.Value
        End If
    End Sub

    ''' <summary>
    ''' Inserts a new key above the current row of DataGridView2; only dtt gets the row, and dtop
    ''' keeps its rows unchanged.
    ''' </summary>
    Private Sub ВставитьСтрокуToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ВставитьСтрокуToolStripMenuItem.Click
        Try
            Dim rnew As DataRow
            Dim namekey As String
            rnew = dtt.NewRow()

            ' The key is lowercased; an empty entry, which Cancel also returns, leaves the table
            ' unchanged.
            namekey = LCase(InputBox("Вписываем название ключевой фразы", ))
            If namekey = String.Empty Then
                Exit Sub
            End If
            RowDataGrid = DataGridView2.CurrentRow.Index
            ' Clearing the current cell ends any edit before the rows shift, as in ЧистимЯчейку.
            DataGridView2.CurrentCell = Nothing
            ' The new row goes in at the grid row's index in dtt, and the key is written into that
            ' row itself, which a sorted grid may show elsewhere.
            dtt.Rows.InsertAt(rnew, RowDataGrid)
            ' The key is written after insertion, so the grid first receives a row with an empty
            ' column 0 and then sees the value change.
            rnew(0) = namekey

            If DataGridView2.RowCount > 0 Then
                Dim i As Integer
                For i = 1 To DataGridView2.Rows.Count
                    DataGridView2.Rows(i - 1).HeaderCell.Value = i.ToString
                Next
                ' Status shows the new row count after the insert.
                StatusLabel1.Text = "Строк = " + CStr(DataGridView2.RowCount)
            End If

        Catch ex As Exception
            StatusLabel1.Text = "Ошибка вставки строки"
        End Try
    End Sub

    Private Sub УдалитьСтрокуToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles УдалитьСтрокуToolStripMenuItem.Click
        Try
            Dim message As String = "ДА - Удалить строку. НЕТ - Отменить задачу."
            Dim caption As String = "Удаляем выделенную строку"
            Dim buttons As MessageBoxButtons = MessageBoxButtons.YesNo
            Dim result As DialogResult

            'Отображаем MessageBox и сохраняем результат в переменную.
            result = MessageBox.Show(message, caption, buttons)

            If result = System.Windows.Forms.DialogResult.No Then
                Return
            Else
                ' A current row is required; without one, the exception is caught and the error
                ' status is shown.
                RowDataGrid = DataGridView2.CurrentRow.Index
                DataGridView2.CurrentCell = Nothing
                ' The grid shows dtt's default view, so the row at the grid index in that view is
                ' removed, also when the grid is sorted.
                dtt.Rows.Remove(dtt.DefaultView(RowDataGrid).Row)

                If DataGridView2.RowCount > 0 Then
                    Dim i As Integer
                    For i = 1 To DataGridView2.Rows.Count
                        ' Row headers are renumbered, because the rows after the removed one have
                        ' each moved up by one.
                        DataGridView2.Rows(i - 1).HeaderCell.Value = i.ToString
                    Next
                End If
            End If
        Catch ex As Exception
            StatusLabel1.Text = "Ошибка удаления строки"
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on a site row opens its keys, the same as the menu command.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        ОткрытьКлючиToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub DataGridView4_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView4.SelectionChanged
        ' Every selection is cleared as soon as it is made, so DataGridView4 never shows
        ' highlighted cells.
        DataGridView4.ClearSelection()
    End Sub

    Private Sub ПроверитьВсюТаблицуToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ПроверитьВсюТаблицуToolStripMenuItem.Click
        ' StrokaAll is a shared field. For each site row, it and the current cell are set before
        ' the five checks run, then column 12 gets today's date.
        For StrokaAll = 0 To DataGridView1.RowCount - 1
            DataGridView1.CurrentCell = DataGridView1.Rows(StrokaAll).Cells(0)
            TIS_Click()
            DMOZ_Click()
            IndexYandex_Click()
            Alexa_Click()
            EndDomen_Click()
            DataGridView1(12, StrokaAll).Value = Now.Date
            StatusLabel1.Text = "Проверена строка в таблице = " + CStr(StrokaAll + 1)
            ' A refresh after each row shows progress, since the loop keeps the UI thread busy
            ' until every row is done.
            Me.Refresh()
        Next

    End Sub

    Private Sub Проверить1СтрокуToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Проверить1СтрокуToolStripMenuItem.Click
        ' Checks only the current row. StrokaAll is set from it, and the current cell is left
        ' where it is.
        StrokaAll = DataGridView1.CurrentRow.Index

        TIS_Click()
        DMOZ_Click()
        IndexYandex_Click()
        Alexa_Click()
        EndDomen_Click()
        DataGridView1(12, StrokaAll).Value = Now.Date
    End Sub

    Private Sub ТИЦToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ТИЦToolStripMenuItem.Click
        StatusLabel1.ForeColor = Color.Red

        ' Unlike the full check, this loop moves only StrokaAll, not the current cell, before each
        ' TIS_Click. The status colour set above stays red afterwards.
        For StrokaAll = 0 To DataGridView1.RowCount - 1
            TIS_Click()
            ' The grid shows dt's default view, so its row at the grid index is the checked site.
            dt.DefaultView(StrokaAll).Row(12) = Now.Date
        Next
    End Sub

    Private Sub DMOZToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DMOZToolStripMenuItem.Click
        For StrokaAll = 0 To DataGridView1.RowCount - 1
            DMOZ_Click()
            ' The check date goes through dt's default view, the same mapping explained in the ТИЦ
            ' loop.
            dt.DefaultView(StrokaAll).Row(12) = Now.Date
        Next
    End Sub

    Private Sub ПарситьВИндексеЯндексаToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ПарситьВИндексеЯндексаToolStripMenuItem.Click
        For StrokaAll = 0 To DataGridView1.RowCount - 1
            IndexYandex_Click()
            dt.DefaultView(StrokaAll).Row(12) = Now.Date
        Next
    End Sub

    Private Sub AlexaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlexaToolStripMenuItem.Click
        ' Alexa checks run for every row, but no check date is written.
        For StrokaAll = 0 To DataGridView1.RowCount - 1
            Alexa_Click()
        Next
    End Sub

    ''' <summary>
    ''' Shows the header name that ВставитьСтолбец would use today, built the same way.
    ''' </summary>
    Private Sub ДатаСегодняToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ДатаСегодняToolStripMenuItem.Click
        Dim s() As String = Split(DateString, "-")

        Dim SDate As String = s(1) + "." + s(0) + "." + CStr(CDbl(s(2)) - 2000)
        MsgBox(SDate)

    End Sub

    Private Sub ЧистимЯчейкуToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ЧистимЯчейкуToolStripMenuItem.Click
        Dim stolb As Integer
        RowDataGrid = DataGridView2.CurrentRow.Index
        ' The cell's collection index equals its table ordinal in dtt, so stolb addresses the same
        ' field in the table.
        stolb = DataGridView2.CurrentCell.ColumnIndex
        ' Editing ends before dtt changes: Mono's grid writes the edited text back, into whatever
        ' row then stands at its index, when the current cell moves.
        DataGridView2.CurrentCell = Nothing
        ' The row is found through the default view, so the right row is cleared even when the
        ' grid is sorted.
        dtt.DefaultView(RowDataGrid).Row(stolb) = System.DBNull.Value

    End Sub

    ''' <summary>
    ''' Checks each competitor in DataGridView3 and writes results to columns 3 and 4. The loop
    ''' stops at RowCount - 2, so the last grid row is skipped: with 5 rows, rows 0 to 3 are
    ''' checked.
    ''' </summary>
    Private Sub ТИЦВсехКонкурентовToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ТИЦВсехКонкурентовToolStripMenuItem.Click
        For StrokaAll = 0 To DataGridView3.RowCount - 2
            Dim dom As DataGridViewCell
            Dim name As String
            dom = DataGridView3.Item(0, StrokaAll)
            name = dom.Value
            name = GetDomen(name)

            urltis = "http://bar-navig.yandex.ru/u?ver=2&url=http://www." & name & "&show=1"
            barkod = RemoveHtmlComments(DownloadPageContent(urltis, Nothing))

            DataGridView3.Item(3, StrokaAll).Value = tiss(barkod)
            ' Each of the three searches ignores case and only ever sets column 4 to "да"; it is
            ' never cleared, so a mark from an earlier run stays.
            st = InStr(barkod, "yaca.yandex.ru", CompareMethod.Text)
            If st > 0 Then
                DataGridView3.Item(4, StrokaAll).Value = "да"
            End If

            st = InStr(barkod, "Регион", CompareMethod.Text)
            If st > 0 Then
                DataGridView3.Item(4, StrokaAll).Value = "да"
            End If

            st = InStr(barkod, "Тема", CompareMethod.Text)
            If st > 0 Then
                DataGridView3.Item(4, StrokaAll).Value = "да"
            End If
            ' When ags returns 1, the value just written to column 3 is replaced by "-40" and
            ' highlighted. agssait is not reset here, so it counts across runs.
            If ags(barkod) = 1 Then
                DataGridView3.Item(3, StrokaAll).Value = "-40"
                DataGridView3.Item(3, StrokaAll).Style.BackColor = Color.YellowGreen
                agssait = agssait + 1
            End If

            ' The total shown is RowCount, so the last pass reads one less than the total, such as
            ' "4 из 5".
            StatusLabel1.Text = "Проверена строка: " + CStr(StrokaAll + 1) + "  из  " + CStr(DataGridView3.RowCount)
            Me.Refresh()
        Next

    End Sub


    Private Sub СохранитьПанельСайтовToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles СохранитьПанельСайтовToolStripMenuItem1.Click
        ' The site panel is saved to the file in sait, on sheet iShtName.
        SaveData(sait, iShtName)
    End Sub
    Private Sub СохранитьКлючиИTOPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles СохранитьКлючиИTOPToolStripMenuItem.Click
        ' Saves to saitkey, the workbook that ОткрытьКлючи loaded.
        SaveKey(saitkey, iShtName2)
    End Sub
    Private Sub СокранитьКлючКонкурентыToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles СокранитьКлючКонкурентыToolStripMenuItem.Click
        ' Excel is started through COM to create an empty workbook at saitkonkurent; SaveKonkurent
        ' then writes the data into it.
        Dim xlApp As Excel.Application = New Excel.Application
        If xlApp Is Nothing Then
            MessageBox.Show("Excel неправильно установлен")
            Return
        End If

        Dim xlWorkBook As Excel.Workbook
        Dim xlWorkSheet As Excel.Worksheet
        Dim misValue As Object = System.Reflection.Missing.Value
        xlWorkBook = xlApp.Workbooks.Add(misValue)
        ' The sheet is found by name, so the new workbook's first sheet must be named "Лист1".
        xlWorkSheet = xlWorkBook.Sheets("Лист1")

        Try

            RowDataGrid = DataGridView2.CurrentRow.Index

            xlWorkBook.SaveAs(saitkonkurent, Type.Missing, Type.Missing,
           Type.Missing, Type.Missing, Type.Missing,
           Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing,
           Type.Missing, Type.Missing, Type.Missing, Type.Missing)

            ' The workbook is closed, Excel quits and the COM objects are released before
            ' SaveKonkurent runs, so this Excel instance no longer has the file open.
            xlWorkBook.Close(True, misValue, misValue)
            xlApp.Quit()

            ReleaseObject(xlWorkSheet)
            ReleaseObject(xlWorkBook)
            ReleaseObject(xlApp)

            SaveKonkurent(saitkonkurent, iShtKey)

        Catch ex As Exception
            StatusLabel1.Text = "Ошибка при сохранении сайтов + конкурентов"
        End Try
    End Sub

    Private Sub НастройкиToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles НастройкиToolStripMenuItem1.Click
        ' The Tools form is shown first, and the decrypted values are then placed in its text
        ' boxes.
        Tools.Show()

        ' If one of these four files fails to decrypt, the rest of the block is skipped and the
        ' status text asks for new settings.
        Try
            ' User Settings
            xmllog = Rijndael.Decrypt(My.Application.Info.DirectoryPath + "\settings-log.ini").Trim
            Tools.TextBox1.Text = xmllog
            xmlpas = Rijndael.Decrypt(My.Application.Info.DirectoryPath + "\settings-pas.ini").Trim
            Tools.TextBox2.Text = xmlpas
            xmlkey = Rijndael.Decrypt(My.Application.Info.DirectoryPath + "\settings-key.ini").Trim
            Tools.TextBox3.Text = xmlkey
            xmlname = Rijndael.Decrypt(My.Application.Info.DirectoryPath + "\settings-name.ini").Trim
            Tools.TextBox4.Text = xmlname
            StatusLabel2.Text = "Данные для Яндекс.XML прочитаны"
        Catch ex As Exception
            StatusLabel2.Text = "Ошибка данных для Яндекс.XML. Измените настройки"
        End Try

    End Sub

    Private Sub ДоОкончанияДоменаToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ДоОкончанияДоменаToolStripMenuItem.Click
        ' Only the domain-expiry check runs for each row, again selected through StrokaAll.
        For StrokaAll = 0 To DataGridView1.RowCount - 1
            EndDomen_Click()
        Next
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Try
            Dim i As Integer
            Select Case TabControl1.SelectedIndex
                Case 0
                    i = DataGridView1.CurrentCell.RowIndex
                    Process.Start("http://" + DataGridView1(0, i).Value)
                Case 2
                    i = DataGridView3.CurrentCell.RowIndex
                    Process.Start(DataGridView3(0, i).Value)
            End Select
        Catch ex As Exception
            ' Any failure, such as a missing current cell or an empty value, ends here with the
            ' same message.
            MsgBox("Не могу открыть Браузер")
        End Try

    End Sub

    Private Sub ЧитатьСправкуToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ЧитатьСправкуToolStripMenuItem.Click

        Dim pro As New Process
        ' ErrorDialog makes the shell show its own error dialog if the help file cannot be opened.
        pro.StartInfo.ErrorDialog = True
        pro.StartInfo.FileName = My.Application.Info.DirectoryPath + "\..\help\monitor-sait help.chm"
        pro.Start()

    End Sub

    Private Sub СохранитьIPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles СохранитьIPToolStripMenuItem.Click
        TabManager(TabControl1, TabPage4, True, 3)
        TabControl1.SelectTab(3)

        ' This setting affects the .NET web requests made by this process from now on, allowing
        ' TLS 1.0 to 1.2.
        ServicePointManager.SecurityProtocol = _
      SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
        ' Setting Source starts navigation; each finished load raises DocumentReady.
        WebControl1.Source = New System.Uri("https://xml.yandex.ru/settings/")

    End Sub

    Private Sub WebControl1_DocumentReady(sender As Object, e As Awesomium.Core.DocumentReadyEventArgs) Handles WebControl1.DocumentReady
        ' Only the Loaded state fills the form, and that state is reached on every page load,
        ' including the page after the submit.
        If e.ReadyState = Awesomium.Core.DocumentReadyState.Loaded Then
            ' Backslashes are doubled before apostrophes are escaped, because escaping apostrophes
            ' first would have its added backslashes doubled as well. For example, a'b\c becomes
            ' a\'b\\c inside the single-quoted script string.
            Dim jsLog As String = Replace(Replace(xmllog, "\", "\\"), "'", "\'")
            Dim jsPas As String = Replace(Replace(xmlpas, "\", "\\"), "'", "\'")
            Me.WebControl1.ExecuteJavascript("document.getElementById('login').value='" + jsLog + "';")
            Me.WebControl1.ExecuteJavascript("document.getElementById('passwd').value='" + jsPas + "';")
            ' Clicks the button inside the element with class domik-submit, which submits the
            ' filled login form.
            Me.WebControl1.ExecuteJavascript("document.querySelector('.domik-submit > button').click()")

        End If

    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs)
    End Sub

End Class
