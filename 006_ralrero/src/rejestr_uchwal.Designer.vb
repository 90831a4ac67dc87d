<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rejestr_uchwal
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rejestr_uchwal))
        Me.webrejestr = New System.Windows.Forms.WebBrowser
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.aktmenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'webrejestr
        '
        Me.webrejestr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webrejestr.IsWebBrowserContextMenuEnabled = False
        Me.webrejestr.Location = New System.Drawing.Point(0, 0)
        Me.webrejestr.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webrejestr.Name = "webrejestr"
        Me.webrejestr.Size = New System.Drawing.Size(1008, 730)
        Me.webrejestr.TabIndex = 0
        Me.webrejestr.WebBrowserShortcutsEnabled = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.aktmenu})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(183, 28)
        '
        'aktmenu
        '
        Me.aktmenu.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.aktmenu.Name = "aktmenu"
        Me.aktmenu.Size = New System.Drawing.Size(182, 24)
        Me.aktmenu.Text = "Ustawienia aktu..."
        '
        'rejestr_uchwal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.webrejestr)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "rejestr_uchwal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rejestr aktów prawnych - ralreRo.pl"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents webrejestr As System.Windows.Forms.WebBrowser
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents aktmenu As System.Windows.Forms.ToolStripMenuItem
End Class
