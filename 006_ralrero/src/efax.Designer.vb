<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class efax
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(efax))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.wyslij = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.tytul = New System.Windows.Forms.TextBox()
        Me.email_lv = New System.Windows.Forms.ListView()
        Me.cmenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UsuńAdresataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.zalaczniki = New System.Windows.Forms.ListView()
        Me.cmenu2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UsuńZałącznikToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.liczba_stron = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.cmenu.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.cmenu2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.wyslij, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(904, 188)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'wyslij
        '
        Me.wyslij.BackgroundImage = Global.ralrero.My.Resources.Resources.fax_full_64
        Me.wyslij.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.wyslij.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wyslij.Enabled = False
        Me.wyslij.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.wyslij.Location = New System.Drawing.Point(15, 15)
        Me.wyslij.Margin = New System.Windows.Forms.Padding(15)
        Me.wyslij.Name = "wyslij"
        Me.wyslij.Size = New System.Drawing.Size(130, 158)
        Me.wyslij.TabIndex = 19
        Me.wyslij.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.tytul, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.email_lv, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.liczba_stron, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 3)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(163, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(738, 182)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'tytul
        '
        Me.tytul.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tytul.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tytul.Location = New System.Drawing.Point(116, 61)
        Me.tytul.Margin = New System.Windows.Forms.Padding(6)
        Me.tytul.Name = "tytul"
        Me.tytul.Size = New System.Drawing.Size(616, 23)
        Me.tytul.TabIndex = 23
        '
        'email_lv
        '
        Me.email_lv.Alignment = System.Windows.Forms.ListViewAlignment.Default
        Me.email_lv.ContextMenuStrip = Me.cmenu
        Me.email_lv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.email_lv.LabelWrap = False
        Me.email_lv.LargeImageList = Me.ImageList1
        Me.email_lv.Location = New System.Drawing.Point(116, 6)
        Me.email_lv.Margin = New System.Windows.Forms.Padding(6)
        Me.email_lv.Name = "email_lv"
        Me.email_lv.ShowItemToolTips = True
        Me.email_lv.Size = New System.Drawing.Size(616, 43)
        Me.email_lv.SmallImageList = Me.ImageList1
        Me.email_lv.TabIndex = 22
        Me.email_lv.TileSize = New System.Drawing.Size(130, 20)
        Me.email_lv.UseCompatibleStateImageBehavior = False
        Me.email_lv.View = System.Windows.Forms.View.Tile
        '
        'cmenu
        '
        Me.cmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UsuńAdresataToolStripMenuItem})
        Me.cmenu.Name = "cmenu"
        Me.cmenu.Size = New System.Drawing.Size(158, 26)
        '
        'UsuńAdresataToolStripMenuItem
        '
        Me.UsuńAdresataToolStripMenuItem.Name = "UsuńAdresataToolStripMenuItem"
        Me.UsuńAdresataToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.UsuńAdresataToolStripMenuItem.Text = "Usuń adresata..."
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "kontakt.gif")
        Me.ImageList1.Images.SetKeyName(1, "attachment_big.png")
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 19)
        Me.Label1.Margin = New System.Windows.Forms.Padding(15, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 17)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Do"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(15, 64)
        Me.Label2.Margin = New System.Windows.Forms.Padding(15, 0, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 17)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Nazwa faxu"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(15, 109)
        Me.Label3.Margin = New System.Windows.Forms.Padding(15, 0, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 17)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Załączniki"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Button2, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.zalaczniki, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(110, 90)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(628, 55)
        Me.TableLayoutPanel3.TabIndex = 19
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button2.Location = New System.Drawing.Point(514, 6)
        Me.Button2.Margin = New System.Windows.Forms.Padding(6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(108, 43)
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "Przeglądaj..."
        Me.Button2.UseVisualStyleBackColor = True
        '
        'zalaczniki
        '
        Me.zalaczniki.ContextMenuStrip = Me.cmenu2
        Me.zalaczniki.Dock = System.Windows.Forms.DockStyle.Fill
        Me.zalaczniki.LabelWrap = False
        Me.zalaczniki.LargeImageList = Me.ImageList1
        Me.zalaczniki.Location = New System.Drawing.Point(6, 6)
        Me.zalaczniki.Margin = New System.Windows.Forms.Padding(6)
        Me.zalaczniki.Name = "zalaczniki"
        Me.zalaczniki.ShowItemToolTips = True
        Me.zalaczniki.Size = New System.Drawing.Size(496, 43)
        Me.zalaczniki.SmallImageList = Me.ImageList1
        Me.zalaczniki.TabIndex = 2
        Me.zalaczniki.TileSize = New System.Drawing.Size(115, 20)
        Me.zalaczniki.UseCompatibleStateImageBehavior = False
        Me.zalaczniki.View = System.Windows.Forms.View.Tile
        '
        'cmenu2
        '
        Me.cmenu2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UsuńZałącznikToolStripMenuItem})
        Me.cmenu2.Name = "cmenu2"
        Me.cmenu2.Size = New System.Drawing.Size(161, 26)
        '
        'UsuńZałącznikToolStripMenuItem
        '
        Me.UsuńZałącznikToolStripMenuItem.Name = "UsuńZałącznikToolStripMenuItem"
        Me.UsuńZałącznikToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.UsuńZałącznikToolStripMenuItem.Text = "Usuń załącznik..."
        '
        'liczba_stron
        '
        Me.liczba_stron.Dock = System.Windows.Forms.DockStyle.Left
        Me.liczba_stron.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.liczba_stron.Location = New System.Drawing.Point(116, 151)
        Me.liczba_stron.Margin = New System.Windows.Forms.Padding(6)
        Me.liczba_stron.Name = "liczba_stron"
        Me.liczba_stron.ReadOnly = True
        Me.liczba_stron.Size = New System.Drawing.Size(56, 23)
        Me.liczba_stron.TabIndex = 25
        Me.liczba_stron.Text = "0"
        Me.liczba_stron.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 155)
        Me.Label4.Margin = New System.Windows.Forms.Padding(15, 0, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 17)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Liczba stron"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "Pliki PDF|*.pdf;"
        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.Title = "Wybierz plik PDF do przefaksowania"
        '
        'efax
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(904, 188)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "efax"
        Me.Text = "e-Fax - ralreRo.pl"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.cmenu.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.cmenu2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents email_lv As System.Windows.Forms.ListView
    Friend WithEvents tytul As System.Windows.Forms.TextBox
    Friend WithEvents zalaczniki As System.Windows.Forms.ListView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents wyslij As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UsuńAdresataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmenu2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UsuńZałącznikToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents liczba_stron As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
