Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Data.OleDb   ' для импорта файлов excel
Imports Awesomium.Core
Imports Awesomium.Windows.Forms


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Является обязательной для конструктора форм Windows Forms

    Private Sub СохранитьIPЯндексXMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles СохранитьIPЯндексXMLToolStripMenuItem.Click
        ' сохраняем ip в яндекс xml
        WebBrowser1.ScriptErrorsSuppressed = True ' замещяем ошибки с документа
        ' Navigate returns at once, so the loop pumps messages until the page is loaded and the
        ' login fields exist. DoEvents also lets DocumentCompleted run while we wait.
        WebBrowser1.Navigate("https://xml.yandex.ru/settings/")
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            System.Windows.Forms.Application.DoEvents()
        End While
        Try
            WebBrowser1.Document.GetElementById("login").SetAttribute("value", xmllog)
            WebBrowser1.Document.GetElementById("passwd").SetAttribute("value", xmlpas)
            ' Submits the first form on the page. The flag is cleared first, so only the page that
            ' loads after the submit sets it. If either field is missing, the exception is swallowed,
            ' the flag stays set by this page and the timer still starts.
            documentCompleted = False
            WebBrowser1.Document.Forms(0).InvokeMember("submit")
        Catch ex As Exception
            ' действия не требуются 
        End Try
        ' The timer does the second step on the page that loads after the login.
        Timer1.Enabled = True
        ' после того как будет пройдена авторизация и сохранен ip код переписан будет , POST-запрос зайдет на 2 ссылку из за таймера 

    End Sub

    ''' <summary>
    ''' Sets the flag Timer1_Tick waits for. The saved message is only reported on an exact match of
    ''' the popup's class list and its text, so any change to that markup leaves the status
    ''' untouched.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

        ' проверяем загрузился ли документ 
        documentCompleted = True
        For Each el As HtmlElement In WebBrowser1.Document.GetElementsByTagName("div")
            If el.GetAttribute("className") = "popup__content popup__content_theme_ffffff popup__content_autoclosable_yes popup__content_adaptive_yes popup__content_animate_yes" Then
                If el.InnerHtml = "Настройки сохранены.<br>Изменения вступят в силу через 1-2 минуты" Then
                    StatusLabel1.Text = "Ваш IP в Яндекс.XML сохранен. Изменения вступят в силу через 1-2 минуты"
                    StatusLabel1.ForeColor = Color.Blue
                    StatusLabel2.Text = ""
                End If
            End If
        Next
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The flag is set by the page that loads after the submit; the loop below waits out any
        ' page still loading.
        If documentCompleted = True Then
            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                System.Windows.Forms.Application.DoEvents()
            End While
            For Each el As HtmlElement In WebBrowser1.Document.GetElementsByTagName("span")
                ' Clicks every matching span in document order, not just the first one.
                If el.GetAttribute("className") = "link__inner" Then el.InvokeMember("click")
                If el.GetAttribute("className") = "button__text" Then el.InvokeMember("click")
                sikl = 1
            Next
            ' Clearing the flag and stopping the timer makes the clicks happen once per menu
            ' click.
            documentCompleted = False
            Timer1.Enabled = False ' остановка таймера , так как нас второй раз уже не пожар ....
        Else
        End If


    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Select Case TabControl1.SelectedIndex
            Case 0
                СохранитьПанельСайтовToolStripMenuItem1.ForeColor = Color.Blue
                СохранитьКлючиИTOPToolStripMenuItem.ForeColor = Color.Black
                СокранитьКлючКонкурентыToolStripMenuItem.ForeColor = Color.Black
            Case 1
                СохранитьПанельСайтовToolStripMenuItem1.ForeColor = Color.Black
                СохранитьКлючиИTOPToolStripMenuItem.ForeColor = Color.Blue
                СокранитьКлючКонкурентыToolStripMenuItem.ForeColor = Color.Black
            Case 2
                СохранитьПанельСайтовToolStripMenuItem1.ForeColor = Color.Black
                СохранитьКлючиИTOPToolStripMenuItem.ForeColor = Color.Black
                СокранитьКлючКонкурентыToolStripMenuItem.ForeColor = Color.Blue
            ' Tab 3 has no save item, so nothing is highlighted. Other indexes leave the colours
            ' as they were.
            Case 3
                СохранитьПанельСайтовToolStripMenuItem1.ForeColor = Color.Black
                СохранитьКлючиИTOPToolStripMenuItem.ForeColor = Color.Black
                СокранитьКлючКонкурентыToolStripMenuItem.ForeColor = Color.Black
        End Select
    End Sub

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
