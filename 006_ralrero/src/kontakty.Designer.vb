<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class kontakty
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.bnowy = New System.Windows.Forms.ToolStripButton()
        Me.bedytuj = New System.Windows.Forms.ToolStripButton()
        Me.bgrupy_kontaktu = New System.Windows.Forms.ToolStripButton()
        Me.buprawnienia = New System.Windows.Forms.ToolStripButton()
        Me.binformacje = New System.Windows.Forms.ToolStripButton()
        Me.sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.bnowa_grupa = New System.Windows.Forms.ToolStripButton()
        Me.bedytuj_grupe = New System.Windows.Forms.ToolStripButton()
        Me.sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.bsms = New System.Windows.Forms.ToolStripButton()
        Me.bemail = New System.Windows.Forms.ToolStripButton()
        Me.bfax = New System.Windows.Forms.ToolStripButton()
        Me.bkorespondencja = New System.Windows.Forms.ToolStripButton()
        Me.barchiwum_fax = New System.Windows.Forms.ToolStripButton()
        Me.grupa_lista = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bnowy, Me.bedytuj, Me.bgrupy_kontaktu, Me.buprawnienia, Me.binformacje, Me.sep1, Me.bnowa_grupa, Me.bedytuj_grupe, Me.sep2, Me.bsms, Me.bemail, Me.bfax, Me.bkorespondencja, Me.barchiwum_fax})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'bnowy
        '
        Me.bnowy.Name = "bnowy"
        Me.bnowy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bnowy.Text = "Nowy kontakt"
        '
        'bedytuj
        '
        Me.bedytuj.Name = "bedytuj"
        Me.bedytuj.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bedytuj.Text = "Edytuj kontakt"
        '
        'bgrupy_kontaktu
        '
        Me.bgrupy_kontaktu.Name = "bgrupy_kontaktu"
        Me.bgrupy_kontaktu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bgrupy_kontaktu.Text = "Grupy kontaktu"
        '
        'buprawnienia
        '
        Me.buprawnienia.Name = "buprawnienia"
        Me.buprawnienia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.buprawnienia.Text = "Uprawnienia"
        Me.buprawnienia.Visible = False
        '
        'binformacje
        '
        Me.binformacje.Name = "binformacje"
        Me.binformacje.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.binformacje.Text = "Informacje o radnym"
        '
        'sep1
        '
        Me.sep1.Name = "sep1"
        '
        'bnowa_grupa
        '
        Me.bnowa_grupa.Name = "bnowa_grupa"
        Me.bnowa_grupa.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bnowa_grupa.Text = "Nowa grupa"
        '
        'bedytuj_grupe
        '
        Me.bedytuj_grupe.Name = "bedytuj_grupe"
        Me.bedytuj_grupe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bedytuj_grupe.Text = "Edytuj grupę"
        '
        'sep2
        '
        Me.sep2.Name = "sep2"
        '
        'bsms
        '
        Me.bsms.Name = "bsms"
        Me.bsms.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bsms.Text = "SMS"
        '
        'bemail
        '
        Me.bemail.Name = "bemail"
        Me.bemail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bemail.Text = "E-mail"
        '
        'bfax
        '
        Me.bfax.Name = "bfax"
        Me.bfax.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bfax.Text = "Fax"
        '
        'bkorespondencja
        '
        Me.bkorespondencja.Name = "bkorespondencja"
        Me.bkorespondencja.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bkorespondencja.Text = "Korespondencja"
        '
        'barchiwum_fax
        '
        Me.barchiwum_fax.Name = "barchiwum_fax"
        Me.barchiwum_fax.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.barchiwum_fax.Text = "Archiwum faxów"
        '
        'grupa_lista
        '
        Me.grupa_lista.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.grupa_lista.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grupa_lista.FullRowSelect = True
        Me.grupa_lista.HideSelection = False
        Me.grupa_lista.Name = "grupa_lista"
        Me.grupa_lista.TabIndex = 0
        Me.grupa_lista.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Nazwisko i imię"
        Me.ColumnHeader1.Width = 220
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Stanowisko"
        Me.ColumnHeader2.Width = 200
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Telefon"
        Me.ColumnHeader3.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "E-mail"
        Me.ColumnHeader4.Width = 200
        '
        'kontakty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.grupa_lista)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "kontakty"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zarządzanie kontaktami"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents bnowy As System.Windows.Forms.ToolStripButton
    Friend WithEvents bedytuj As System.Windows.Forms.ToolStripButton
    Friend WithEvents bgrupy_kontaktu As System.Windows.Forms.ToolStripButton
    Friend WithEvents buprawnienia As System.Windows.Forms.ToolStripButton
    Friend WithEvents binformacje As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bnowa_grupa As System.Windows.Forms.ToolStripButton
    Friend WithEvents bedytuj_grupe As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bsms As System.Windows.Forms.ToolStripButton
    Friend WithEvents bemail As System.Windows.Forms.ToolStripButton
    Friend WithEvents bfax As System.Windows.Forms.ToolStripButton
    Friend WithEvents bkorespondencja As System.Windows.Forms.ToolStripButton
    Friend WithEvents barchiwum_fax As System.Windows.Forms.ToolStripButton
    Friend WithEvents grupa_lista As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
End Class
