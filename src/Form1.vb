' Holds the main window's state and controls: a DataTable, an Excel interop application with
' workbook and sheet slots, string and integer working fields, and WithEvents controls for tabs,
' grids, lists, labels, a WebBrowser and toolbar and menu items. The constructor builds the
' controls through InitializeComponent. Field initializers run before that call, so the Excel
' application already exists when the controls are created.
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports Awesomium.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created empty, with no columns, when the form is built, so it is never Nothing even before
    ''' any data is loaded.
    ''' </summary>
    Private dt As New DataTable 'таблица для записи содержимого Txt

    Dim urltis As String
    Dim dmoz As String
    Dim dmozcod As String
    Dim alexacod As String
    Dim alexaraznitsa As String
    Dim alexarez As String
    Dim domenurl As String
    Dim urlpr As String
    Dim barkod As String
    Dim domen As String
    Dim alexa As String
    Dim agssait As Integer
    Dim st As Integer

    ''' <summary>
    ''' Because it is created at declaration, every new Form1 creates an Excel application COM
    ''' object, while xlWB and xlSht stay Nothing until assigned.
    ''' </summary>
    Dim xlApp As New Microsoft.Office.Interop.Excel.Application
    Dim xlWB As Microsoft.Office.Interop.Excel.Workbook
    Dim xlSht As Microsoft.Office.Interop.Excel.Worksheet

    Private needexit As Boolean
    Private timeLinks As Integer
    'Для сбора ТОР
    Private sait As String
    Private saitkey As String
    Private saitkonkurent As String

    Private nameStr As String
    ''' <summary>
    ''' These sheet-name fields and ListTop hold default names from the start, so they are usable
    ''' before anything assigns them.
    ''' </summary>
    Private iShtName As String = "Лист1"
    Private iShtName2 As String = "Лист1"
    Private iShtKey As String = "Лист1"
    Private ListTop As String = "TOP"
    Private namedomen As String
    Private RowDataGrid As Integer
    ''' <summary>
    ''' New Date gives the default Date value, the same as leaving it unassigned.
    ''' </summary>
    Private Time As New Date
    ''' <summary>
    ''' Stays Nothing until assigned, so indexing it or reading its Length before then throws.
    ''' </summary>
    Private MasRegion As String()
    Private regionsait As Integer
    ''' <summary>
    ''' The explicit 0 and False equal the type defaults.
    ''' </summary>
    Private sikl As Integer = 0
    Private documentCompleted As Boolean = False
    Private StrokaAll As Integer
    Private xmllog As String
    Private xmlpas As String
    Private xmlkey As String
    Private xmlname As String

    'Обязательно для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new object to one of
    ''' these fields moves its handlers to that object.
    ''' </summary>
    Friend WithEvents СохранитьIPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AwesomiumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Controls are Nothing until InitializeComponent runs, so anything that uses them must come
    ''' after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
