<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SifreAl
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
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.btnIstekKopyala = New System.Windows.Forms.Button()
        Me.lblIstek = New System.Windows.Forms.Label()
        Me.lblKarsilik = New System.Windows.Forms.Label()
        Me.lblSifreTalimat = New System.Windows.Forms.Label()
        Me.lblKopyaDurum = New System.Windows.Forms.Label()
        Me.pnlUst = New System.Windows.Forms.Panel()
        Me.lblBaslik = New System.Windows.Forms.Label()
        Me.lblAciklama = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.pnlUst.SuspendLayout()
        Me.pnlUst.BackColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(137, Byte), Integer))
        Me.pnlUst.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUst.Height = 88
        Me.pnlUst.Controls.Add(Me.lblBaslik)
        Me.pnlUst.Controls.Add(Me.lblAciklama)
        '
        'lblBaslik
        '
        Me.lblBaslik.AutoSize = False
        Me.lblBaslik.Location = New System.Drawing.Point(25, 12)
        Me.lblBaslik.Size = New System.Drawing.Size(700, 37)
        Me.lblBaslik.Font = New System.Drawing.Font("Segoe UI Semibold", 18.0!, System.Drawing.FontStyle.Bold)
        Me.lblBaslik.ForeColor = System.Drawing.Color.White
        Me.lblBaslik.Text = "Lisans İşlemleri"
        '
        'lblAciklama
        '
        Me.lblAciklama.AutoSize = False
        Me.lblAciklama.Location = New System.Drawing.Point(27, 50)
        Me.lblAciklama.Size = New System.Drawing.Size(720, 25)
        Me.lblAciklama.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblAciklama.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblAciklama.Text = "Lisans isteğini kopyalayıp satıcınıza iletin; gelen karşı şifreyi alt alana yapışt" & _
    "ırın."
        '
        'lblIstek
        '
        Me.lblIstek.Location = New System.Drawing.Point(28, 105)
        Me.lblIstek.Size = New System.Drawing.Size(520, 26)
        Me.lblIstek.Font = New System.Drawing.Font("Segoe UI Semibold", 11.0!)
        Me.lblIstek.Text = "Lisans isteği (kopyalanabilir)"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(29, 137)
        Me.TextBox2.Multiline = True
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.ShortcutsEnabled = True
        Me.TextBox2.Font = New System.Drawing.Font("Consolas", 13.0!)
        Me.TextBox2.Size = New System.Drawing.Size(573, 81)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 0
        Me.TextBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'btnIstekKopyala
        '
        Me.btnIstekKopyala.Location = New System.Drawing.Point(615, 137)
        Me.btnIstekKopyala.Size = New System.Drawing.Size(165, 43)
        Me.btnIstekKopyala.Name = "btnIstekKopyala"
        Me.btnIstekKopyala.Text = "İsteği Kopyala"
        Me.btnIstekKopyala.UseVisualStyleBackColor = False
        Me.btnIstekKopyala.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnIstekKopyala.ForeColor = System.Drawing.Color.White
        Me.btnIstekKopyala.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIstekKopyala.FlatAppearance.BorderSize = 0
        Me.btnIstekKopyala.Font = New System.Drawing.Font("Segoe UI Semibold", 10.0!)
        Me.btnIstekKopyala.Enabled = False
        Me.btnIstekKopyala.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'lblKopyaDurum
        '
        Me.lblKopyaDurum.Location = New System.Drawing.Point(30, 221)
        Me.lblKopyaDurum.Size = New System.Drawing.Size(750, 25)
        Me.lblKopyaDurum.ForeColor = System.Drawing.Color.FromArgb(CType(CType(23, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.lblKopyaDurum.Text = ""
        '
        'lblSifreTalimat
        '
        Me.lblSifreTalimat.Location = New System.Drawing.Point(28, 250)
        Me.lblSifreTalimat.Size = New System.Drawing.Size(750, 25)
        Me.lblSifreTalimat.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblSifreTalimat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(91, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lblSifreTalimat.Name = "lblSifreTalimat"
        Me.lblSifreTalimat.Text = "Lütfen Karşı Şifreyi giriniz"
        '
        'lblKarsilik
        '
        Me.lblKarsilik.Location = New System.Drawing.Point(28, 279)
        Me.lblKarsilik.Size = New System.Drawing.Size(530, 25)
        Me.lblKarsilik.Font = New System.Drawing.Font("Segoe UI Semibold", 11.0!)
        Me.lblKarsilik.Text = "Karşı şifre"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(29, 310)
        Me.TextBox1.Size = New System.Drawing.Size(751, 34)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Font = New System.Drawing.Font("Consolas", 14.0!)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.ShortcutsEnabled = True
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(29, 363)
        Me.Command2.Size = New System.Drawing.Size(166, 42)
        Me.Command2.Name = "Command2"
        Me.Command2.Text = "Eski Kullanıcı"
        Me.Command2.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Command2.UseVisualStyleBackColor = True
        Me.Command2.TabIndex = 2
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(440, 363)
        Me.Command1.Size = New System.Drawing.Size(165, 42)
        Me.Command1.Name = "Command1"
        Me.Command1.Text = "Tamam"
        Me.Command1.UseVisualStyleBackColor = False
        Me.Command1.BackColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(98, Byte), Integer))
        Me.Command1.ForeColor = System.Drawing.Color.White
        Me.Command1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command1.FlatAppearance.BorderSize = 0
        Me.Command1.Font = New System.Drawing.Font("Segoe UI Semibold", 10.0!)
        Me.Command1.TabIndex = 3
        Me.Command1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(615, 363)
        Me.Command3.Size = New System.Drawing.Size(165, 42)
        Me.Command3.Name = "Command3"
        Me.Command3.Text = "İptal"
        Me.Command3.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Command3.UseVisualStyleBackColor = True
        Me.Command3.TabIndex = 4
        Me.Command3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'SifreAl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(810, 430)
        Me.MinimumSize = New System.Drawing.Size(826, 469)
        Me.ControlBox = False
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "SifreAl"
        Me.Text = "Şifre Al"
        Me.Controls.Add(Me.pnlUst)
        Me.Controls.Add(Me.lblIstek)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.btnIstekKopyala)
        Me.Controls.Add(Me.lblKopyaDurum)
        Me.Controls.Add(Me.lblSifreTalimat)
        Me.Controls.Add(Me.lblKarsilik)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command3)
        Me.pnlUst.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents btnIstekKopyala As System.Windows.Forms.Button
    Friend WithEvents lblIstek As System.Windows.Forms.Label
    Friend WithEvents lblKarsilik As System.Windows.Forms.Label
    Friend WithEvents lblSifreTalimat As System.Windows.Forms.Label
    Friend WithEvents lblKopyaDurum As System.Windows.Forms.Label
    Friend WithEvents pnlUst As System.Windows.Forms.Panel
    Friend WithEvents lblBaslik As System.Windows.Forms.Label
    Friend WithEvents lblAciklama As System.Windows.Forms.Label
End Class
