<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Class panel_glosowania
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(panel_glosowania))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.bRozpocznij = New System.Windows.Forms.ToolStripMenuItem()
        Me.wywolaj = New System.Windows.Forms.ToolStripMenuItem()
        Me.bZapisz = New System.Windows.Forms.ToolStripMenuItem()
        Me.bAnuluj = New System.Windows.Forms.ToolStripMenuItem()
        Me.SprawdźKworumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListaObecnościToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutomatyczneZamykanieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EksportDoPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.UkryjWyniki = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 35)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(1000, 666)
        Me.WebBrowser1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.MenuStrip1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.WebBrowser1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 67)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1000, 701)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bRozpocznij, Me.wywolaj, Me.bZapisz, Me.bAnuluj, Me.SprawdźKworumToolStripMenuItem, Me.ListaObecnościToolStripMenuItem, Me.AutomatyczneZamykanieToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 35)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'bRozpocznij
        '
        Me.bRozpocznij.Enabled = False
        Me.bRozpocznij.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.bRozpocznij.Name = "bRozpocznij"
        Me.bRozpocznij.Size = New System.Drawing.Size(153, 31)
        Me.bRozpocznij.Text = "Rozpocznij głosowanie"
        '
        'wywolaj
        '
        Me.wywolaj.Enabled = False
        Me.wywolaj.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.wywolaj.Name = "wywolaj"
        Me.wywolaj.Size = New System.Drawing.Size(138, 31)
        Me.wywolaj.Text = "Wywołaj głosowanie"
        Me.wywolaj.Visible = False
        '
        'bZapisz
        '
        Me.bZapisz.Enabled = False
        Me.bZapisz.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.bZapisz.Name = "bZapisz"
        Me.bZapisz.Size = New System.Drawing.Size(162, 31)
        Me.bZapisz.Text = "Zapisz wynik głosowania"
        '
        'bAnuluj
        '
        Me.bAnuluj.Enabled = False
        Me.bAnuluj.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.bAnuluj.Name = "bAnuluj"
        Me.bAnuluj.Size = New System.Drawing.Size(125, 31)
        Me.bAnuluj.Text = "Anuluj głosowanie"
        '
        'SprawdźKworumToolStripMenuItem
        '
        Me.SprawdźKworumToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.SprawdźKworumToolStripMenuItem.Name = "SprawdźKworumToolStripMenuItem"
        Me.SprawdźKworumToolStripMenuItem.Size = New System.Drawing.Size(120, 31)
        Me.SprawdźKworumToolStripMenuItem.Text = "Sprawdź kworum"
        '
        'ListaObecnościToolStripMenuItem
        '
        Me.ListaObecnościToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.ListaObecnościToolStripMenuItem.Name = "ListaObecnościToolStripMenuItem"
        Me.ListaObecnościToolStripMenuItem.Size = New System.Drawing.Size(109, 31)
        Me.ListaObecnościToolStripMenuItem.Text = "Lista obecności"
        '
        'AutomatyczneZamykanieToolStripMenuItem
        '
        Me.AutomatyczneZamykanieToolStripMenuItem.Checked = True
        Me.AutomatyczneZamykanieToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutomatyczneZamykanieToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.UkryjWyniki, Me.EksportDoPDFToolStripMenuItem})
        Me.AutomatyczneZamykanieToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.AutomatyczneZamykanieToolStripMenuItem.Name = "AutomatyczneZamykanieToolStripMenuItem"
        Me.AutomatyczneZamykanieToolStripMenuItem.Size = New System.Drawing.Size(54, 31)
        Me.AutomatyczneZamykanieToolStripMenuItem.Text = "Opcje"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Checked = True
        Me.ToolStripMenuItem1.CheckOnClick = True
        Me.ToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(268, 22)
        Me.ToolStripMenuItem1.Text = "Automatyczne zamykanie"
        '
        'EksportDoPDFToolStripMenuItem
        '
        Me.EksportDoPDFToolStripMenuItem.Name = "EksportDoPDFToolStripMenuItem"
        Me.EksportDoPDFToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.EksportDoPDFToolStripMenuItem.Text = "Eksport do pliku PDF..."
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel5, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 67.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1000, 768)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TableLayoutPanel5.ColumnCount = 4
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Button3, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Button4, 3, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(1000, 67)
        Me.TableLayoutPanel5.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Me.Label2.Font = New System.Drawing.Font("Segoe UI Light", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 10)
        Me.Label2.Margin = New System.Windows.Forms.Padding(10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(355, 37)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "System do obsługi głosowania"
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.ralrero_light2
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel1.Location = New System.Drawing.Point(749, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(174, 61)
        Me.Panel1.TabIndex = 4
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Location = New System.Drawing.Point(934, 8)
        Me.Button3.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 23)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "[  ]"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.FlatAppearance.BorderSize = 0
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Location = New System.Drawing.Point(966, 8)
        Me.Button4.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(26, 23)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "X"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'UkryjWyniki
        '
        Me.UkryjWyniki.CheckOnClick = True
        Me.UkryjWyniki.Name = "UkryjWyniki"
        Me.UkryjWyniki.Size = New System.Drawing.Size(268, 22)
        Me.UkryjWyniki.Text = "Ukryj wyniki w trakcie głosowania"
        '
        'panel_glosowania
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 768)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(890, 723)
        Me.Name = "panel_glosowania"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Głosowanie"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents wywolaj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bRozpocznij As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bZapisz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bAnuluj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ListaObecnościToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutomatyczneZamykanieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SprawdźKworumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EksportDoPDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents UkryjWyniki As System.Windows.Forms.ToolStripMenuItem
End Class
