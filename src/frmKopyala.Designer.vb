<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKopyala
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents Frame13 As System.Windows.Forms.GroupBox
    Public WithEvents Combo12 As System.Windows.Forms.ComboBox
    Public WithEvents Command44 As System.Windows.Forms.Button
    Public WithEvents Command45 As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKopyala))
        Me.Frame13 = New System.Windows.Forms.GroupBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Combo12 = New System.Windows.Forms.ComboBox
        Me.Command44 = New System.Windows.Forms.Button
        Me.Command45 = New System.Windows.Forms.Button
        Me.Frame13.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame13
        '
        Me.Frame13.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Frame13.Controls.Add(Me.CheckBox3)
        Me.Frame13.Controls.Add(Me.CheckBox2)
        Me.Frame13.Controls.Add(Me.CheckBox1)
        Me.Frame13.Controls.Add(Me.Combo12)
        Me.Frame13.Controls.Add(Me.Command44)
        Me.Frame13.Controls.Add(Me.Command45)
        Me.Frame13.ForeColor = System.Drawing.Color.Black
        Me.Frame13.Location = New System.Drawing.Point(13, 13)
        Me.Frame13.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame13.Name = "Frame13"
        Me.Frame13.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame13.Size = New System.Drawing.Size(491, 383)
        Me.Frame13.TabIndex = 148
        Me.Frame13.TabStop = False
        Me.Frame13.Text = "Sınav Numarası"
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(75, 187)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(92, 17)
        Me.CheckBox3.TabIndex = 153
        Me.CheckBox3.Text = "Puan Tablosu"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(75, 149)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(110, 17)
        Me.CheckBox2.TabIndex = 152
        Me.CheckBox2.Text = "Cevap Anahtarları"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(75, 108)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(83, 17)
        Me.CheckBox1.TabIndex = 151
        Me.CheckBox1.Text = "Sabit Bilgiler"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Combo12
        '
        Me.Combo12.BackColor = System.Drawing.SystemColors.Window
        Me.Combo12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo12.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Combo12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo12.Location = New System.Drawing.Point(75, 59)
        Me.Combo12.Margin = New System.Windows.Forms.Padding(4)
        Me.Combo12.Name = "Combo12"
        Me.Combo12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo12.Size = New System.Drawing.Size(364, 24)
        Me.Combo12.TabIndex = 150
        Me.Combo12.Text = "Combo12"
        '
        'Command44
        '
        Me.Command44.BackColor = System.Drawing.SystemColors.Control
        Me.Command44.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command44.Location = New System.Drawing.Point(342, 310)
        Me.Command44.Margin = New System.Windows.Forms.Padding(4)
        Me.Command44.Name = "Command44"
        Me.Command44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command44.Size = New System.Drawing.Size(97, 41)
        Me.Command44.TabIndex = 149
        Me.Command44.Text = "Tamam"
        Me.Command44.UseVisualStyleBackColor = False
        '
        'Command45
        '
        Me.Command45.BackColor = System.Drawing.SystemColors.Control
        Me.Command45.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command45.Location = New System.Drawing.Point(75, 310)
        Me.Command45.Margin = New System.Windows.Forms.Padding(4)
        Me.Command45.Name = "Command45"
        Me.Command45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command45.Size = New System.Drawing.Size(97, 41)
        Me.Command45.TabIndex = 148
        Me.Command45.Text = "İptal"
        Me.Command45.UseVisualStyleBackColor = False
        '
        'frmKopyala
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 411)
        Me.Controls.Add(Me.Frame13)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmKopyala"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Diğer sınavdan kopyala"
        Me.Frame13.ResumeLayout(False)
        Me.Frame13.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
#End Region
End Class
