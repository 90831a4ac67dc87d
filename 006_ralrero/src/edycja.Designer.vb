<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class edycja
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.temat = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.tresc = New System.Windows.Forms.TextBox
        Me.publiczne = New System.Windows.Forms.CheckBox
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.autor = New System.Windows.Forms.ComboBox
        Me.typ = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.numer = New System.Windows.Forms.TextBox
        Me.bt_usun = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.tbczas = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Autor zapytania"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(26, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Typ zapytania"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(26, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 18)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Temat"
        '
        'temat
        '
        Me.temat.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.temat.Location = New System.Drawing.Point(82, 101)
        Me.temat.Name = "temat"
        Me.temat.Size = New System.Drawing.Size(558, 24)
        Me.temat.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(26, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 18)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Treść zapytania"
        '
        'tresc
        '
        Me.tresc.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tresc.Location = New System.Drawing.Point(29, 188)
        Me.tresc.Multiline = True
        Me.tresc.Name = "tresc"
        Me.tresc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tresc.Size = New System.Drawing.Size(611, 297)
        Me.tresc.TabIndex = 5
        '
        'publiczne
        '
        Me.publiczne.AutoSize = True
        Me.publiczne.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.publiczne.Location = New System.Drawing.Point(29, 496)
        Me.publiczne.Name = "publiczne"
        Me.publiczne.Size = New System.Drawing.Size(91, 22)
        Me.publiczne.TabIndex = 6
        Me.publiczne.Text = "Publiczne"
        Me.publiczne.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.BackColor = System.Drawing.Color.SteelBlue
        Me.Cancel_Button.FlatAppearance.BorderSize = 0
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Cancel_Button.ForeColor = System.Drawing.Color.White
        Me.Cancel_Button.Location = New System.Drawing.Point(522, 491)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(118, 33)
        Me.Cancel_Button.TabIndex = 7
        Me.Cancel_Button.Text = "Zapisz"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'autor
        '
        Me.autor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.autor.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.autor.FormattingEnabled = True
        Me.autor.Location = New System.Drawing.Point(141, 61)
        Me.autor.Name = "autor"
        Me.autor.Size = New System.Drawing.Size(244, 26)
        Me.autor.TabIndex = 8
        '
        'typ
        '
        Me.typ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.typ.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.typ.FormattingEnabled = True
        Me.typ.Location = New System.Drawing.Point(140, 29)
        Me.typ.Name = "typ"
        Me.typ.Size = New System.Drawing.Size(177, 24)
        Me.typ.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.Location = New System.Drawing.Point(323, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 18)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Numer"
        '
        'numer
        '
        Me.numer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.numer.Location = New System.Drawing.Point(382, 28)
        Me.numer.Name = "numer"
        Me.numer.Size = New System.Drawing.Size(258, 24)
        Me.numer.TabIndex = 11
        '
        'bt_usun
        '
        Me.bt_usun.BackColor = System.Drawing.Color.SteelBlue
        Me.bt_usun.FlatAppearance.BorderSize = 0
        Me.bt_usun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bt_usun.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.bt_usun.ForeColor = System.Drawing.Color.White
        Me.bt_usun.Location = New System.Drawing.Point(382, 491)
        Me.bt_usun.Name = "bt_usun"
        Me.bt_usun.Size = New System.Drawing.Size(134, 33)
        Me.bt_usun.TabIndex = 12
        Me.bt_usun.Text = "Usuń zapytanie"
        Me.bt_usun.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label6.Location = New System.Drawing.Point(444, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 18)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Czas"
        '
        'tbczas
        '
        Me.tbczas.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tbczas.Location = New System.Drawing.Point(495, 63)
        Me.tbczas.Name = "tbczas"
        Me.tbczas.Size = New System.Drawing.Size(145, 24)
        Me.tbczas.TabIndex = 14
        '
        'edycja
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(670, 548)
        Me.Controls.Add(Me.tbczas)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.bt_usun)
        Me.Controls.Add(Me.numer)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.typ)
        Me.Controls.Add(Me.autor)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.publiczne)
        Me.Controls.Add(Me.tresc)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.temat)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "edycja"
        Me.ShowIcon = False
        Me.Text = "Edycja interpelacji"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents temat As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tresc As System.Windows.Forms.TextBox
    Friend WithEvents publiczne As System.Windows.Forms.CheckBox
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents autor As System.Windows.Forms.ComboBox
    Friend WithEvents typ As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numer As System.Windows.Forms.TextBox
    Friend WithEvents bt_usun As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbczas As System.Windows.Forms.TextBox
End Class
