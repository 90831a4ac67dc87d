<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class glosowanie_zakonczone_ustawienia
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(glosowanie_zakonczone_ustawienia))
        Me.nazwa = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.czas_zakonczenia = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'nazwa
        '
        Me.nazwa.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.nazwa.Location = New System.Drawing.Point(13, 13)
        Me.nazwa.Multiline = True
        Me.nazwa.Name = "nazwa"
        Me.nazwa.Size = New System.Drawing.Size(496, 57)
        Me.nazwa.TabIndex = 0
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(12, 73)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(98, 13)
        Me.label2.TabIndex = 1
        Me.label2.Text = "Nazwa głosowania"
        '
        'czas_zakonczenia
        '
        Me.czas_zakonczenia.Enabled = False
        Me.czas_zakonczenia.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.czas_zakonczenia.Location = New System.Drawing.Point(12, 99)
        Me.czas_zakonczenia.Name = "czas_zakonczenia"
        Me.czas_zakonczenia.ReadOnly = True
        Me.czas_zakonczenia.Size = New System.Drawing.Size(280, 26)
        Me.czas_zakonczenia.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Czas zakończenia"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(360, 101)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(149, 40)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Zapisz"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'glosowanie_zakonczone_ustawienia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 156)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.czas_zakonczenia)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.nazwa)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(537, 195)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(537, 195)
        Me.Name = "glosowanie_zakonczone_ustawienia"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ralreRo - ustawienia głosowania zakończonego"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents nazwa As System.Windows.Forms.TextBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents czas_zakonczenia As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
