' Exports the keyword grid and the TOP summary grid into named sheets of an existing Excel
' workbook, writes any DataTable to a new workbook, and recomputes the TOP counts from the
' position columns of the keyword grid. Each export turns a grid into a DataTable and then into a
' two-dimensional object array whose row 0 holds the headers, so the whole block goes to Excel in
' one Value2 assignment. The export methods share the form-level xlApp, xlWB and xlSht fields.
' Each one opens its own Excel instance, closes and quits it, and releases all three references
' before the fields are used again. The remaining handlers filter a list box, build a search URL
' from a clicked row, and forward a toolbar click.
Imports Excel = Microsoft.Office.Interop.Excel
Imports Awesomium.Core
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes DataGridView2 to sheet iShtName of workbook iPath, then DataGridView4 to the sheet
    ''' named by ListTop in the same file. The workbook is opened, saved and closed once per sheet.
    ''' If DataGridView2 is empty, nothing is written. If only DataGridView4 is empty, the keys
    ''' sheet has already been saved when the method exits.
    ''' </summary>
    Private Sub SaveKey(ByVal iPath As String, iShtName As String) 'ключевые слова
        StatusLabel1.Text = "Начали сохранять ключи и TOP таблицу ..."
        StatusLabel1.ForeColor = Color.Blue
        Dim ds = New DataSet()
        ds.Tables.Add()
        Dim dt As DataTable
        dt = ds.Tables(0)
        If DataGridView2.Columns.Count = 0 Or DataGridView2.Rows.Count = 0 Then
            MessageBox.Show("Нет данных для сохранения!", "Внимание", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim row As DataRow

        For x As Integer = 0 To DataGridView2.ColumnCount - 1
            ds.Tables(0).Columns.Add(DataGridView2.Columns(x).HeaderText)
        Next

        For i As Integer = 0 To DataGridView2.RowCount - 1
            row = ds.Tables(0).NewRow()
            For j As Integer = 0 To DataGridView2.Columns.Count - 1
                row(j) = DataGridView2.Rows(i).Cells(j).Value
            Next
            ds.Tables(0).Rows.Add(row)
        Next
        Dim a As Integer = 0
        Dim k As Integer = 0

        ' The array is one row and one column larger than needed, because its upper bounds are
        ' Rows+1 and Cols. Resize then uses those upper bounds as counts, so exactly the header
        ' plus the data rows land on the sheet. Example: 3 rows and 4 columns give arr(4,4) and a
        ' 4 by 4 block at A1:D4; the extra row and column stay unwritten.
        Dim arr(dt.Rows.Count + 1, dt.Columns.Count) As Object

        For Each column As DataColumn In dt.Columns
            arr(0, a) = column.ColumnName
            a += 1
        Next

        For Each row In dt.Rows
            ' After these loops, a holds the column count, which the Wordstat step below uses as
            ' the last exported sheet column.
            a = 0
            For Each column As DataColumn In dt.Columns
                arr(k + 1, a) = row(column.ColumnName)
                a += 1
            Next
            k += 1
        Next

        xlApp = New Excel.Application
        xlWB = xlApp.Workbooks.Open(iPath)
        xlSht = xlWB.Worksheets(iShtName)
        With xlSht
            ' Clearing first removes cells left by an earlier, larger export, since the new block
            ' may cover fewer rows or columns.
            .Cells.Clear()
            .Range("A1").Resize(UBound(arr, 1), UBound(arr, 2)).Value2 = arr
            .UsedRange.Columns.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Columns(1).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            .UsedRange.Rows.RowHeight = 16
            .Rows(1).RowHeight = 23
            .Rows(1).Font.Bold = True
            .UsedRange.Columns.AutoFit
            .Rows(1).VerticalAlignment = Excel.XlHAlign.xlHAlignCenter
            ' Finds the header cell reading Wordstat and deletes every sheet column to its right,
            ' up to the last exported one. Example: with 10 exported columns and Wordstat in
            ' column 4, columns 5 to 10 are deleted.
            Dim iCol As Integer = .Columns.Find("Wordstat").Column
            If a > iCol Then .Range(.Columns(iCol + 1), .Columns(a)).EntireColumn.Delete()
        End With
        ' Close(True) saves the workbook. The COM references are released only after Quit, so that
        ' the Excel process can exit.
        xlWB.Close(True)
        xlApp.Quit()
        ReleaseObject(xlSht)
        ReleaseObject(xlWB)
        ReleaseObject(xlApp)

        'новый код сохранения таблиц
        Dim ds2 = New DataSet()
        ds2.Tables.Add()
        Dim dt2 As DataTable
        dt2 = ds2.Tables(0)
        Dim a2 As Integer = 0
        Dim k2 As Integer = 0
        If DataGridView4.Columns.Count = 0 Or DataGridView4.Rows.Count = 0 Then
            MessageBox.Show("Нет данных для сохранения!", "Внимание", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim row2 As DataRow

        For x As Integer = 0 To DataGridView4.ColumnCount - 1
            ds2.Tables(0).Columns.Add(DataGridView4.Columns(x).HeaderText)
        Next

        For i As Integer = 0 To DataGridView4.RowCount - 1
            row2 = ds2.Tables(0).NewRow()
            For j As Integer = 0 To DataGridView4.Columns.Count - 1
                row2(j) = DataGridView4.Rows(i).Cells(j).Value
            Next
            ds2.Tables(0).Rows.Add(row2)
        Next
        Dim arr2(dt2.Rows.Count + 1, dt2.Columns.Count) As Object

        For Each column2 As DataColumn In dt2.Columns
            arr2(0, a2) = column2.ColumnName
            a2 += 1
        Next

        For Each row21 As DataRow In dt2.Rows
            a2 = 0
            For Each column As DataColumn In dt2.Columns
                arr2(k2 + 1, a2) = row21(column.ColumnName)
                a2 += 1
            Next
            k2 += 1
        Next

        xlApp = New Excel.Application
        xlWB = xlApp.Workbooks.Open(iPath)
        ' The TOP grid goes to the sheet named by the ListTop field, not to iShtName.
        xlSht = xlWB.Worksheets(ListTop)
        With xlSht
            .Cells.Clear()
            .Range("A1").Resize(UBound(arr2, 1), UBound(arr2, 2)).Value2 = arr2
            .UsedRange.Columns.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Columns(1).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            .UsedRange.Rows.RowHeight = 16
            .Rows(1).RowHeight = 23
            .Rows(1).Font.Bold = True
            .UsedRange.Columns.AutoFit
            ' Only A1:M1 get the header vertical alignment, so any TOP columns beyond M keep the
            ' default.
            .Range("A1", "M1").VerticalAlignment = Excel.XlHAlign.xlHAlignCenter
        End With

        xlWB.Close(True)
        xlApp.Quit()
        ReleaseObject(xlSht)
        ReleaseObject(xlWB)
        ReleaseObject(xlApp)

        StatusLabel1.Text = "Сохранены ключевые фразы и TOP таблица"
        StatusLabel1.ForeColor = Color.Red
    End Sub
    ''' <summary>
    ''' Writes dt, with its column names as a header row, to the first sheet of a new workbook and
    ''' saves it as iPath. The array is sized the same way as in SaveKey, so the block is exactly
    ''' the headers plus the rows.
    ''' </summary>
    Private Sub SaveDataToNewWB(ByVal dt As DataTable, ByVal iPath As String)

        Dim arr(dt.Rows.Count + 1, dt.Columns.Count) As Object

        For c As Integer = 0 To dt.Columns.Count - 1
            arr(0, c) = dt.Columns(c).ColumnName
        Next

        For c As Integer = 0 To dt.Columns.Count - 1
            For r As Integer = 0 To dt.Rows.Count - 1
                arr(r + 1, c) = dt.Rows(r).ItemArray(c)
            Next
        Next
        xlApp = New Excel.Application
        xlWB = xlApp.Workbooks.Add
        xlSht = xlWB.Sheets(1)
        With xlSht
            .Range("A1").Resize(UBound(arr, 1), UBound(arr, 2)).Value2 = arr
        End With
        xlWB.SaveAs(iPath)
        xlWB.Close(True)
        xlApp.Quit()
        ReleaseObject(xlSht)
        ReleaseObject(xlWB)
        ReleaseObject(xlApp)
        GC.Collect()

        MessageBox.Show("Данные сохранены в файл: " & iPath)
    End Sub
    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles TextBox5.TextChanged
        ' Case-insensitive substring match through Like. Any *, ? or # typed into TextBox5 acts as a
        ' pattern character; a [ is taken as itself.
        Dim found = ListBox2.Items _
            .Cast(Of String) _
            .Where(Function(It) It.ToLower Like "*" & TextBox5.Text.ToLower.Replace("[", "[[]") & "*")

        ' ListBox3 is rebuilt on every keystroke, so an empty TextBox5 gives the pattern ** and
        ' shows all of ListBox2.
        ListBox3.Items.Clear()

        For Each line In found
            ListBox3.Items.Add(line)
        Next
    End Sub
    ''' <summary>
    ''' Recomputes the first three rows of the TOP grid from the positions held in DataGridView2.
    ''' </summary>
    Private Sub СобираемTOPТаблицуToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles СобираемTOPТаблицуToolStripMenuItem.Click
        'очищаем TOP таблицу
        For j As Integer = 0 To DataGridView4.RowCount - 1
            ' Clears columns 2 through the second-to-last in each row of dtop, using
            ' DataGridView4's row count. The first two columns and the last one keep their
            ' contents.
            For i As Integer = 2 To DataGridView4.ColumnCount - 2
                dtop.Rows(j)(i) = DBNull.Value
            Next
        Next
        StatusLabel1.Text = "Начали пересчет таблицы TOP"
        StatusLabel1.ForeColor = Color.Blue
        ' Refresh repaints the form so that the status text shows before the loop holds the UI
        ' thread.
        Me.Refresh()


        ' Each DataGridView2 column between the first two and the last is counted into the column
        ' with the same index in DataGridView4. The two grids must therefore line up column by
        ' column, and DataGridView4 needs at least three rows.
        For i As Integer = 2 To DataGridView2.ColumnCount - 2
            Dim top10 As Integer = 0
            Dim top50 As Integer = 0
            Dim topbol As Integer = 0
            For j As Integer = 0 To DataGridView2.RowCount - 1
                Try
                    ' Only values that convert to a positive integer are counted. Zero, negatives
                    ' and values whose conversion throws are skipped by the outer Catch. The
                    ' top-50 count includes the top-10 hits. Example: positions 3, 27 and 80 give
                    ' top10 1, top50 2 and topbol 1.
                    If Convert.ToInt32(DataGridView2(i, j).Value) > 0 Then
                        Try
                            If Convert.ToInt32(DataGridView2(i, j).Value) < 11 Then
                                top10 += 1
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If Convert.ToInt32(DataGridView2(i, j).Value) < 51 Then
                                top50 += 1
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            If Convert.ToInt32(DataGridView2(i, j).Value) > 50 Then
                                topbol += 1
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Catch ex As Exception
                End Try
            Next
            DataGridView4(i, 0).Value = top10
            DataGridView4(i, 1).Value = top50
            DataGridView4(i, 2).Value = topbol
        Next
        StatusLabel2.Text = "Закончили пересчет таблицы TOP"
    End Sub
    Private Sub DataGridView2_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView2.CellMouseClick
        ' Stores the clicked row in RowDataGrid and builds a Yandex XML search URL in TextBox2
        ' from the row's first cell, with xmlkey as the user, regionsait as the region and xmlname
        ' appended.
        RowDataGrid = DataGridView2.CurrentRow.Index
        Try
            ' EscapeDataString percent-encodes the phrase so that spaces and Cyrillic survive in
            ' the query. An empty first cell makes it throw, and TextBox2 then keeps its previous
            ' URL.
            TextBox2.Text = "https://yandex.ru/search/xml?user=" & xmlkey & "&query=" & Uri.EscapeDataString(DataGridView2(0, RowDataGrid).Value) & "&lr=" & regionsait & xmlname

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting Ignore to False refuses the invalid certificate instead of going on to the page.
    ''' </summary>
    Private Sub WebControl1_CertificateError(sender As Object, e As CertificateErrorEventArgs) Handles WebControl1.CertificateError
        e.Ignore = False
        e.Handled = EventHandling.Modal
    End Sub
    ''' <summary>
    ''' Toolbar shortcut that runs the open-keys menu handler, passing this button's sender and
    ''' arguments.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ОткрытьКлючиToolStripMenuItem_Click(sender, e)
    End Sub

End Class
