' Stand-in for Microsoft Excel reached through its COM interop assembly Microsoft.Office.Interop.Excel
' (not available here): only the members the program calls, carried out on .xlsx files with ClosedXML.

Public Enum XlHAlign
    xlHAlignCenter = -4108
    xlHAlignLeft = -4131
End Enum

Public Enum XlSearchDirection
    xlNext = 1
End Enum

Public Enum XlSaveAsAccessMode
    xlNoChange = 1
End Enum

Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks
    ''' <summary>
    ''' Quit does nothing in this stub, while in Excel it ends the Excel application.
    ''' </summary>
    Public Sub Quit()
    End Sub
End Class

Public Class Workbooks
    ' The file is read into memory, so it may be open elsewhere too.
    Public Function Open(Filename As String) As Workbook
        Dim p = Workbook.Native(Filename), m As New MemoryStream
        Using f As New FileStream(p, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            f.CopyTo(m)
        End Using
        m.Position = 0
        Return New Workbook(New XLWorkbook(m), p)
    End Function

    ' A new workbook has one sheet, named as in Russian Excel.
    Public Function Add(Optional Template As Object = Nothing) As Workbook
        ' Template is ignored here, while Excel bases the new workbook on the file or sheet type
        ' passed in it.
        Dim b As New XLWorkbook
        b.AddWorksheet("Лист1")
        Return New Workbook(b, Nothing)
    End Function
End Class

Public Class Workbook
    Private ReadOnly X As XLWorkbook
    Private FilePath As String

    Friend Sub New(b As XLWorkbook, p As String)
        X = b : FilePath = p
    End Sub

    Friend Shared Function Native(p As String) As String
        Return If(Path.DirectorySeparatorChar = "\"c, p, p.Replace("\"c, Path.DirectorySeparatorChar))
    End Function

    Friend Shared Function Given(o As Object) As Boolean
        Return o IsNot Nothing AndAlso Not TypeOf o Is System.Reflection.Missing
    End Function

    ' By name or 1-based number.
    Public ReadOnly Property Worksheets(Index As Object) As Worksheet
        Get
            Return New Worksheet(If(TypeOf Index Is String, X.Worksheet(CStr(Index)), X.Worksheet(CInt(Index))))
        End Get
    End Property

    Public ReadOnly Property Sheets(Index As Object) As Worksheet
        Get
            Return Worksheets(Index)
        End Get
    End Property

    Public Sub SaveAs(Filename As Object, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
            Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing,
            Optional CreateBackup As Object = Nothing, Optional AccessMode As Object = Nothing,
            Optional ConflictResolution As Object = Nothing, Optional AddToMru As Object = Nothing,
            Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing, Optional Local As Object = Nothing)
        ' Only Filename is used; the format is taken from the file name, and FileFormat, Password,
        ' AccessMode and the other arguments are ignored, while Excel applies each of them.
        FilePath = Native(CStr(Filename))
        X.SaveAs(FilePath)
    End Sub

    Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
        If Given(Filename) Then FilePath = Native(CStr(Filename))
        ' When SaveChanges is omitted, unsaved changes are dropped without a prompt, while Excel
        ' asks the user whether to save.
        If Given(SaveChanges) AndAlso CBool(SaveChanges) AndAlso FilePath IsNot Nothing Then X.SaveAs(FilePath)
        X.Dispose()
    End Sub
End Class

Public Class Worksheet
    Private ReadOnly X As IXLWorksheet

    Friend Sub New(s As IXLWorksheet)
        X = s
    End Sub

    Public Property Name As String
        Get
            Return X.Name
        End Get
        Set(value As String)
            X.Name = value
        End Set
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return New Range(X, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber, 0)
        End Get
    End Property

    Public ReadOnly Property Columns As Range
        Get
            Return Cells.Columns
        End Get
    End Property

    Public ReadOnly Property Rows As Range
        Get
            Return Cells.Rows
        End Get
    End Property

    Public ReadOnly Property UsedRange As Range
        Get
            Return Range(If(X.RangeUsed(), X.Range("A1")))
        End Get
    End Property

    ' Cell1 and Cell2 are addresses ("A1", "A1:S1") or ranges; the result spans both.
    Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
        Get
            Dim a = Area(Cell1), b = If(Workbook.Given(Cell2), Area(Cell2), a)
            Return New Range(X, Math.Min(a(0), b(0)), Math.Min(a(1), b(1)), Math.Max(a(2), b(2)), Math.Max(a(3), b(3)), 0)
        End Get
    End Property

    Private Function Area(c As Object) As Integer()
        Dim g = TryCast(c, Range)
        If g IsNot Nothing Then Return {g.R1, g.C1, g.R2, g.C2}
        Dim r = If(TryCast(c, IXLRange), X.Range(CStr(c))).RangeAddress
        Return {r.FirstAddress.RowNumber, r.FirstAddress.ColumnNumber, r.LastAddress.RowNumber, r.LastAddress.ColumnNumber}
    End Function
End Class

Public Class Range
    Private ReadOnly X As IXLWorksheet
    Friend ReadOnly R1, C1, R2, C2, Kind As Integer ' Kind: 0 cells, 1 columns, 2 rows
    Private ReadOnly WholeCols, WholeRows As Boolean

    Friend Sub New(s As IXLWorksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, kind As Integer)
        X = s : Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2 : Me.Kind = kind
        WholeCols = r1 = 1 AndAlso r2 = XLHelper.MaxRowNumber
        WholeRows = c1 = 1 AndAlso c2 = XLHelper.MaxColumnNumber
    End Sub

    ' Item(row, column) is a cell; Item(n) the n-th column (or column "A") of a Columns range, else the n-th row.
    Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
        Get
            If Workbook.Given(ColumnIndex) Then Return New Range(X, R1 + RowIndex - 1, C1 + ColumnIndex - 1, R1 + RowIndex - 1, C1 + ColumnIndex - 1, 0)
            If Kind <> 1 Then Return New Range(X, R1 + RowIndex - 1, C1, R1 + RowIndex - 1, C2, 2)
            Dim c = If(TypeOf RowIndex Is String, XLHelper.GetColumnNumberFromLetter(RowIndex), C1 + RowIndex - 1)
            Return New Range(X, R1, c, R2, c, 1)
        End Get
    End Property

    Public ReadOnly Property Columns As Range
        Get
            Return New Range(X, R1, C1, R2, C2, 1)
        End Get
    End Property

    Public ReadOnly Property Rows As Range
        Get
            Return New Range(X, R1, C1, R2, C2, 2)
        End Get
    End Property

    Public ReadOnly Property EntireColumn As Range
        Get
            Return New Range(X, 1, C1, XLHelper.MaxRowNumber, C2, 1)
        End Get
    End Property

    Public ReadOnly Property Column As Integer
        Get
            Return C1
        End Get
    End Property

    Public Function Resize(RowSize As Object, ColumnSize As Object) As Range
        Return New Range(X, R1, C1, R1 + RowSize - 1, C1 + ColumnSize - 1, 0)
    End Function

    Private ReadOnly Property Style As IXLStyle
        Get
            Return If(WholeCols, X.Columns(C1, C2).Style, If(WholeRows, X.Rows(R1, R2).Style, X.Range(R1, C1, R2, C2).Style))
        End Get
    End Property

    Public Sub Clear()
        If WholeCols AndAlso WholeRows Then X.Clear() Else X.Range(R1, C1, R2, C2).Clear()
    End Sub

    ' Deletes the whole rows of a row range, else the whole columns (the rest shifts left).
    Public Sub Delete()
        If WholeRows Then X.Rows(R1, R2).Delete() Else X.Columns(C1, C2).Delete()
    End Sub

    ' A 2-D array fills the range from its top-left part; any other value goes into every cell. Nothing, DBNull and "" leave cells empty.
    Public WriteOnly Property Value2 As Object
        Set(value As Object)
            Dim a = TryCast(value, Array)
            For r = 0 To R2 - R1
                For c = 0 To C2 - C1
                    Dim v = If(a IsNot Nothing AndAlso a.Rank = 2, a.GetValue(a.GetLowerBound(0) + r, a.GetLowerBound(1) + c), value)
                    X.Cell(R1 + r, C1 + c).Value = If(v Is Nothing OrElse TypeOf v Is DBNull OrElse "".Equals(v), Blank.Value, XLCellValue.FromObject(v))
                Next
            Next
        End Set
    End Property

    ' The first cell, by rows, whose value equals What; Nothing if none.
    Public Function Find(What As Object, Optional After As Object = Nothing, Optional LookIn As Object = Nothing,
            Optional LookAt As Object = Nothing, Optional SearchOrder As Object = Nothing, Optional SearchDirection As Object = Nothing,
            Optional MatchCase As Object = Nothing, Optional MatchByte As Object = Nothing) As Range
        ' After, LookIn, LookAt, MatchCase and the other options are ignored; only a whole,
        ' case-sensitive text match counts, and the search starts from the top-left. In Excel,
        ' these options allow partial or case-insensitive matches, and the search begins after the
        ' After cell.
        Dim h = X.Range(R1, C1, R2, C2).CellsUsed().Where(Function(x) x.Value.ToString() = CStr(What)).Select(Function(x) x.Address).
                OrderBy(Function(a) a.RowNumber).ThenBy(Function(a) a.ColumnNumber).FirstOrDefault()
        Return If(h Is Nothing, Nothing, New Range(X, h.RowNumber, h.ColumnNumber, h.RowNumber, h.ColumnNumber, 0))
    End Function

    Public WriteOnly Property HorizontalAlignment As Object
        Set(value As Object)
            ' Every value except center gives left here, while Excel also applies right, justify
            ' and its other alignments.
            Style.Alignment.Horizontal = If(value = XlHAlign.xlHAlignCenter, XLAlignmentHorizontalValues.Center, XLAlignmentHorizontalValues.Left)
        End Set
    End Property

    ' Excel's xlVAlignCenter = -4108 (what the program passes), xlVAlignTop = -4160, else bottom.
    Public WriteOnly Property VerticalAlignment As Object
        Set(value As Object)
            Style.Alignment.Vertical = If(value = -4108, XLAlignmentVerticalValues.Center, If(value = -4160, XLAlignmentVerticalValues.Top, XLAlignmentVerticalValues.Bottom))
        End Set
    End Property

    Public WriteOnly Property RowHeight As Object
        Set(value As Object)
            X.Rows(R1, R2).Height = CDbl(value)
        End Set
    End Property

    Public WriteOnly Property ColumnWidth As Object
        Set(value As Object)
            X.Columns(C1, C2).Width = CDbl(value)
        End Set
    End Property

    Public ReadOnly Property Font As Font
        Get
            Return New Font With {.S = Style}
        End Get
    End Property

    Public Sub AutoFit()
        If Kind = 2 Then X.Rows(R1, R2).AdjustToContents() Else X.Columns(C1, C2).AdjustToContents(R1, R2)
    End Sub
End Class

Public Class Font
    Friend S As IXLStyle

    Public WriteOnly Property Bold As Object
        Set(value As Object)
            S.Font.Bold = CBool(value)
        End Set
    End Property
End Class
