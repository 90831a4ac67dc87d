<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class sesjalive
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.PosiedzenieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OdswiezToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModułDyskusjaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sesja_norvitro_dysk = New System.Windows.Forms.ToolStripMenuItem()
        Me.sesja_norvitro_pyt = New System.Windows.Forms.ToolStripMenuItem()
        Me.browser = New System.Windows.Forms.WebBrowser()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PosiedzenieToolStripMenuItem, Me.ModułDyskusjaToolStripMenuItem, Me.sesja_norvitro_dysk, Me.sesja_norvitro_pyt})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'PosiedzenieToolStripMenuItem
        '
        Me.PosiedzenieToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OdswiezToolStripMenuItem})
        Me.PosiedzenieToolStripMenuItem.Name = "PosiedzenieToolStripMenuItem"
        Me.PosiedzenieToolStripMenuItem.Text = "Posiedzenie"
        '
        'OdswiezToolStripMenuItem
        '
        Me.OdswiezToolStripMenuItem.Name = "OdswiezToolStripMenuItem"
        Me.OdswiezToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.OdswiezToolStripMenuItem.Text = "Odśwież posiedzenie"
        '
        'ModułDyskusjaToolStripMenuItem
        '
        Me.ModułDyskusjaToolStripMenuItem.Name = "ModułDyskusjaToolStripMenuItem"
        Me.ModułDyskusjaToolStripMenuItem.Text = "Moduł dyskusja"
        Me.ModułDyskusjaToolStripMenuItem.Visible = False
        '
        'sesja_norvitro_dysk
        '
        Me.sesja_norvitro_dysk.Name = "sesja_norvitro_dysk"
        Me.sesja_norvitro_dysk.Text = "Dyskusja"
        Me.sesja_norvitro_dysk.Visible = False
        '
        'sesja_norvitro_pyt
        '
        Me.sesja_norvitro_pyt.Name = "sesja_norvitro_pyt"
        Me.sesja_norvitro_pyt.Text = "Pytania"
        Me.sesja_norvitro_pyt.Visible = False
        '
        'browser
        '
        Me.browser.AllowWebBrowserDrop = False
        Me.browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.browser.IsWebBrowserContextMenuEnabled = False
        Me.browser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browser.Name = "browser"
        Me.browser.ScriptErrorsSuppressed = True
        Me.browser.WebBrowserShortcutsEnabled = False
        '
        'sesjalive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.Controls.Add(Me.browser)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "sesjalive"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Posiedzenie - asystent"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents PosiedzenieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OdswiezToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModułDyskusjaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sesja_norvitro_dysk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sesja_norvitro_pyt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents browser As System.Windows.Forms.WebBrowser
End Class
