<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rejestr_edytor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rejestr_edytor))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.ch_terminy = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.uwagi = New System.Windows.Forms.TextBox()
        Me.numer = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.podstawa = New System.Windows.Forms.TextBox()
        Me.tytul = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ch_dataogloszenia = New System.Windows.Forms.CheckBox()
        Me.dataogloszenia = New System.Windows.Forms.DateTimePicker()
        Me.terminy = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.terminod = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.termindo = New System.Windows.Forms.DateTimePicker()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.m_save = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_undo = New System.Windows.Forms.ToolStripButton()
        Me.m_redo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_cut = New System.Windows.Forms.ToolStripButton()
        Me.m_copy = New System.Windows.Forms.ToolStripButton()
        Me.m_paste = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_powieksz = New System.Windows.Forms.ToolStripButton()
        Me.m_pomniejsz = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_bold = New System.Windows.Forms.ToolStripButton()
        Me.m_italic = New System.Windows.Forms.ToolStripButton()
        Me.m_underline = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_left = New System.Windows.Forms.ToolStripButton()
        Me.m_center = New System.Windows.Forms.ToolStripButton()
        Me.m_right = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_list = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.m_font = New System.Windows.Forms.ToolStripComboBox()
        Me.m_size = New System.Windows.Forms.ToolStripComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rtb = New System.Windows.Forms.RichTextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.terminy.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(782, 678)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 613)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(782, 65)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Button1, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(782, 65)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(608, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(8, 0, 15, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(159, 57)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Zapisz dokument"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 0)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(776, 607)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 27)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(15)
        Me.TabPage1.Size = New System.Drawing.Size(768, 576)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Ustawienia dokumentu"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.ch_terminy, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.uwagi, 1, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.numer, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label9, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.podstawa, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.tytul, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label8, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.ch_dataogloszenia, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.dataogloszenia, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.terminy, 1, 4)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(15, 15)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 6
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(738, 546)
        Me.TableLayoutPanel3.TabIndex = 19
        '
        'ch_terminy
        '
        Me.ch_terminy.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ch_terminy.AutoSize = True
        Me.ch_terminy.Location = New System.Drawing.Point(20, 134)
        Me.ch_terminy.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.ch_terminy.Name = "ch_terminy"
        Me.ch_terminy.Size = New System.Drawing.Size(156, 20)
        Me.ch_terminy.TabIndex = 20
        Me.ch_terminy.Text = "okres obowiązywania"
        Me.ch_terminy.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Numer "
        '
        'uwagi
        '
        Me.uwagi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uwagi.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.uwagi.Location = New System.Drawing.Point(183, 165)
        Me.uwagi.Multiline = True
        Me.uwagi.Name = "uwagi"
        Me.uwagi.Size = New System.Drawing.Size(552, 378)
        Me.uwagi.TabIndex = 18
        '
        'numer
        '
        Me.numer.Dock = System.Windows.Forms.DockStyle.Left
        Me.numer.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numer.Location = New System.Drawing.Point(183, 3)
        Me.numer.Name = "numer"
        Me.numer.Size = New System.Drawing.Size(190, 23)
        Me.numer.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 182)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3, 20, 3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 17)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Uwagi"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Tytuł"
        '
        'podstawa
        '
        Me.podstawa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.podstawa.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.podstawa.Location = New System.Drawing.Point(183, 63)
        Me.podstawa.Name = "podstawa"
        Me.podstawa.Size = New System.Drawing.Size(552, 23)
        Me.podstawa.TabIndex = 16
        '
        'tytul
        '
        Me.tytul.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tytul.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tytul.Location = New System.Drawing.Point(183, 33)
        Me.tytul.Name = "tytul"
        Me.tytul.ReadOnly = True
        Me.tytul.Size = New System.Drawing.Size(552, 23)
        Me.tytul.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 66)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(119, 17)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Podstawa prawna"
        '
        'ch_dataogloszenia
        '
        Me.ch_dataogloszenia.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ch_dataogloszenia.AutoSize = True
        Me.ch_dataogloszenia.Location = New System.Drawing.Point(20, 98)
        Me.ch_dataogloszenia.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.ch_dataogloszenia.Name = "ch_dataogloszenia"
        Me.ch_dataogloszenia.Size = New System.Drawing.Size(126, 20)
        Me.ch_dataogloszenia.TabIndex = 19
        Me.ch_dataogloszenia.Text = "data ogłoszenia"
        Me.ch_dataogloszenia.UseVisualStyleBackColor = True
        '
        'dataogloszenia
        '
        Me.dataogloszenia.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.dataogloszenia.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dataogloszenia.Location = New System.Drawing.Point(183, 97)
        Me.dataogloszenia.Name = "dataogloszenia"
        Me.dataogloszenia.Size = New System.Drawing.Size(127, 21)
        Me.dataogloszenia.TabIndex = 9
        Me.dataogloszenia.Visible = False
        '
        'terminy
        '
        Me.terminy.ColumnCount = 4
        Me.terminy.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.terminy.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.terminy.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.terminy.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.terminy.Controls.Add(Me.Label6, 0, 0)
        Me.terminy.Controls.Add(Me.terminod, 1, 0)
        Me.terminy.Controls.Add(Me.Label7, 2, 0)
        Me.terminy.Controls.Add(Me.termindo, 3, 0)
        Me.terminy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.terminy.Location = New System.Drawing.Point(180, 126)
        Me.terminy.Margin = New System.Windows.Forms.Padding(0)
        Me.terminy.Name = "terminy"
        Me.terminy.RowCount = 1
        Me.terminy.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.terminy.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.terminy.Size = New System.Drawing.Size(558, 36)
        Me.terminy.TabIndex = 21
        Me.terminy.Visible = False
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 17)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "od"
        '
        'terminod
        '
        Me.terminod.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.terminod.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.terminod.Location = New System.Drawing.Point(35, 7)
        Me.terminod.Margin = New System.Windows.Forms.Padding(0)
        Me.terminod.Name = "terminod"
        Me.terminod.Size = New System.Drawing.Size(127, 21)
        Me.terminod.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label7.Location = New System.Drawing.Point(170, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 17)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "do"
        '
        'termindo
        '
        Me.termindo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.termindo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.termindo.Location = New System.Drawing.Point(197, 7)
        Me.termindo.Margin = New System.Windows.Forms.Padding(0)
        Me.termindo.Name = "termindo"
        Me.termindo.Size = New System.Drawing.Size(127, 21)
        Me.termindo.TabIndex = 14
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 27)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(768, 576)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Treść dokumentu"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel6, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Panel2, 0, 1)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(762, 570)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.MenuStrip1, 0, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(762, 35)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_save, Me.ToolStripSeparator5, Me.m_undo, Me.m_redo, Me.ToolStripSeparator4, Me.m_cut, Me.m_copy, Me.m_paste, Me.ToolStripSeparator3, Me.m_powieksz, Me.m_pomniejsz, Me.ToolStripSeparator6, Me.m_bold, Me.m_italic, Me.m_underline, Me.ToolStripSeparator1, Me.m_left, Me.m_center, Me.m_right, Me.ToolStripSeparator2, Me.m_list, Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(208, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(554, 35)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'm_save
        '
        Me.m_save.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_save.Image = CType(resources.GetObject("m_save.Image"), System.Drawing.Image)
        Me.m_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_save.Name = "m_save"
        Me.m_save.Size = New System.Drawing.Size(23, 32)
        Me.m_save.Text = "zapisz notatkę"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 35)
        '
        'm_undo
        '
        Me.m_undo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_undo.Image = CType(resources.GetObject("m_undo.Image"), System.Drawing.Image)
        Me.m_undo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_undo.Name = "m_undo"
        Me.m_undo.Size = New System.Drawing.Size(23, 32)
        Me.m_undo.Text = "cofnij"
        '
        'm_redo
        '
        Me.m_redo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_redo.Image = CType(resources.GetObject("m_redo.Image"), System.Drawing.Image)
        Me.m_redo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_redo.Name = "m_redo"
        Me.m_redo.Size = New System.Drawing.Size(23, 32)
        Me.m_redo.Text = "ponów"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 35)
        '
        'm_cut
        '
        Me.m_cut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_cut.Image = CType(resources.GetObject("m_cut.Image"), System.Drawing.Image)
        Me.m_cut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_cut.Name = "m_cut"
        Me.m_cut.Size = New System.Drawing.Size(23, 32)
        Me.m_cut.Text = "wytnij"
        '
        'm_copy
        '
        Me.m_copy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_copy.Image = CType(resources.GetObject("m_copy.Image"), System.Drawing.Image)
        Me.m_copy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_copy.Name = "m_copy"
        Me.m_copy.Size = New System.Drawing.Size(23, 32)
        Me.m_copy.Text = "kopiuj"
        '
        'm_paste
        '
        Me.m_paste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_paste.Image = CType(resources.GetObject("m_paste.Image"), System.Drawing.Image)
        Me.m_paste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_paste.Name = "m_paste"
        Me.m_paste.Size = New System.Drawing.Size(23, 32)
        Me.m_paste.Text = "wklej"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 35)
        '
        'm_powieksz
        '
        Me.m_powieksz.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_powieksz.Image = CType(resources.GetObject("m_powieksz.Image"), System.Drawing.Image)
        Me.m_powieksz.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_powieksz.Name = "m_powieksz"
        Me.m_powieksz.Size = New System.Drawing.Size(23, 32)
        Me.m_powieksz.Text = "powiększ czcionkę"
        '
        'm_pomniejsz
        '
        Me.m_pomniejsz.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_pomniejsz.Image = CType(resources.GetObject("m_pomniejsz.Image"), System.Drawing.Image)
        Me.m_pomniejsz.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_pomniejsz.Name = "m_pomniejsz"
        Me.m_pomniejsz.Size = New System.Drawing.Size(23, 32)
        Me.m_pomniejsz.Text = "pomniejsz czcionkę"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 35)
        '
        'm_bold
        '
        Me.m_bold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_bold.Image = CType(resources.GetObject("m_bold.Image"), System.Drawing.Image)
        Me.m_bold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_bold.Name = "m_bold"
        Me.m_bold.Size = New System.Drawing.Size(23, 32)
        Me.m_bold.Text = "pogrubienie"
        '
        'm_italic
        '
        Me.m_italic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_italic.Image = CType(resources.GetObject("m_italic.Image"), System.Drawing.Image)
        Me.m_italic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_italic.Name = "m_italic"
        Me.m_italic.Size = New System.Drawing.Size(23, 32)
        Me.m_italic.Text = "kursywa"
        '
        'm_underline
        '
        Me.m_underline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_underline.Image = CType(resources.GetObject("m_underline.Image"), System.Drawing.Image)
        Me.m_underline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_underline.Name = "m_underline"
        Me.m_underline.Size = New System.Drawing.Size(23, 32)
        Me.m_underline.Text = "podkreślenie"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 35)
        '
        'm_left
        '
        Me.m_left.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_left.Image = CType(resources.GetObject("m_left.Image"), System.Drawing.Image)
        Me.m_left.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_left.Name = "m_left"
        Me.m_left.Size = New System.Drawing.Size(23, 32)
        Me.m_left.Text = "wyrównanie do lewej"
        '
        'm_center
        '
        Me.m_center.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_center.Image = CType(resources.GetObject("m_center.Image"), System.Drawing.Image)
        Me.m_center.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_center.Name = "m_center"
        Me.m_center.Size = New System.Drawing.Size(23, 32)
        Me.m_center.Text = "wyśrodkowanie"
        '
        'm_right
        '
        Me.m_right.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_right.Image = CType(resources.GetObject("m_right.Image"), System.Drawing.Image)
        Me.m_right.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_right.Name = "m_right"
        Me.m_right.Size = New System.Drawing.Size(23, 32)
        Me.m_right.Text = "wyrównanie do prawej"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 35)
        '
        'm_list
        '
        Me.m_list.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_list.Image = CType(resources.GetObject("m_list.Image"), System.Drawing.Image)
        Me.m_list.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_list.Name = "m_list"
        Me.m_list.Size = New System.Drawing.Size(23, 32)
        Me.m_list.Text = "lista"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 32)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_font, Me.m_size})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(208, 35)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'm_font
        '
        Me.m_font.Name = "m_font"
        Me.m_font.Size = New System.Drawing.Size(121, 31)
        '
        'm_size
        '
        Me.m_size.DropDownWidth = 50
        Me.m_size.Name = "m_size"
        Me.m_size.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.m_size.Size = New System.Drawing.Size(75, 31)
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.rtb)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 35)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(25, 25, 6, 6)
        Me.Panel2.Size = New System.Drawing.Size(762, 535)
        Me.Panel2.TabIndex = 1
        '
        'rtb
        '
        Me.rtb.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtb.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rtb.Location = New System.Drawing.Point(25, 25)
        Me.rtb.Margin = New System.Windows.Forms.Padding(12)
        Me.rtb.Name = "rtb"
        Me.rtb.Size = New System.Drawing.Size(731, 504)
        Me.rtb.TabIndex = 0
        Me.rtb.Text = ""
        '
        'rejestr_edytor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 678)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "rejestr_edytor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " "
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.terminy.ResumeLayout(False)
        Me.terminy.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents uwagi As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents podstawa As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents termindo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents terminod As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dataogloszenia As System.Windows.Forms.DateTimePicker
    Friend WithEvents tytul As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ch_terminy As System.Windows.Forms.CheckBox
    Friend WithEvents ch_dataogloszenia As System.Windows.Forms.CheckBox
    Friend WithEvents terminy As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents m_font As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents m_size As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents m_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_undo As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_redo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_cut As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_copy As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_paste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_powieksz As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_pomniejsz As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_bold As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_italic As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_underline As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_left As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_center As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_right As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_list As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rtb As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
End Class
