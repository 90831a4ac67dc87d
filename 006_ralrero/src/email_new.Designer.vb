<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class email_new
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.email_lv = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UsunAdresata = New System.Windows.Forms.ToolStripMenuItem()
        Me.bAdresaci = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tytul = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tresc = New System.Windows.Forms.TextBox()
        Me.wyslij = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Adresaci:"
        '
        'email_lv
        '
        Me.email_lv.ContextMenuStrip = Me.ContextMenuStrip1
        Me.email_lv.Location = New System.Drawing.Point(12, 30)
        Me.email_lv.Name = "email_lv"
        Me.email_lv.ShowItemToolTips = True
        Me.email_lv.Size = New System.Drawing.Size(440, 80)
        Me.email_lv.TabIndex = 0
        Me.email_lv.View = System.Windows.Forms.View.List
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UsunAdresata})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'UsunAdresata
        '
        Me.UsunAdresata.Name = "UsunAdresata"
        Me.UsunAdresata.Text = "Usuń adresata"
        '
        'bAdresaci
        '
        Me.bAdresaci.Location = New System.Drawing.Point(458, 30)
        Me.bAdresaci.Name = "bAdresaci"
        Me.bAdresaci.Size = New System.Drawing.Size(114, 27)
        Me.bAdresaci.TabIndex = 1
        Me.bAdresaci.Text = "Adresaci..."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Tytuł:"
        '
        'tytul
        '
        Me.tytul.Location = New System.Drawing.Point(12, 136)
        Me.tytul.MaxLength = 200
        Me.tytul.Name = "tytul"
        Me.tytul.Size = New System.Drawing.Size(560, 20)
        Me.tytul.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 164)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Treść:"
        '
        'tresc
        '
        Me.tresc.Location = New System.Drawing.Point(12, 182)
        Me.tresc.Multiline = True
        Me.tresc.Name = "tresc"
        Me.tresc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tresc.Size = New System.Drawing.Size(560, 220)
        Me.tresc.TabIndex = 3
        '
        'wyslij
        '
        Me.wyslij.Location = New System.Drawing.Point(376, 412)
        Me.wyslij.Name = "wyslij"
        Me.wyslij.Size = New System.Drawing.Size(95, 27)
        Me.wyslij.TabIndex = 4
        Me.wyslij.Text = "Wyślij"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Location = New System.Drawing.Point(477, 412)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(95, 27)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Anuluj"
        '
        'email_new
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 451)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.email_lv)
        Me.Controls.Add(Me.bAdresaci)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tytul)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tresc)
        Me.Controls.Add(Me.wyslij)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "email_new"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wyślij wiadomość e-mail"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents email_lv As System.Windows.Forms.ListView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UsunAdresata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bAdresaci As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tytul As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tresc As System.Windows.Forms.TextBox
    Friend WithEvents wyslij As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
