<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class email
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(email))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.adresat = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rtb = New System.Windows.Forms.RichTextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tytul = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.m_font = New System.Windows.Forms.ToolStripComboBox()
        Me.m_size = New System.Windows.Forms.ToolStripComboBox()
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.rtb, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(950, 609)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.MenuBar
        Me.Panel1.Controls.Add(Me.adresat)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 35)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(950, 35)
        Me.Panel1.TabIndex = 2
        '
        'adresat
        '
        Me.adresat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.adresat.Location = New System.Drawing.Point(87, 5)
        Me.adresat.Name = "adresat"
        Me.adresat.Size = New System.Drawing.Size(829, 23)
        Me.adresat.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Do"
        '
        'rtb
        '
        Me.rtb.AcceptsTab = True
        Me.rtb.AutoWordSelection = True
        Me.rtb.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtb.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.rtb.HideSelection = False
        Me.rtb.Location = New System.Drawing.Point(15, 105)
        Me.rtb.Margin = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.rtb.Name = "rtb"
        Me.rtb.Size = New System.Drawing.Size(935, 504)
        Me.rtb.TabIndex = 2
        Me.rtb.Text = ""
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.MenuBar
        Me.Panel2.Controls.Add(Me.tytul)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 70)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(950, 35)
        Me.Panel2.TabIndex = 3
        '
        'tytul
        '
        Me.tytul.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tytul.Location = New System.Drawing.Point(87, 6)
        Me.tytul.Name = "tytul"
        Me.tytul.Size = New System.Drawing.Size(602, 23)
        Me.tytul.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Temat"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.SystemColors.Menu
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.MenuStrip1, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ToolStrip1, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button1, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(950, 35)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_font, Me.m_size})
        Me.MenuStrip1.Location = New System.Drawing.Point(81, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(208, 35)
        Me.MenuStrip1.TabIndex = 0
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
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_save, Me.ToolStripSeparator5, Me.m_undo, Me.m_redo, Me.ToolStripSeparator4, Me.m_cut, Me.m_copy, Me.m_paste, Me.ToolStripSeparator3, Me.m_powieksz, Me.m_pomniejsz, Me.ToolStripSeparator6, Me.m_bold, Me.m_italic, Me.m_underline, Me.ToolStripSeparator1, Me.m_left, Me.m_center, Me.m_right, Me.ToolStripSeparator2, Me.m_list})
        Me.ToolStrip1.Location = New System.Drawing.Point(289, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(661, 35)
        Me.ToolStrip1.TabIndex = 1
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
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(3, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Wyślij"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'email
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(950, 609)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "email"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wiadomość e-mail - ralreRo.pl"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rtb As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents m_bold As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_font As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents m_size As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents m_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_powieksz As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_pomniejsz As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_cut As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_copy As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_paste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_italic As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_underline As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_left As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_center As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_right As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_list As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_undo As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_redo As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tytul As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents adresat As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
