Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ФайлToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ОткрытьКлючиToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.СохранитьПанельСайтовToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.СохранитьКлючиИTOPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СокранитьКлючКонкурентыToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ВыходToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ФайлToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ПроверитьВсюТаблицуToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Проверить1СтрокуToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ТИЦToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DMOZToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlexaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ПарситьВИндексеЯндексаToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ДоОкончанияДоменаToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ВставитьСтолбецToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.УдалитьСтолбецToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ВставитьСтрокуToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.УдалитьСтрокуToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ЧистимЯчейкуToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ДатаСегодняToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.СобираемTOPТаблицуToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ТИЦВсехКонкурентовToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.НастройкиToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.НастройкиToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ОткрытьЯндексXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СохранитьIPЯндексXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.СохранитьIPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AwesomiumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СправкаToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ЧитатьСправкуToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.DataGridView4 = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.WebControl1 = New Awesomium.Windows.Forms.WebControl()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ФайлToolStripMenuItem, Me.ФайлToolStripMenuItem1, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.НастройкиToolStripMenuItem, Me.СправкаToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1200, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ФайлToolStripMenuItem
        '
        Me.ФайлToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ОткрытьКлючиToolStripMenuItem, Me.ToolStripSeparator1, Me.СохранитьПанельСайтовToolStripMenuItem1, Me.СохранитьКлючиИTOPToolStripMenuItem, Me.СокранитьКлючКонкурентыToolStripMenuItem, Me.ToolStripSeparator2, Me.ВыходToolStripMenuItem})
        Me.ФайлToolStripMenuItem.Name = "ФайлToolStripMenuItem"
        Me.ФайлToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ФайлToolStripMenuItem.Text = "Файл"
        '
        'ОткрытьКлючиToolStripMenuItem
        '
        Me.ОткрытьКлючиToolStripMenuItem.Name = "ОткрытьКлючиToolStripMenuItem"
        Me.ОткрытьКлючиToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ОткрытьКлючиToolStripMenuItem.Text = "Открыть ключи"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(230, 6)
        '
        'СохранитьПанельСайтовToolStripMenuItem1
        '
        Me.СохранитьПанельСайтовToolStripMenuItem1.Name = "СохранитьПанельСайтовToolStripMenuItem1"
        Me.СохранитьПанельСайтовToolStripMenuItem1.Size = New System.Drawing.Size(233, 22)
        Me.СохранитьПанельСайтовToolStripMenuItem1.Text = "Сохранить панель сайтов"
        '
        'СохранитьКлючиИTOPToolStripMenuItem
        '
        Me.СохранитьКлючиИTOPToolStripMenuItem.Name = "СохранитьКлючиИTOPToolStripMenuItem"
        Me.СохранитьКлючиИTOPToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.СохранитьКлючиИTOPToolStripMenuItem.Text = "Сохранить ключи и TOP"
        '
        'СокранитьКлючКонкурентыToolStripMenuItem
        '
        Me.СокранитьКлючКонкурентыToolStripMenuItem.Name = "СокранитьКлючКонкурентыToolStripMenuItem"
        Me.СокранитьКлючКонкурентыToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.СокранитьКлючКонкурентыToolStripMenuItem.Text = "Сохранить ключ + конкуренты"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(230, 6)
        '
        'ВыходToolStripMenuItem
        '
        Me.ВыходToolStripMenuItem.Name = "ВыходToolStripMenuItem"
        Me.ВыходToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ВыходToolStripMenuItem.Text = "Выход"
        '
        'ФайлToolStripMenuItem1
        '
        Me.ФайлToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ПроверитьВсюТаблицуToolStripMenuItem, Me.Проверить1СтрокуToolStripMenuItem, Me.ToolStripSeparator3, Me.ТИЦToolStripMenuItem, Me.DMOZToolStripMenuItem, Me.AlexaToolStripMenuItem, Me.ПарситьВИндексеЯндексаToolStripMenuItem, Me.ДоОкончанияДоменаToolStripMenuItem})
        Me.ФайлToolStripMenuItem1.Name = "ФайлToolStripMenuItem1"
        Me.ФайлToolStripMenuItem1.Size = New System.Drawing.Size(53, 20)
        Me.ФайлToolStripMenuItem1.Text = "Сайты"
        '
        'ПроверитьВсюТаблицуToolStripMenuItem
        '
        Me.ПроверитьВсюТаблицуToolStripMenuItem.Name = "ПроверитьВсюТаблицуToolStripMenuItem"
        Me.ПроверитьВсюТаблицуToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.ПроверитьВсюТаблицуToolStripMenuItem.Text = "Проверить всю таблицу"
        '
        'Проверить1СтрокуToolStripMenuItem
        '
        Me.Проверить1СтрокуToolStripMenuItem.Name = "Проверить1СтрокуToolStripMenuItem"
        Me.Проверить1СтрокуToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.Проверить1СтрокуToolStripMenuItem.Text = "Проверить 1 строку"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(224, 6)
        '
        'ТИЦToolStripMenuItem
        '
        Me.ТИЦToolStripMenuItem.Name = "ТИЦToolStripMenuItem"
        Me.ТИЦToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.ТИЦToolStripMenuItem.Text = "ТИЦ"
        '
        'DMOZToolStripMenuItem
        '
        Me.DMOZToolStripMenuItem.Name = "DMOZToolStripMenuItem"
        Me.DMOZToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.DMOZToolStripMenuItem.Text = "DMOZ"
        '
        'AlexaToolStripMenuItem
        '
        Me.AlexaToolStripMenuItem.Name = "AlexaToolStripMenuItem"
        Me.AlexaToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.AlexaToolStripMenuItem.Text = "Alexa"
        '
        'ПарситьВИндексеЯндексаToolStripMenuItem
        '
        Me.ПарситьВИндексеЯндексаToolStripMenuItem.Name = "ПарситьВИндексеЯндексаToolStripMenuItem"
        Me.ПарситьВИндексеЯндексаToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.ПарситьВИндексеЯндексаToolStripMenuItem.Text = "Парсить в индексе Яндекса"
        '
        'ДоОкончанияДоменаToolStripMenuItem
        '
        Me.ДоОкончанияДоменаToolStripMenuItem.Name = "ДоОкончанияДоменаToolStripMenuItem"
        Me.ДоОкончанияДоменаToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.ДоОкончанияДоменаToolStripMenuItem.Text = "До окончания домена"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ВставитьСтолбецToolStripMenuItem, Me.УдалитьСтолбецToolStripMenuItem, Me.ToolStripSeparator4, Me.ВставитьСтрокуToolStripMenuItem, Me.УдалитьСтрокуToolStripMenuItem, Me.ToolStripSeparator5, Me.ЧистимЯчейкуToolStripMenuItem, Me.ДатаСегодняToolStripMenuItem, Me.ToolStripSeparator6, Me.СобираемTOPТаблицуToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(52, 20)
        Me.ToolStripMenuItem1.Text = "Ключи"
        '
        'ВставитьСтолбецToolStripMenuItem
        '
        Me.ВставитьСтолбецToolStripMenuItem.Name = "ВставитьСтолбецToolStripMenuItem"
        Me.ВставитьСтолбецToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ВставитьСтолбецToolStripMenuItem.Text = "Вставить столбец"
        '
        'УдалитьСтолбецToolStripMenuItem
        '
        Me.УдалитьСтолбецToolStripMenuItem.Name = "УдалитьСтолбецToolStripMenuItem"
        Me.УдалитьСтолбецToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.УдалитьСтолбецToolStripMenuItem.Text = "Удалить столбец"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(198, 6)
        '
        'ВставитьСтрокуToolStripMenuItem
        '
        Me.ВставитьСтрокуToolStripMenuItem.Name = "ВставитьСтрокуToolStripMenuItem"
        Me.ВставитьСтрокуToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ВставитьСтрокуToolStripMenuItem.Text = "Вставить строку"
        '
        'УдалитьСтрокуToolStripMenuItem
        '
        Me.УдалитьСтрокуToolStripMenuItem.Name = "УдалитьСтрокуToolStripMenuItem"
        Me.УдалитьСтрокуToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.УдалитьСтрокуToolStripMenuItem.Text = "Удалить строку"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(198, 6)
        '
        'ЧистимЯчейкуToolStripMenuItem
        '
        Me.ЧистимЯчейкуToolStripMenuItem.Name = "ЧистимЯчейкуToolStripMenuItem"
        Me.ЧистимЯчейкуToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ЧистимЯчейкуToolStripMenuItem.Text = "Чистим ячейку"
        '
        'ДатаСегодняToolStripMenuItem
        '
        Me.ДатаСегодняToolStripMenuItem.Name = "ДатаСегодняToolStripMenuItem"
        Me.ДатаСегодняToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ДатаСегодняToolStripMenuItem.Text = "Дата сегодня"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(198, 6)
        '
        'СобираемTOPТаблицуToolStripMenuItem
        '
        Me.СобираемTOPТаблицуToolStripMenuItem.Name = "СобираемTOPТаблицуToolStripMenuItem"
        Me.СобираемTOPТаблицуToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.СобираемTOPТаблицуToolStripMenuItem.Text = "Собираем TOP таблицу"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ТИЦВсехКонкурентовToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(83, 20)
        Me.ToolStripMenuItem2.Text = "Конкуренты"
        '
        'ТИЦВсехКонкурентовToolStripMenuItem
        '
        Me.ТИЦВсехКонкурентовToolStripMenuItem.Name = "ТИЦВсехКонкурентовToolStripMenuItem"
        Me.ТИЦВсехКонкурентовToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.ТИЦВсехКонкурентовToolStripMenuItem.Text = "ТИЦ всех конкурентов"
        '
        'НастройкиToolStripMenuItem
        '
        Me.НастройкиToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.НастройкиToolStripMenuItem1, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.НастройкиToolStripMenuItem.Name = "НастройкиToolStripMenuItem"
        Me.НастройкиToolStripMenuItem.Size = New System.Drawing.Size(79, 20)
        Me.НастройкиToolStripMenuItem.Text = "Настройки"
        '
        'НастройкиToolStripMenuItem1
        '
        Me.НастройкиToolStripMenuItem1.Name = "НастройкиToolStripMenuItem1"
        Me.НастройкиToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        Me.НастройкиToolStripMenuItem1.Text = "Настройки"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ОткрытьЯндексXMLToolStripMenuItem, Me.СохранитьIPЯндексXMLToolStripMenuItem})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem3.Text = "Яндекс.XML"
        '
        'ОткрытьЯндексXMLToolStripMenuItem
        '
        Me.ОткрытьЯндексXMLToolStripMenuItem.Name = "ОткрытьЯндексXMLToolStripMenuItem"
        Me.ОткрытьЯндексXMLToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ОткрытьЯндексXMLToolStripMenuItem.Text = "Открыть Яндекс.XML"
        '
        'СохранитьIPЯндексXMLToolStripMenuItem
        '
        Me.СохранитьIPЯндексXMLToolStripMenuItem.Name = "СохранитьIPЯндексXMLToolStripMenuItem"
        Me.СохранитьIPЯндексXMLToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.СохранитьIPЯндексXMLToolStripMenuItem.Text = "Сохранить IP Яндекс.XML"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.СохранитьIPToolStripMenuItem, Me.AwesomiumToolStripMenuItem})
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem4.Text = "Через Awesomium"
        '
        'СохранитьIPToolStripMenuItem
        '
        Me.СохранитьIPToolStripMenuItem.Name = "СохранитьIPToolStripMenuItem"
        Me.СохранитьIPToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.СохранитьIPToolStripMenuItem.Text = "Сохранить IP"
        '
        'AwesomiumToolStripMenuItem
        '
        Me.AwesomiumToolStripMenuItem.Name = "AwesomiumToolStripMenuItem"
        Me.AwesomiumToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AwesomiumToolStripMenuItem.Text = "Awesomium"
        '
        'СправкаToolStripMenuItem
        '
        Me.СправкаToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ЧитатьСправкуToolStripMenuItem})
        Me.СправкаToolStripMenuItem.Name = "СправкаToolStripMenuItem"
        Me.СправкаToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.СправкаToolStripMenuItem.Text = "Справка"
        '
        'ЧитатьСправкуToolStripMenuItem
        '
        Me.ЧитатьСправкуToolStripMenuItem.Name = "ЧитатьСправкуToolStripMenuItem"
        Me.ЧитатьСправкуToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ЧитатьСправкуToolStripMenuItem.Text = "Читать справку"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel1, Me.StatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 678)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1200, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusLabel1
        '
        Me.StatusLabel1.Name = "StatusLabel1"
        Me.StatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'StatusLabel2
        '
        Me.StatusLabel2.Name = "StatusLabel2"
        Me.StatusLabel2.Size = New System.Drawing.Size(0, 17)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 24)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1200, 654)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripSeparator7, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripSeparator8, Me.ToolStripButton6})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1200, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(84, 22)
        Me.ToolStripButton1.Text = "Открыть сайт"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(95, 22)
        Me.ToolStripButton2.Text = "Открыть ключи"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripButton4.Text = "Позиции всех ключей"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(62, 22)
        Me.ToolStripButton5.Text = "Счетчики"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(67, 22)
        Me.ToolStripButton6.Text = "TOP ключа"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 28)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1194, 623)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1186, 597)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Сайты"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.DataGridView1, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1180, 591)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 3)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 55
        Me.DataGridView1.Size = New System.Drawing.Size(1174, 585)
        Me.DataGridView1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1186, 597)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Ключи"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.DataGridView2, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TextBox2, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.DataGridView4, 0, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(1180, 591)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'DataGridView2
        '
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.Location = New System.Drawing.Point(3, 3)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersWidth = 55
        Me.DataGridView2.Size = New System.Drawing.Size(1174, 439)
        Me.DataGridView2.TabIndex = 0
        '
        'TextBox2
        '
        Me.TextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox2.Location = New System.Drawing.Point(3, 448)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(1174, 20)
        Me.TextBox2.TabIndex = 1
        '
        'DataGridView4
        '
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView4.Location = New System.Drawing.Point(3, 474)
        Me.DataGridView4.Name = "DataGridView4"
        Me.DataGridView4.RowHeadersWidth = 55
        Me.DataGridView4.Size = New System.Drawing.Size(1174, 114)
        Me.DataGridView4.TabIndex = 2
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TableLayoutPanel4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1186, 597)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Конкуренты"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TextBox5, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.ListBox2, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Label6, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.ListBox3, 0, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.DataGridView3, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 5
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.SetRowSpan(Me.DataGridView3, 5)
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(1180, 591)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Поиск региона"
        '
        'TextBox5
        '
        Me.TextBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox5.Location = New System.Drawing.Point(3, 16)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(254, 20)
        Me.TextBox5.TabIndex = 1
        '
        'ListBox2
        '
        Me.ListBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(3, 42)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(254, 263)
        Me.ListBox2.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 308)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(101, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Найденные регионы"
        '
        'ListBox3
        '
        Me.ListBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.Location = New System.Drawing.Point(3, 324)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(254, 264)
        Me.ListBox3.TabIndex = 4
        '
        'DataGridView3
        '
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5})
        Me.DataGridView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView3.Location = New System.Drawing.Point(263, 3)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.RowHeadersWidth = 55
        Me.DataGridView3.Size = New System.Drawing.Size(914, 585)
        Me.DataGridView3.TabIndex = 5
        '
        'Column1
        '
        Me.Column1.HeaderText = "URL"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 300
        '
        'Column2
        '
        Me.Column2.HeaderText = "Заголовок"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 350
        '
        'Column3
        '
        Me.Column3.HeaderText = "Длина заголовка"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.HeaderText = "ТИЦ"
        Me.Column4.Name = "Column4"
        '
        'Column5
        '
        Me.Column5.HeaderText = "Каталог"
        Me.Column5.Name = "Column5"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.TableLayoutPanel5)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(1186, 597)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Яндекс.XML"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.WebBrowser1, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.WebControl1, 0, 2)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 3
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(1180, 591)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(185, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "https://xml.yandex.ru/settings/"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(3, 16)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(1174, 283)
        Me.WebBrowser1.TabIndex = 1
        '
        'WebControl1
        '
        Me.WebControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebControl1.Location = New System.Drawing.Point(3, 305)
        Me.WebControl1.Name = "WebControl1"
        Me.WebControl1.Size = New System.Drawing.Size(1174, 283)
        Me.WebControl1.TabIndex = 2
        '
        'Timer1
        '
        Me.Timer1.Interval = 3000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1200, 700)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "Мониторинг сайтов"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ФайлToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СправкаToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ТИЦToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ДоОкончанияДоменаToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DMOZToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlexaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ФайлToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ПроверитьВсюТаблицуToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ПарситьВИндексеЯндексаToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ОткрытьКлючиToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents УдалитьСтолбецToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ВыходToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ВставитьСтолбецToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ВставитьСтрокуToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents УдалитьСтрокуToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents СобираемTOPТаблицуToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Проверить1СтрокуToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ДатаСегодняToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ЧистимЯчейкуToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ТИЦВсехКонкурентовToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents НастройкиToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ОткрытьЯндексXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СохранитьIPЯндексXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СохранитьПанельСайтовToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СохранитьКлючиИTOPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СокранитьКлючКонкурентыToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents НастройкиToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ЧитатьСправкуToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
