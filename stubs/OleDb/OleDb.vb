' Stand-in for System.Data.OleDb with the Microsoft.ACE.OLEDB.12.0 provider (Mono's OleDb is not implemented):
' reads a sheet of an .xlsx file with ClosedXML for "Select * From [Sheet$]", first row as column names (HDR=YES).

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String
        Friend Book As ClosedXML.Excel.XLWorkbook

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ' Opens the file named by "Data Source=", if it exists and is an .xlsx; it may be open elsewhere too.
        Public Sub Open()
            Dim p = ConnectionString.Substring(ConnectionString.IndexOf("Data Source=", StringComparison.OrdinalIgnoreCase) + 12).Split(";"c)(0).Trim()
            If IO.Path.DirectorySeparatorChar <> "\"c Then p = p.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(p) Then Throw New IO.FileNotFoundException("No such file", p)
            If Not p.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then Throw New InvalidOperationException("Not an .xlsx file: " & p)
            Dim m As New IO.MemoryStream
            Using f As New IO.FileStream(p, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                f.CopyTo(m)
            End Using
            m.Position = 0
            Book = New ClosedXML.Excel.XLWorkbook(m)
        End Sub

        Public Sub Close()
            If Book IsNot Nothing Then Book.Dispose()
            Book = Nothing
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly Command As OleDbCommand

        Public Sub New(selectCommand As OleDbCommand)
            Command = selectCommand
        End Sub

        ' Reads the sheet [Name$] of the command's text: a column whose non-empty cells are all numbers is Double, all dates
        ' DateTime, else String; empty cells are DBNull. Adds the columns to a table that has none, else fills by name or position.
        Public Function Fill(dataTable As DataTable) As Integer
            Dim t = Command.CommandText, i = t.IndexOf("["c) + 1
            Dim ws = Command.Connection.Book.Worksheet(t.Substring(i, t.IndexOf("$]") - i))
            Dim used = ws.RangeUsed()
            If used Is Nothing Then Return 0
            Dim r0 = used.FirstRow().RowNumber(), r1 = used.LastRow().RowNumber()
            Dim c0 = used.FirstColumn().ColumnNumber(), n = used.ColumnCount()
            Dim fresh = dataTable.Columns.Count = 0
            Dim target(n - 1) As DataColumn
            For c = 0 To n - 1
                Dim col = c0 + c, name = ws.Cell(r0, col).GetFormattedString()
                Dim kinds = Enumerable.Range(r0 + 1, Math.Max(0, r1 - r0)).Select(Function(r) ws.Cell(r, col)).
                            Where(Function(x) Not x.IsEmpty()).Select(Function(x) x.DataType).Distinct().ToList()
                Dim type = If(kinds.Count = 1 AndAlso kinds(0) = ClosedXML.Excel.XLDataType.Number, GetType(Double),
                           If(kinds.Count = 1 AndAlso kinds(0) = ClosedXML.Excel.XLDataType.DateTime, GetType(DateTime), GetType(String)))
                If fresh Then
                    If name = "" OrElse dataTable.Columns.Contains(name) Then name = "F" & (c + 1)
                    target(c) = dataTable.Columns.Add(name, type)
                ElseIf dataTable.Columns.Contains(name) Then
                    target(c) = dataTable.Columns(name)
                ElseIf c < dataTable.Columns.Count Then
                    target(c) = dataTable.Columns(c)
                End If
            Next
            For r = r0 + 1 To r1
                Dim row = dataTable.NewRow()
                For c = 0 To n - 1
                    Dim x = ws.Cell(r, c0 + c)
                    If target(c) Is Nothing OrElse x.IsEmpty() Then Continue For
                    row(target(c)) = If(target(c).DataType Is GetType(Double) AndAlso x.DataType = ClosedXML.Excel.XLDataType.Number, x.GetDouble(),
                                     If(target(c).DataType Is GetType(DateTime) AndAlso x.DataType = ClosedXML.Excel.XLDataType.DateTime, CObj(x.GetDateTime()),
                                     x.GetFormattedString()))
                Next
                dataTable.Rows.Add(row)
            Next
            Return r1 - r0
        End Function
    End Class

End Namespace
