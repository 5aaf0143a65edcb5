Imports System.Threading
Imports ClosedXML.Excel

''' <summary>
''' Runs all form work on one STA thread with its own message loop, as WinForms under Mono wants,
''' answers the program's modal dialogs from a queue (OK where none is queued), and makes the
''' workbooks and files the tests start from in the folder above the program folder.
''' </summary>
Public Module Ui
    Private host As Control
    Private ReadOnly answers As New Queue(Of Object)
    ''' <summary>The texts of every dialog answered so far.</summary>
    Public ReadOnly Dialogs As New List(Of String)
    Public ReadOnly ProgramFolder As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    Public ReadOnly DataFolder As String = Path.GetDirectoryName(ProgramFolder)

    Sub New()
        Dim ready As New ManualResetEvent(False), made As Control = Nothing
        Dim t As New Thread(Sub()
                                made = New Control()
                                made.CreateControl()
                                Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
                                AddHandler timer.Tick, AddressOf AnswerDialogs
                                timer.Start()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
        host = made
        ' Forms left open by a failed test would keep the loop, and the run, from ending; a loop that
        ' a failed start has left stuck is not waited for past 5 s.
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() host.BeginInvoke(New MethodInvoker(AddressOf Application.ExitThread)).AsyncWaitHandle.WaitOne(5000)
    End Sub

    Public Sub Run(ByVal work As Action)
        host.Invoke(work)
    End Sub

    Public Function Run(Of T)(ByVal work As Func(Of T)) As T
        Return host.Invoke(work)
    End Function

    ''' <summary>Runs the checks on the form's thread and closes the form, even when one fails.</summary>
    Public Sub Check(ByVal f As Form, ByVal checks As Action)
        Run(Sub()
                Try
                    checks()
                Finally
                    f.Close()
                End Try
            End Sub)
    End Sub

    ''' <summary>Queues the answer to the next dialog: a DialogResult, or the text for an InputBox.</summary>
    Public Sub Answer(ByVal reply As Object)
        SyncLock answers
            answers.Enqueue(reply)
        End SyncLock
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
            ' Mono's message box draws its text itself and keeps it in this field.
            Dim message = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dialogs.Add(String.Join(" ", {f.Text, message?.GetValue(f)}.Concat(f.Controls.Cast(Of Control).Select(Function(c) c.Text))))
            Dim reply As Object = DialogResult.OK
            SyncLock answers
                If answers.Count > 0 Then reply = answers.Dequeue()
            End SyncLock
            If TypeOf reply Is String Then
                f.Controls.OfType(Of TextBox).First().Text = reply
                reply = DialogResult.OK
            End If
            f.DialogResult = reply
        Next
    End Sub

    ''' <summary>Creates Form1 and loads it as the program does, on the tests' own seo.xlsx (none for Nothing).</summary>
    Public Function Start(ParamArray sites As Object()()) As Form1
        Dim head As Object() = {"Сайт", "ТИЦ", "ТИЦ +/-", "Яндекс.Каталог", "DMOZ", "В индексе", "Индекс +/-",
                                "Резерв 1", "Резерв 2", "Alexa", "Alexa +/-", "До окончания домена", "Дата проверки", "Регион"}
        If sites Is Nothing Then File.Delete(Path.Combine(DataFolder, "seo.xlsx")) Else Book(Path.Combine(DataFolder, "seo.xlsx"), "Лист1", {head}.Concat(sites).ToArray())
        File.Copy(Path.Combine(ProgramFolder, "..", "..", "..", "monitor-sait", "geo.c2n"), Path.Combine(DataFolder, "geo.c2n"), True)
        Return Run(Function()
                       Dim f As New Form1
                       f.Show()
                       Return f
                   End Function)
    End Function

    ''' <summary>Writes the four encrypted settings files as the Tools window does.</summary>
    Public Sub Settings(ByVal log As String, ByVal pas As String, ByVal key As String, ByVal name As String)
        Rijndael.Encrypt(Path.Combine(ProgramFolder, "settings-log.ini"), log)
        Rijndael.Encrypt(Path.Combine(ProgramFolder, "settings-pas.ini"), pas)
        Rijndael.Encrypt(Path.Combine(ProgramFolder, "settings-key.ini"), key)
        Rijndael.Encrypt(Path.Combine(ProgramFolder, "settings-name.ini"), name)
    End Sub

    ''' <summary>Writes one sheet of rows into a workbook, making the workbook when it is missing.</summary>
    Public Sub Book(ByVal file As String, ByVal sheet As String, ByVal rows As Object()())
        Using wb = If(IO.File.Exists(file), New XLWorkbook(file), New XLWorkbook())
            If wb.Worksheets.Contains(sheet) Then wb.Worksheet(sheet).Delete()
            Dim ws = wb.Worksheets.Add(sheet)
            For r = 0 To rows.Length - 1
                For c = 0 To rows(r).Length - 1
                    ws.Cell(r + 1, c + 1).Value = XLCellValue.FromObject(rows(r)(c))
                Next
            Next
            If IO.File.Exists(file) Then wb.Save() Else wb.SaveAs(file)
        End Using
    End Sub

    ''' <summary>Reads a sheet back as text, row by row.</summary>
    Public Function Cells(ByVal file As String, ByVal sheet As String) As String()()
        Using wb As New XLWorkbook(file)
            Return wb.Worksheet(sheet).RangeUsed().Rows().Select(Function(r) r.Cells().Select(Function(c) c.GetString()).ToArray()).ToArray()
        End Using
    End Function
End Module
