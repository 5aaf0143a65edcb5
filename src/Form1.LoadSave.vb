' Moves a table of sites between a workbook and the main grid, reads settings and a region list at
' startup, and provides a byte-shift cipher and a helper that shows or hides a tab. Form1_Load
' reads four settings through Rijndael.Decrypt and calls LoadDataFromXL to fill the form-level
' DataTable dt, which DataGridView1 is bound to. It then normalises and colours the cells and
' reads the region list. SaveData and SaveKonkurent copy a grid into a DataTable and then a 2-D
' array, and write it to a sheet through Excel automation. Both use the form-level xlApp, xlWB and
' xlSht fields and free them with ReleaseObject after Quit.
Imports System.IO ' библиотека открытия и сохранения файлов
Imports System.Globalization.CultureInfo ' Для работы с форматом даты и времени
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Settings tab; the field keeps a reference to the page while it is detached from TabControl1,
    ''' so TabManager can insert it again.
    ''' </summary>
    Private WithEvents TabPage4 As System.Windows.Forms.TabPage

    ''' <summary>
    ''' Opens the workbook at iPath through OLE DB, first with the ACE 12.0 provider for the xlsx
    ''' format and, if opening fails, with the Jet 4.0 provider for the older xls format. HDR makes
    ''' the first sheet row the column names. Fill adds rows to whatever the form-level dt already
    ''' holds.
    ''' </summary>
    Private Sub LoadDataFromXL(ByVal iPath As String, ByVal iShtName As String)
        Dim StrConn As String
        Dim Conn As OleDbConnection = Nothing

        Try
            StrConn = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & iPath & "; Extended Properties=""Excel 12.0 Xml;HDR=YES"";"
            Conn = New OleDbConnection(StrConn)
            Conn.Open()
        Catch ex As Exception
            Try
                ' IMEX=1 makes the Jet provider read columns with mixed types as text.
                StrConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & iPath & "; Extended Properties=""Excel 8.0;HDR=Yes;IMEX=1"";"
                Conn = New OleDbConnection(StrConn)
                Conn.Open()
            Catch ex1 As Exception
                MsgBox("Не знаю такой версии Excel")
                ' Neither provider opened the workbook: the sites table stays empty.
                Exit Sub
            End Try
        End Try

        Dim myCommand As OleDbCommand = Conn.CreateCommand()

        ' Sheet names in an OLE DB query against a workbook take a trailing $ and square brackets.
        myCommand.CommandText = "Select * From [Лист1$]"
        Dim adapter As OleDbDataAdapter = New OleDbDataAdapter(myCommand)
        adapter.Fill(dt)

        With DataGridView1
            .DataSource = dt
            .BorderStyle = BorderStyle.Fixed3D
            .EditMode = DataGridViewEditMode.EditOnEnter
            .AllowUserToOrderColumns = True
            .AllowUserToResizeColumns = True
            .AllowUserToAddRows = False
            .AutoResizeColumnHeadersHeight()

            ' Widths address columns 0 to 13 by index, so the sheet must yield at least 14 columns
            ' or Columns(i) throws. Column 0 is read-only and left-aligned, while every other cell
            ' is centred through DefaultCellStyle.
            .Columns(0).Width = 200
            .Columns(0).ReadOnly = True
            .Columns(1).Width = 50
            .Columns(2).Width = 50
            .Columns(3).Width = 50
            .Columns(4).Width = 50
            .Columns(5).Width = 70
            .Columns(6).Width = 50
            .Columns(7).Width = 70
            .Columns(8).Width = 40
            .Columns(9).Width = 100
            .Columns(10).Width = 60
            .Columns(11).Width = 70
            .Columns(12).Width = 100
            .Columns(13).Width = 50

            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        '' Удаляем дополнительные столбцы
        Dim numCol As Integer
        ' Columns past the 14th are dropped from dt after the grid is set up. Because the grid is
        ' bound to dt, they vanish from DataGridView1 too. Example: a sheet with 16 columns loses
        ' indexes 14 and 15, leaving 0 to 13.
        numCol = 14
        Do While dt.Columns.Count > numCol
            dt.Columns.RemoveAt(numCol)
        Loop
        Conn.Close()
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Shifts each byte of InputFile by the character of Pass at the same position, cycling through
    ''' Pass, and writes the result to OutputFile. Crypt True adds and False subtracts, so a second
    ''' run with the same Pass and Crypt False restores the original bytes. Pass must hold at least
    ''' one character, since Chars(0) is read even when it is empty. An empty input file gives an
    ''' empty output file.
    ''' </summary>
    Public Sub Shifer(ByVal Pass As String, _
                      ByVal InputFile As String, _
                      ByVal OutputFile As String, _
                      ByVal Crypt As Boolean)

        'Объявляем массив для всего потока байтов из файла
        Dim BinaryData As Byte() = File.ReadAllBytes(InputFile)

        'Объявляем выходной массив, размерность которого будет
        'совпадать с входным массивом
        Dim oByte(BinaryData.Length - 1) As Byte

        'Объявляем переменные-счетчики
        Dim iPass As Integer = 0

        For i As Integer = 0 To BinaryData.Length - 1

            'Сброс iPass при переполнении
            If Not iPass < Pass.Length Then iPass = 0

            'Подсчет суммы
            oByte(i) = ShiftByte(Pass.Chars(iPass), _
                         BinaryData(i), _
                         Crypt)

            ' iPass cycles through 0 to Pass.Length-1. With a 3-character Pass, bytes 0, 1, 2, 3,
            ' 4 use characters 0, 1, 2, 0, 1.
            iPass += 1

        Next

        'Запись готового шифра в файл для вывода
        File.WriteAllBytes(OutputFile, oByte)

    End Sub

    ''' <summary>
    ''' Adds or subtracts Asc(S) modulo 256. Byte plus Integer is evaluated as Integer, so the sum
    ''' can exceed 255 before it is wrapped. Example: Inp 250 with Asc 10 encrypts to 260-256=4.
    ''' Decrypting 4 gives 4-10=-6, then 256-6=250.
    ''' </summary>
    Function ShiftByte(ByVal S As Char, _
               ByVal Inp As Byte, _
               Crypt As Boolean) As Byte

        'Если шифруем
        If Crypt Then
            'Сумма значения символа и входного байта
            'может превышать 255
            If (Inp + Asc(S)) > 255 Then
                Return CType((Inp + Asc(S)) - 256, Byte)
            Else
                Return CType(Inp + Asc(S), Byte)
            End If
        Else 'Если дешифруем
            If (Inp - Asc(S)) < 0 Then
                Return CType(256 + Inp - Asc(S), Byte)
            Else
                Return CType(Inp - Asc(S), Byte)
            End If
        End If

    End Function

    ''' <summary>
    ''' When ShowHide_True_False is True, the page is inserted at Index only if it is not already a
    ''' child of the control. When False, it is removed only if present, so repeated calls change
    ''' nothing. Index must lie within 0 to TabPages.Count for the insert to succeed.
    ''' </summary>
    Public Sub TabManager _
                   (ByVal TabControlName As TabControl, _
                    ByVal TabPageName As Control, _
                    ByVal ShowHide_True_False As Boolean, _
                    ByVal Index As Integer)

        If ShowHide_True_False = True Then

            If TabControlName.Contains(TabPageName) = False Then

                TabControlName.TabPages.Insert(Index, TabPageName)

            End If

        ElseIf ShowHide_True_False = False Then

            If TabControlName.Contains(TabPageName) Then

                TabControlName.TabPages.Remove(TabPageName)

            End If

        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        WindowState = FormWindowState.Maximized

        'Загружаем данные из *.ini ----------------------------------------------------
        TabManager(TabControl1, TabPage4, False, 0)   'Скрыть вкладку настроек

        ' A failure reading or decrypting any of the four files skips the rest and only changes
        ' the status text. Values assigned before the failure keep their new contents.
        Try
            xmllog = Rijndael.Decrypt(My.Application.Info.DirectoryPath + "\settings-log.ini").Trim
            xmlpas = Rijndael.Decrypt(My.Application.Info.DirectoryPath + "\settings-pas.ini").Trim
            xmlkey = Rijndael.Decrypt(My.Application.Info.DirectoryPath + "\settings-key.ini").Trim
            xmlname = Rijndael.Decrypt(My.Application.Info.DirectoryPath + "\settings-name.ini").Trim

            StatusLabel2.Text = "Данные для Яндекс.XML прочитаны"
        Catch ex As Exception
            StatusLabel2.Text = "Ошибка данных для Яндекс.XML. Измените настройки"
        End Try

        ' The workbook is expected one folder above the executable's folder.
        LoadDataFromXL(My.Application.Info.DirectoryPath & "\..\seo.xlsx", iShtName)

        'Выводим номера рядов
        Dim i As Integer
        If DataGridView1.RowCount > 0 Then
            For i = 1 To DataGridView1.Rows.Count
                ' Header cells are numbered from 1, so grid row 0 shows "1".
                DataGridView1.Rows(i - 1).HeaderCell.Value = i.ToString
            Next

            StatusLabel1.Text = "Строк = " & DataGridView1.RowCount
        End If

        sait = My.Application.Info.DirectoryPath & "\..\seo.xlsx"

        ' For each row, blanks in columns 1, 5, 7, 9 and 11 become 0 in dt, and the bound grid
        ' shows 0 too. dt and the grid are matched by index r, which holds because the grid has
        ' just been bound and not sorted.
        For r As Integer = 0 To DataGridView1.RowCount - 1

            Try
                If dt.Rows(r)(1).ToString = "" Then dt.Rows(r)(1) = 0
                If dt.Rows(r)(5).ToString = "" Then dt.Rows(r)(5) = 0
                If dt.Rows(r)(7).ToString = "" Then dt.Rows(r)(7) = 0
                If dt.Rows(r)(9).ToString = "" Then dt.Rows(r)(9) = 0
                If dt.Rows(r)(11).ToString = "" Then dt.Rows(r)(11) = 0

                ' Columns 2 and 6 turn green when positive and red when negative, while column 10
                ' uses the reverse colours. An exception in a row, for example from a value that
                ' cannot be compared with 0, skips only the remaining steps for that row.
                Select Case DataGridView1(2, r).Value
                    Case Is > 0
                        DataGridView1(2, r).Style.ForeColor = Color.Green
                    Case Is < 0
                        DataGridView1(2, r).Style.ForeColor = Color.Red
                    Case Is = 0
                        DataGridView1(2, r).Style.ForeColor = Color.Black
                End Select

                Select Case DataGridView1(10, r).Value
                    Case Is > 0
                        DataGridView1(10, r).Style.ForeColor = Color.Red
                    Case Is < 0
                        DataGridView1(10, r).Style.ForeColor = Color.Green
                    Case Is = 0
                        DataGridView1(10, r).Style.ForeColor = Color.Black
                End Select

                Select Case DataGridView1(6, r).Value
                    Case Is > 0
                        DataGridView1(6, r).Style.ForeColor = Color.Green
                    Case Is < 0
                        DataGridView1(6, r).Style.ForeColor = Color.Red
                    Case Is = 0
                        DataGridView1(6, r).Style.ForeColor = Color.Black
                End Select
            Catch ex As Exception
            End Try
        Next

        ' geo.c2n is read twice in the windows-1251 encoding: line by line into ListBox2, and as a
        ' whole into MasRegion. Item n of the list and MasRegion(n) therefore hold the same line.
        Dim reader As StreamReader = New StreamReader(My.Application.Info.DirectoryPath & "\..\geo.c2n", System.Text.Encoding.GetEncoding("windows-1251"))
        While reader.Peek() > -1
            ListBox2.Items.Add(reader.ReadLine())
        End While
        reader.Close()
        MasRegion = System.IO.File.ReadAllLines(My.Application.Info.DirectoryPath & "\..\geo.c2n", System.Text.Encoding.GetEncoding("windows-1251"))
    End Sub

    ''' <summary>
    ''' Releases the runtime wrapper of a COM object so the Excel process can end. GC.Collect in
    ''' Finally runs whether or not the release succeeded, and a failure only shows a message.
    ''' </summary>
    Private Sub ReleaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
            MessageBox.Show("Exception occured while releasing object " + ex.ToString())
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' The grids are unbound before Reset clears the tables' rows and columns. Errors from
    ''' resetting dtt or dtop are ignored, so the form still closes.
    ''' </summary>
    Private Sub ВыходToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ВыходToolStripMenuItem.Click
        DataGridView1.DataSource = Nothing
        DataGridView2.DataSource = Nothing

        dt.Reset()
        Try
            dtt.Reset()
            dtop.Reset()
        Catch ex As Exception
        End Try

        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies DataGridView1 into a new DataTable whose column names are the header texts, so two
    ''' equal headers make Columns.Add throw. It then builds a 2-D array with the header row at
    ''' index 0 and writes it to sheet iShtName of the workbook at iPath, replacing all existing
    ''' content.
    ''' </summary>
    Private Sub SaveData(ByVal iPath As String, ByVal iShtName As String)
        Dim MyDataSet As New DataSet
        MyDataSet.Tables.Add()
        Dim MsDataTable = MyDataSet.Tables(0)

        Dim MsDataColumn As DataColumn
        Dim MsDataRow As DataRow
        Dim j As Integer = 0
        Dim k As Integer = 0

        If DataGridView1.Columns.Count = 0 Or DataGridView1.Rows.Count = 0 Then
            MessageBox.Show("Нет данных для сохранения!", "Внимание", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Добавляем заголовки столбцов в новую таблицу (Datatable)
        For I = 0 To DataGridView1.ColumnCount - 1
            MyDataSet.Tables(0).Columns.Add(DataGridView1.Columns(I).HeaderText)
        Next I

        ' Добавляем строки в новую таблицу (Datatable) построчно
        For I = 0 To DataGridView1.RowCount - 1
            MsDataRow = MyDataSet.Tables(0).NewRow()

            For X = 0 To DataGridView1.Columns.Count - 1
                MsDataRow.Item(X) = DataGridView1.Rows(I).Cells(X).Value ' Здесь Value - значение ячейки, которое мы присваиваем полю таблицы, а не значение аттрибута value тэга input
            Next

            MyDataSet.Tables(0).Rows.Add(MsDataRow)
        Next I

        ' Each bound is one larger than needed, and Resize takes the upper bounds as counts, so
        ' exactly the header, the data rows and all columns are written. Example: 3 rows and 14
        ' columns give arrData(0 To 4, 0 To 14) and the range A1:N4, with the spare last row and
        ' column left outside it.
        Dim arrData(0 To MsDataTable.Rows.Count + 1, 0 To MsDataTable.Columns.Count) As Object

        For Each MsDataColumn In MsDataTable.Columns
            arrData(0, j) = MsDataColumn.ColumnName
            j += 1
        Next

        ' k counts data rows, so table row k lands at array row k+1, under the headers.
        For Each MsDataRow In MsDataTable.Rows
            j = 0
            For Each MsDataColumn In MsDataTable.Columns
                arrData(k + 1, j) = MsDataRow(MsDataColumn.ColumnName)
                j += 1
            Next
            k += 1
        Next

        ' SaveKonkurent also sets these form-level fields, so the two saves must not run at the
        ' same time.
        xlApp = New Excel.Application
        xlWB = xlApp.Workbooks.Open(iPath)
        xlSht = xlWB.Worksheets(iShtName)

        xlSht.Cells.Clear() ' очищаем лист в Excel
        ' Вставляем массив на лист Excel
        xlSht.Range("A1").Resize(UBound(arrData, 1), UBound(arrData, 2)).Value2 = arrData
        xlSht.UsedRange.Columns.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        xlSht.Columns(1, Type.Missing).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft ' выравнивание по левому краю первого столбца

        xlSht.UsedRange.Rows.RowHeight = 16
        xlSht.Rows(1, Type.Missing).RowHeight = 23
        xlSht.Rows(1, Type.Missing).Font.Bold = True
        xlSht.UsedRange.Columns.AutoFit()
        xlSht.Range("A1", "S1").VerticalAlignment = Excel.XlHAlign.xlHAlignCenter ' вертикальное выравнивание по центру шапки таблицы

        ' Удаляем лишние столбцы после столбца "Регион"
        Dim ColLeft As Integer = j
        ' After the loops, j equals the number of columns written, so ColLeft is the last sheet
        ' column with data. ColRight is the column of the first cell matching "Регион". Columns
        ' from ColRight+1 to ColLeft are deleted, so the sheet ends at that column. Example: 16
        ' columns with the match in column 14 delete columns 15 and 16.
        Dim ColRight As Integer = xlSht.Columns.Find("Регион", Type.Missing, Type.Missing, _
                              Type.Missing, Type.Missing, Excel.XlSearchDirection.xlNext, _
                              Type.Missing, Type.Missing).Column

        If ColLeft > ColRight Then
            xlSht.Range(xlSht.Columns(ColRight + 1), xlSht.Columns(ColLeft)).EntireColumn.Delete()
        End If

        ' The workbook is saved and closed and Excel quits before the sheet, workbook and
        ' application are released, innermost first.
        xlWB.Close(SaveChanges:=True)
        xlApp.Quit()
        ReleaseObject(xlSht)
        ReleaseObject(xlWB)
        ReleaseObject(xlApp)

        StatusLabel1.Text = "Данные сохранены!"
        StatusLabel1.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Performs the same copy and write as SaveData, but from DataGridView3 and without the column
    ''' trimming. The sheet is renamed to nameStr before it is cleared. Only the row count of
    ''' DataGridView3 is checked before saving.
    ''' </summary>
    Private Sub SaveKonkurent(ByVal iPathKonkurent As String, ByVal iShtKey As String)

        StatusLabel1.Text = "Начали сохранять ключ с конкурентами ..."
        StatusLabel1.ForeColor = Color.Blue

        Dim MyDataSet As New DataSet
        MyDataSet.Tables.Add()
        Dim MsDataTable = MyDataSet.Tables(0)
        Dim MsDataColumn As DataColumn
        Dim MsDataRow As DataRow
        Dim j As Integer = 0
        Dim k As Integer = 0

        If DataGridView3.Rows.Count = 0 Then
            MessageBox.Show("Нет данных для сохранения!", "Внимание", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Добавляем заголовки столбцов в новую таблицу (Datatable)
        For I = 0 To DataGridView3.ColumnCount - 1
            MyDataSet.Tables(0).Columns.Add(DataGridView3.Columns(I).HeaderText)
        Next I

        ' Добавляем строки в новую таблицу (Datatable) построчно
        For I = 0 To DataGridView3.RowCount - 1

            MsDataRow = MyDataSet.Tables(0).NewRow() ' Добавляем в Datatable очередную строку
            ' Заполняем строку по столбцам
            For X = 0 To DataGridView3.Columns.Count - 1
                MsDataRow.Item(X) = DataGridView3.Rows(I).Cells(X).Value ' Здесь Value - значение ячейки, которое мы присваиваем полю таблицы, а не значение аттрибута value тэга input
            Next
            ' Добавляем строку в таблицу 
            MyDataSet.Tables(0).Rows.Add(MsDataRow)
        Next I

        ' Создаём массив для данных из Datatable с запасом на строку заголовков
        Dim arrData(0 To MsDataTable.Rows.Count + 1, 0 To MsDataTable.Columns.Count) As Object

        ' Заполняем массив значениями из таблицы
        For Each MsDataColumn In MsDataTable.Columns
            arrData(0, j) = MsDataColumn.ColumnName ' Заполняем первую строку заголовками столбцов из Datatable
            j = j + 1
        Next

        ' Заполняем в цикле массив значениями из таблицы Datatable
        For Each MsDataRow In MsDataTable.Rows

            j = 0
            ' А внутренний перебирает все значения из текущей строки
            For Each MsDataColumn In MsDataTable.Columns
                arrData(k + 1, j) = MsDataRow(MsDataColumn.ColumnName)
                j = j + 1
            Next
            k = k + 1
        Next

        xlApp = New Excel.Application
        xlWB = xlApp.Workbooks.Open(iPathKonkurent)
        xlSht = xlWB.Worksheets(iShtKey)

        ' Excel rejects a sheet name longer than 31 characters, one containing characters such as
        ' : / ? * [ ], and a name already used in the workbook, so nameStr must follow these rules
        ' or the assignment throws.
        xlSht.Name = nameStr

        xlSht.Cells.Clear() ' очищаем лист в Excel

        ' Вставляем массив на лист Excel
        xlSht.Range("A1").Resize(UBound(arrData, 1), UBound(arrData, 2)).Value2 = arrData

        xlSht.UsedRange.Columns.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        xlSht.Columns(1, Type.Missing).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft ' выравнивание по левому краю первого столбца

        xlSht.UsedRange.Rows.RowHeight = 16
        xlSht.Rows(1, Type.Missing).RowHeight = 23
        xlSht.Rows(1, Type.Missing).Font.Bold = True
        xlSht.UsedRange.Columns.AutoFit()
        xlSht.Range("A1", "S1").VerticalAlignment = Excel.XlHAlign.xlHAlignCenter ' вертикальное выравнивание по центру шапки таблицы
        ' Setting the width after AutoFit overrides the fitted width for column A only.
        xlSht.Columns("A", Type.Missing).ColumnWidth = 100

        xlWB.Close(SaveChanges:=True)
        xlApp.Quit()
        ReleaseObject(xlSht)
        ReleaseObject(xlWB)
        ReleaseObject(xlApp)

        StatusLabel1.Text = "Сохранена ключевая фраза + Конкуренты"

    End Sub
End Class
