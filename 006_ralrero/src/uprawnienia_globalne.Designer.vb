<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uprawnienia_globalne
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uprawnienia_globalne))
        Me.adresat = New System.Windows.Forms.Label
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.imie = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.nazwisko = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.login = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.haslo = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.tb_pin = New System.Windows.Forms.TextBox
        Me.bt_pin_generuj = New System.Windows.Forms.Button
        Me.bt_pin_usun = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'adresat
        '
        Me.adresat.AutoSize = True
        Me.adresat.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.adresat.Location = New System.Drawing.Point(16, 14)
        Me.adresat.Name = "adresat"
        Me.adresat.Size = New System.Drawing.Size(132, 19)
        Me.adresat.TabIndex = 0
        Me.adresat.Text = "Jan Nowak"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Cancel_Button.Location = New System.Drawing.Point(209, 296)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(83, 40)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Anuluj"
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(298, 296)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(83, 40)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Zapisz"
        '
        'imie
        '
        Me.imie.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.imie.Location = New System.Drawing.Point(107, 64)
        Me.imie.Name = "imie"
        Me.imie.Size = New System.Drawing.Size(178, 24)
        Me.imie.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(56, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 18)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Imię:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 18)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Nazwisko:"
        '
        'nazwisko
        '
        Me.nazwisko.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.nazwisko.Location = New System.Drawing.Point(107, 98)
        Me.nazwisko.Name = "nazwisko"
        Me.nazwisko.Size = New System.Drawing.Size(246, 24)
        Me.nazwisko.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(47, 151)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 18)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Login:"
        '
        'login
        '
        Me.login.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.login.Location = New System.Drawing.Point(107, 148)
        Me.login.Name = "login"
        Me.login.Size = New System.Drawing.Size(246, 24)
        Me.login.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.Location = New System.Drawing.Point(44, 186)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 18)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Hasło:"
        '
        'haslo
        '
        Me.haslo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.haslo.Location = New System.Drawing.Point(107, 183)
        Me.haslo.Name = "haslo"
        Me.haslo.Size = New System.Drawing.Size(167, 24)
        Me.haslo.TabIndex = 19
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(281, 183)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 21
        Me.Button2.Text = "Generuj"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button3.Location = New System.Drawing.Point(20, 296)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(137, 40)
        Me.Button3.TabIndex = 22
        Me.Button3.Text = "Zaawansowane"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(56, 221)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 18)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "PIN:"
        '
        'tb_pin
        '
        Me.tb_pin.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tb_pin.Location = New System.Drawing.Point(107, 218)
        Me.tb_pin.Name = "tb_pin"
        Me.tb_pin.ReadOnly = True
        Me.tb_pin.Size = New System.Drawing.Size(96, 24)
        Me.tb_pin.TabIndex = 24
        '
        'bt_pin_generuj
        '
        Me.bt_pin_generuj.Location = New System.Drawing.Point(209, 218)
        Me.bt_pin_generuj.Name = "bt_pin_generuj"
        Me.bt_pin_generuj.Size = New System.Drawing.Size(75, 23)
        Me.bt_pin_generuj.TabIndex = 25
        Me.bt_pin_generuj.Text = "Generuj"
        Me.bt_pin_generuj.UseVisualStyleBackColor = True
        '
        'bt_pin_usun
        '
        Me.bt_pin_usun.Location = New System.Drawing.Point(290, 218)
        Me.bt_pin_usun.Name = "bt_pin_usun"
        Me.bt_pin_usun.Size = New System.Drawing.Size(63, 23)
        Me.bt_pin_usun.TabIndex = 26
        Me.bt_pin_usun.Text = "Usuń"
        Me.bt_pin_usun.UseVisualStyleBackColor = True
        '
        'uprawnienia_globalne
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 348)
        Me.Controls.Add(Me.bt_pin_usun)
        Me.Controls.Add(Me.bt_pin_generuj)
        Me.Controls.Add(Me.tb_pin)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.haslo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.login)
        Me.Controls.Add(Me.nazwisko)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.imie)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.adresat)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "uprawnienia_globalne"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "uprawnienia"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents adresat As System.Windows.Forms.Label
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents imie As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nazwisko As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents login As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents haslo As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tb_pin As System.Windows.Forms.TextBox
    Friend WithEvents bt_pin_generuj As System.Windows.Forms.Button
    Friend WithEvents bt_pin_usun As System.Windows.Forms.Button
End Class
