<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class nowagrupa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(nowagrupa))
        Me.grupa_nazwa = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.posiedzenia = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.posiedzenie_nazwa = New System.Windows.Forms.TextBox()
        Me.numeracja_posiedzen = New System.Windows.Forms.CheckBox()
        Me.rejestr = New System.Windows.Forms.CheckBox()
        Me.rejestr_nazwa = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dokument_nazwa = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.schemat = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.usungrupe = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numeracja_1 = New System.Windows.Forms.TextBox()
        Me.numeracja_2 = New System.Windows.Forms.TextBox()
        Me.numeracja_3 = New System.Windows.Forms.TextBox()
        Me.numeracja_0 = New System.Windows.Forms.Label()
        Me.numeracja_5 = New System.Windows.Forms.Label()
        Me.format_numeracji_label = New System.Windows.Forms.Label()
        Me.format_numeracji_posiedzen = New System.Windows.Forms.TextBox()
        Me.dyskutanci = New System.Windows.Forms.CheckBox()
        Me.gtemp = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'grupa_nazwa
        '
        Me.grupa_nazwa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.grupa_nazwa.Location = New System.Drawing.Point(174, 92)
        Me.grupa_nazwa.Name = "grupa_nazwa"
        Me.grupa_nazwa.Size = New System.Drawing.Size(318, 22)
        Me.grupa_nazwa.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(25, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nazwa grupy"
        '
        'posiedzenia
        '
        Me.posiedzenia.AutoSize = True
        Me.posiedzenia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.posiedzenia.Location = New System.Drawing.Point(28, 127)
        Me.posiedzenia.Name = "posiedzenia"
        Me.posiedzenia.Size = New System.Drawing.Size(145, 20)
        Me.posiedzenia.TabIndex = 2
        Me.posiedzenia.Text = "obsługa posiedzeń"
        Me.posiedzenia.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(45, 165)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "nazwa posiedzenia"
        '
        'posiedzenie_nazwa
        '
        Me.posiedzenie_nazwa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.posiedzenie_nazwa.Location = New System.Drawing.Point(194, 162)
        Me.posiedzenie_nazwa.Name = "posiedzenie_nazwa"
        Me.posiedzenie_nazwa.Size = New System.Drawing.Size(298, 22)
        Me.posiedzenie_nazwa.TabIndex = 4
        '
        'numeracja_posiedzen
        '
        Me.numeracja_posiedzen.AutoSize = True
        Me.numeracja_posiedzen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numeracja_posiedzen.Location = New System.Drawing.Point(28, 203)
        Me.numeracja_posiedzen.Name = "numeracja_posiedzen"
        Me.numeracja_posiedzen.Size = New System.Drawing.Size(156, 20)
        Me.numeracja_posiedzen.TabIndex = 5
        Me.numeracja_posiedzen.Text = "numeracja posiedzeń"
        Me.numeracja_posiedzen.UseVisualStyleBackColor = True
        '
        'rejestr
        '
        Me.rejestr.AutoSize = True
        Me.rejestr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rejestr.Location = New System.Drawing.Point(28, 304)
        Me.rejestr.Name = "rejestr"
        Me.rejestr.Size = New System.Drawing.Size(143, 20)
        Me.rejestr.TabIndex = 6
        Me.rejestr.Text = "rejestr dokumentów"
        Me.rejestr.UseVisualStyleBackColor = True
        '
        'rejestr_nazwa
        '
        Me.rejestr_nazwa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rejestr_nazwa.Location = New System.Drawing.Point(194, 338)
        Me.rejestr_nazwa.Name = "rejestr_nazwa"
        Me.rejestr_nazwa.Size = New System.Drawing.Size(298, 22)
        Me.rejestr_nazwa.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(43, 341)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "nazwa rejestru"
        '
        'dokument_nazwa
        '
        Me.dokument_nazwa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dokument_nazwa.Location = New System.Drawing.Point(194, 369)
        Me.dokument_nazwa.Name = "dokument_nazwa"
        Me.dokument_nazwa.Size = New System.Drawing.Size(189, 22)
        Me.dokument_nazwa.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(43, 372)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "nazwa dokumentu"
        '
        'schemat
        '
        Me.schemat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.schemat.Location = New System.Drawing.Point(194, 402)
        Me.schemat.Name = "schemat"
        Me.schemat.Size = New System.Drawing.Size(189, 22)
        Me.schemat.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.Location = New System.Drawing.Point(43, 405)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "schemat numeracji"
        '
        'Button1
        '
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Segoe UI Light", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(391, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(103, 36)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "Zapisz"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Segoe UI Light", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button2.Location = New System.Drawing.Point(282, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(103, 36)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Anuluj"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel1.Controls.Add(Me.usungrupe)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Location = New System.Drawing.Point(-2, 450)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(530, 53)
        Me.Panel1.TabIndex = 15
        '
        'usungrupe
        '
        Me.usungrupe.FlatAppearance.BorderSize = 0
        Me.usungrupe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.usungrupe.Font = New System.Drawing.Font("Segoe UI Light", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.usungrupe.Location = New System.Drawing.Point(30, 8)
        Me.usungrupe.Name = "usungrupe"
        Me.usungrupe.Size = New System.Drawing.Size(118, 36)
        Me.usungrupe.TabIndex = 15
        Me.usungrupe.Text = "Usuń grupę..."
        Me.usungrupe.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TableLayoutPanel4)
        Me.Panel2.Location = New System.Drawing.Point(-2, -1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(530, 75)
        Me.Panel2.TabIndex = 16
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.23933!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 29.76067!))
        Me.TableLayoutPanel4.Controls.Add(Me.Button4, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(530, 75)
        Me.TableLayoutPanel4.TabIndex = 3
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.FlatAppearance.BorderSize = 0
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Location = New System.Drawing.Point(480, 19)
        Me.Button4.Margin = New System.Windows.Forms.Padding(0, 19, 24, 8)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(26, 23)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "X"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Me.Label6.Font = New System.Drawing.Font("Segoe UI Light", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 5)
        Me.Label6.Margin = New System.Windows.Forms.Padding(8, 5, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(8)
        Me.Label6.Size = New System.Drawing.Size(261, 56)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Konfiguracja grupy"
        '
        'numeracja_1
        '
        Me.numeracja_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numeracja_1.Location = New System.Drawing.Point(299, 237)
        Me.numeracja_1.Name = "numeracja_1"
        Me.numeracja_1.Size = New System.Drawing.Size(60, 22)
        Me.numeracja_1.TabIndex = 17
        '
        'numeracja_2
        '
        Me.numeracja_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numeracja_2.Location = New System.Drawing.Point(365, 237)
        Me.numeracja_2.Name = "numeracja_2"
        Me.numeracja_2.Size = New System.Drawing.Size(60, 22)
        Me.numeracja_2.TabIndex = 18
        '
        'numeracja_3
        '
        Me.numeracja_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numeracja_3.Location = New System.Drawing.Point(431, 237)
        Me.numeracja_3.Name = "numeracja_3"
        Me.numeracja_3.Size = New System.Drawing.Size(60, 22)
        Me.numeracja_3.TabIndex = 19
        '
        'numeracja_0
        '
        Me.numeracja_0.AutoSize = True
        Me.numeracja_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numeracja_0.Location = New System.Drawing.Point(45, 240)
        Me.numeracja_0.Name = "numeracja_0"
        Me.numeracja_0.Size = New System.Drawing.Size(217, 16)
        Me.numeracja_0.TabIndex = 20
        Me.numeracja_0.Text = "format numeracji punktów porządku"
        '
        'numeracja_5
        '
        Me.numeracja_5.AutoSize = True
        Me.numeracja_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numeracja_5.Location = New System.Drawing.Point(257, 266)
        Me.numeracja_5.Name = "numeracja_5"
        Me.numeracja_5.Size = New System.Drawing.Size(234, 13)
        Me.numeracja_5.TabIndex = 21
        Me.numeracja_5.Text = "1 - rzymskie, 2 - arabskie, 3 - a) b) c), 4 - 1), 2), 3)"
        '
        'format_numeracji_label
        '
        Me.format_numeracji_label.AutoSize = True
        Me.format_numeracji_label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.format_numeracji_label.Location = New System.Drawing.Point(241, 204)
        Me.format_numeracji_label.Name = "format_numeracji_label"
        Me.format_numeracji_label.Size = New System.Drawing.Size(172, 16)
        Me.format_numeracji_label.TabIndex = 22
        Me.format_numeracji_label.Text = "format numeracji posiedzeń"
        '
        'format_numeracji_posiedzen
        '
        Me.format_numeracji_posiedzen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.format_numeracji_posiedzen.Location = New System.Drawing.Point(431, 201)
        Me.format_numeracji_posiedzen.Name = "format_numeracji_posiedzen"
        Me.format_numeracji_posiedzen.Size = New System.Drawing.Size(60, 22)
        Me.format_numeracji_posiedzen.TabIndex = 23
        '
        'dyskutanci
        '
        Me.dyskutanci.AutoSize = True
        Me.dyskutanci.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dyskutanci.Location = New System.Drawing.Point(217, 127)
        Me.dyskutanci.Name = "dyskutanci"
        Me.dyskutanci.Size = New System.Drawing.Size(275, 20)
        Me.dyskutanci.TabIndex = 24
        Me.dyskutanci.Text = "członkowie grupy widoczni na liście gości"
        Me.dyskutanci.UseVisualStyleBackColor = True
        '
        'gtemp
        '
        Me.gtemp.AutoSize = True
        Me.gtemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.gtemp.Location = New System.Drawing.Point(299, 304)
        Me.gtemp.Name = "gtemp"
        Me.gtemp.Size = New System.Drawing.Size(139, 20)
        Me.gtemp.TabIndex = 25
        Me.gtemp.Text = "grupa tymczasowa"
        Me.gtemp.UseVisualStyleBackColor = True
        Me.gtemp.Visible = False
        '
        'nowagrupa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(526, 502)
        Me.Controls.Add(Me.gtemp)
        Me.Controls.Add(Me.dyskutanci)
        Me.Controls.Add(Me.format_numeracji_posiedzen)
        Me.Controls.Add(Me.format_numeracji_label)
        Me.Controls.Add(Me.numeracja_5)
        Me.Controls.Add(Me.numeracja_0)
        Me.Controls.Add(Me.numeracja_3)
        Me.Controls.Add(Me.numeracja_2)
        Me.Controls.Add(Me.numeracja_1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.schemat)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.dokument_nazwa)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.rejestr_nazwa)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.rejestr)
        Me.Controls.Add(Me.numeracja_posiedzen)
        Me.Controls.Add(Me.posiedzenie_nazwa)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.posiedzenia)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grupa_nazwa)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "nowagrupa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Konfiguracja grupy"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grupa_nazwa As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents posiedzenia As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents posiedzenie_nazwa As System.Windows.Forms.TextBox
    Friend WithEvents numeracja_posiedzen As System.Windows.Forms.CheckBox
    Friend WithEvents rejestr As System.Windows.Forms.CheckBox
    Friend WithEvents rejestr_nazwa As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dokument_nazwa As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents schemat As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents usungrupe As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numeracja_1 As System.Windows.Forms.TextBox
    Friend WithEvents numeracja_2 As System.Windows.Forms.TextBox
    Friend WithEvents numeracja_3 As System.Windows.Forms.TextBox
    Friend WithEvents numeracja_0 As System.Windows.Forms.Label
    Friend WithEvents numeracja_5 As System.Windows.Forms.Label
    Friend WithEvents format_numeracji_label As System.Windows.Forms.Label
    Friend WithEvents format_numeracji_posiedzen As System.Windows.Forms.TextBox
    Friend WithEvents dyskutanci As System.Windows.Forms.CheckBox
    Friend WithEvents gtemp As System.Windows.Forms.CheckBox
End Class
