<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenSabit
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents _Option2_4 As System.Windows.Forms.RadioButton
	Public WithEvents _Option2_3 As System.Windows.Forms.RadioButton
	Public WithEvents _Option2_2 As System.Windows.Forms.RadioButton
	Public WithEvents _Option2_1 As System.Windows.Forms.RadioButton
	Public WithEvents _Option2_0 As System.Windows.Forms.RadioButton
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Picture2 As System.Windows.Forms.PictureBox
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents Combo15 As System.Windows.Forms.ComboBox
	Public WithEvents Check1 As System.Windows.Forms.CheckBox
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents Option1 As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents Option2 As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GenSabit))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Command2 = New System.Windows.Forms.Button
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me._Option2_4 = New System.Windows.Forms.RadioButton
		Me._Option2_3 = New System.Windows.Forms.RadioButton
		Me._Option2_2 = New System.Windows.Forms.RadioButton
		Me._Option2_1 = New System.Windows.Forms.RadioButton
		Me._Option2_0 = New System.Windows.Forms.RadioButton
		Me.Picture2 = New System.Windows.Forms.PictureBox
		Me.Picture1 = New System.Windows.Forms.PictureBox
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.RadioButton6 = New System.Windows.Forms.RadioButton
		Me.RadioButton2 = New System.Windows.Forms.RadioButton
		Me.RadioButton1 = New System.Windows.Forms.RadioButton
		Me.CheckBox4 = New System.Windows.Forms.CheckBox
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.RadioButton3 = New System.Windows.Forms.RadioButton
		Me.RadioButton4 = New System.Windows.Forms.RadioButton
		Me.RadioButton5 = New System.Windows.Forms.RadioButton
		Me.Label3 = New System.Windows.Forms.Label
		Me.TextBox1 = New System.Windows.Forms.TextBox
		Me.PictureBox1 = New System.Windows.Forms.PictureBox
		Me.CheckBox2 = New System.Windows.Forms.CheckBox
		Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
		Me.CheckBox1 = New System.Windows.Forms.CheckBox
		Me.Combo15 = New System.Windows.Forms.ComboBox
		Me.Check1 = New System.Windows.Forms.CheckBox
		Me._Label1_1 = New System.Windows.Forms.Label
		Me.ListBox1 = New System.Windows.Forms.ListBox
		Me.Command1 = New System.Windows.Forms.Button
		Me._Label1_0 = New System.Windows.Forms.Label
		Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.Option1 = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.Option2 = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.Label2 = New System.Windows.Forms.Label
		Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.TextBox2 = New System.Windows.Forms.TextBox
		Me.Frame2.SuspendLayout()
		CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame4.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Option1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Option2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Command2
		'
		Me.Command2.BackColor = System.Drawing.SystemColors.Control
		Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command2.Location = New System.Drawing.Point(8, 284)
		Me.Command2.Name = "Command2"
		Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command2.Size = New System.Drawing.Size(73, 49)
		Me.Command2.TabIndex = 24
		Me.Command2.Text = "Yeni Seçim"
		Me.Command2.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me._Option2_4)
		Me.Frame2.Controls.Add(Me._Option2_3)
		Me.Frame2.Controls.Add(Me._Option2_2)
		Me.Frame2.Controls.Add(Me._Option2_1)
		Me.Frame2.Controls.Add(Me._Option2_0)
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(520, 212)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(105, 169)
		Me.Frame2.TabIndex = 18
		Me.Frame2.TabStop = False
		'
		'_Option2_4
		'
		Me._Option2_4.BackColor = System.Drawing.SystemColors.Control
		Me._Option2_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option2_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option2.SetIndex(Me._Option2_4, CType(4, Short))
		Me._Option2_4.Location = New System.Drawing.Point(16, 120)
		Me._Option2_4.Name = "_Option2_4"
		Me._Option2_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option2_4.Size = New System.Drawing.Size(73, 17)
		Me._Option2_4.TabIndex = 23
		Me._Option2_4.TabStop = True
		Me._Option2_4.Text = "Kırmızı"
		Me._Option2_4.UseVisualStyleBackColor = False
		'
		'_Option2_3
		'
		Me._Option2_3.BackColor = System.Drawing.SystemColors.Control
		Me._Option2_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option2_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option2.SetIndex(Me._Option2_3, CType(3, Short))
		Me._Option2_3.Location = New System.Drawing.Point(16, 96)
		Me._Option2_3.Name = "_Option2_3"
		Me._Option2_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option2_3.Size = New System.Drawing.Size(73, 17)
		Me._Option2_3.TabIndex = 22
		Me._Option2_3.TabStop = True
		Me._Option2_3.Text = "Lacivert"
		Me._Option2_3.UseVisualStyleBackColor = False
		'
		'_Option2_2
		'
		Me._Option2_2.BackColor = System.Drawing.SystemColors.Control
		Me._Option2_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option2_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option2.SetIndex(Me._Option2_2, CType(2, Short))
		Me._Option2_2.Location = New System.Drawing.Point(16, 72)
		Me._Option2_2.Name = "_Option2_2"
		Me._Option2_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option2_2.Size = New System.Drawing.Size(73, 17)
		Me._Option2_2.TabIndex = 21
		Me._Option2_2.TabStop = True
		Me._Option2_2.Text = "Sarı"
		Me._Option2_2.UseVisualStyleBackColor = False
		'
		'_Option2_1
		'
		Me._Option2_1.BackColor = System.Drawing.SystemColors.Control
		Me._Option2_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option2_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option2.SetIndex(Me._Option2_1, CType(1, Short))
		Me._Option2_1.Location = New System.Drawing.Point(16, 48)
		Me._Option2_1.Name = "_Option2_1"
		Me._Option2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option2_1.Size = New System.Drawing.Size(73, 17)
		Me._Option2_1.TabIndex = 20
		Me._Option2_1.TabStop = True
		Me._Option2_1.Text = "Siyah"
		Me._Option2_1.UseVisualStyleBackColor = False
		'
		'_Option2_0
		'
		Me._Option2_0.BackColor = System.Drawing.SystemColors.Control
		Me._Option2_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Option2_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option2.SetIndex(Me._Option2_0, CType(0, Short))
		Me._Option2_0.Location = New System.Drawing.Point(16, 24)
		Me._Option2_0.Name = "_Option2_0"
		Me._Option2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Option2_0.Size = New System.Drawing.Size(73, 17)
		Me._Option2_0.TabIndex = 19
		Me._Option2_0.TabStop = True
		Me._Option2_0.Text = "Beyaz"
		Me._Option2_0.UseVisualStyleBackColor = False
		'
		'Picture2
		'
		Me.Picture2.BackColor = System.Drawing.SystemColors.Control
		Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
		Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture2.Location = New System.Drawing.Point(304, 212)
		Me.Picture2.Name = "Picture2"
		Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture2.Size = New System.Drawing.Size(201, 169)
		Me.Picture2.TabIndex = 16
		Me.Picture2.TabStop = False
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Control
		Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
		Me.Picture1.Location = New System.Drawing.Point(96, 212)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture1.Size = New System.Drawing.Size(201, 169)
		Me.Picture1.TabIndex = 15
		Me.Picture1.TabStop = False
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.GroupBox3)
		Me.Frame4.Controls.Add(Me.CheckBox4)
		Me.Frame4.Controls.Add(Me.GroupBox2)
		Me.Frame4.Controls.Add(Me.Label3)
		Me.Frame4.Controls.Add(Me.TextBox1)
		Me.Frame4.Controls.Add(Me.PictureBox1)
		Me.Frame4.Controls.Add(Me.CheckBox2)
		Me.Frame4.Controls.Add(Me.LinkLabel1)
		Me.Frame4.Controls.Add(Me.CheckBox1)
		Me.Frame4.Controls.Add(Me.Combo15)
		Me.Frame4.Controls.Add(Me.Check1)
		Me.Frame4.Controls.Add(Me._Label1_1)
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(8, 12)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(761, 194)
		Me.Frame4.TabIndex = 6
		Me.Frame4.TabStop = False
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.RadioButton6)
		Me.GroupBox3.Controls.Add(Me.RadioButton2)
		Me.GroupBox3.Controls.Add(Me.RadioButton1)
		Me.GroupBox3.Location = New System.Drawing.Point(192, 47)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(163, 122)
		Me.GroupBox3.TabIndex = 27
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Özel Liste"
		'
		'RadioButton6
		'
		Me.RadioButton6.AutoSize = True
		Me.RadioButton6.Location = New System.Drawing.Point(10, 69)
		Me.RadioButton6.Name = "RadioButton6"
		Me.RadioButton6.Size = New System.Drawing.Size(104, 17)
		Me.RadioButton6.TabIndex = 29
		Me.RadioButton6.TabStop = True
		Me.RadioButton6.Text = "Katsayı göstersin"
		Me.RadioButton6.UseVisualStyleBackColor = True
		'
		'RadioButton2
		'
		Me.RadioButton2.AutoSize = True
		Me.RadioButton2.Location = New System.Drawing.Point(10, 46)
		Me.RadioButton2.Name = "RadioButton2"
		Me.RadioButton2.Size = New System.Drawing.Size(79, 17)
		Me.RadioButton2.TabIndex = 28
		Me.RadioButton2.TabStop = True
		Me.RadioButton2.Text = "Şıklar olsun"
		Me.RadioButton2.UseVisualStyleBackColor = True
		'
		'RadioButton1
		'
		Me.RadioButton1.AutoSize = True
		Me.RadioButton1.Location = New System.Drawing.Point(10, 23)
		Me.RadioButton1.Name = "RadioButton1"
		Me.RadioButton1.Size = New System.Drawing.Size(73, 17)
		Me.RadioButton1.TabIndex = 27
		Me.RadioButton1.TabStop = True
		Me.RadioButton1.Text = "1/0 olsun "
		Me.RadioButton1.UseVisualStyleBackColor = True
		'
		'CheckBox4
		'
		Me.CheckBox4.BackColor = System.Drawing.SystemColors.Control
		Me.CheckBox4.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBox4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBox4.Location = New System.Drawing.Point(386, 70)
		Me.CheckBox4.Name = "CheckBox4"
		Me.CheckBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBox4.Size = New System.Drawing.Size(167, 18)
		Me.CheckBox4.TabIndex = 24
		Me.CheckBox4.Text = "İsimler VT'den alınsın"
		Me.CheckBox4.UseVisualStyleBackColor = False
		'
		'GroupBox2
		'
		Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
		Me.GroupBox2.Controls.Add(Me.RadioButton3)
		Me.GroupBox2.Controls.Add(Me.RadioButton4)
		Me.GroupBox2.Controls.Add(Me.RadioButton5)
		Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.GroupBox2.Location = New System.Drawing.Point(7, 80)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
		Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.GroupBox2.Size = New System.Drawing.Size(105, 96)
		Me.GroupBox2.TabIndex = 22
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Diller"
		'
		'RadioButton3
		'
		Me.RadioButton3.BackColor = System.Drawing.SystemColors.Control
		Me.RadioButton3.Cursor = System.Windows.Forms.Cursors.Default
		Me.RadioButton3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.RadioButton3.Location = New System.Drawing.Point(16, 72)
		Me.RadioButton3.Name = "RadioButton3"
		Me.RadioButton3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.RadioButton3.Size = New System.Drawing.Size(73, 17)
		Me.RadioButton3.TabIndex = 21
		Me.RadioButton3.TabStop = True
		Me.RadioButton3.Text = "Diğer"
		Me.RadioButton3.UseVisualStyleBackColor = False
		'
		'RadioButton4
		'
		Me.RadioButton4.BackColor = System.Drawing.SystemColors.Control
		Me.RadioButton4.Cursor = System.Windows.Forms.Cursors.Default
		Me.RadioButton4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.RadioButton4.Location = New System.Drawing.Point(16, 48)
		Me.RadioButton4.Name = "RadioButton4"
		Me.RadioButton4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.RadioButton4.Size = New System.Drawing.Size(73, 17)
		Me.RadioButton4.TabIndex = 20
		Me.RadioButton4.TabStop = True
		Me.RadioButton4.Text = "English"
		Me.RadioButton4.UseVisualStyleBackColor = False
		'
		'RadioButton5
		'
		Me.RadioButton5.BackColor = System.Drawing.SystemColors.Control
		Me.RadioButton5.Cursor = System.Windows.Forms.Cursors.Default
		Me.RadioButton5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.RadioButton5.Location = New System.Drawing.Point(16, 24)
		Me.RadioButton5.Name = "RadioButton5"
		Me.RadioButton5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.RadioButton5.Size = New System.Drawing.Size(73, 17)
		Me.RadioButton5.TabIndex = 19
		Me.RadioButton5.TabStop = True
		Me.RadioButton5.Text = "Türkçe"
		Me.RadioButton5.UseVisualStyleBackColor = False
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(4, 20)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(55, 13)
		Me.Label3.TabIndex = 21
		Me.Label3.Text = "Kurum Adı"
		'
		'TextBox1
		'
		Me.TextBox1.Location = New System.Drawing.Point(114, 17)
		Me.TextBox1.Name = "TextBox1"
		Me.TextBox1.Size = New System.Drawing.Size(266, 20)
		Me.TextBox1.TabIndex = 20
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(572, 66)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(74, 74)
		Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.PictureBox1.TabIndex = 18
		Me.PictureBox1.TabStop = False
		Me.PictureBox1.Visible = False
		'
		'CheckBox2
		'
		Me.CheckBox2.BackColor = System.Drawing.SystemColors.Control
		Me.CheckBox2.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBox2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBox2.Location = New System.Drawing.Point(572, 16)
		Me.CheckBox2.Name = "CheckBox2"
		Me.CheckBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBox2.Size = New System.Drawing.Size(153, 17)
		Me.CheckBox2.TabIndex = 17
		Me.CheckBox2.Text = "Tema kullanılsın"
		Me.CheckBox2.UseVisualStyleBackColor = False
		'
		'LinkLabel1
		'
		Me.LinkLabel1.AutoSize = True
		Me.LinkLabel1.Location = New System.Drawing.Point(569, 46)
		Me.LinkLabel1.Name = "LinkLabel1"
		Me.LinkLabel1.Size = New System.Drawing.Size(57, 13)
		Me.LinkLabel1.TabIndex = 16
		Me.LinkLabel1.TabStop = True
		Me.LinkLabel1.Text = "Tema İndir"
		'
		'CheckBox1
		'
		Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
		Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBox1.Location = New System.Drawing.Point(3, 46)
		Me.CheckBox1.Name = "CheckBox1"
		Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBox1.Size = New System.Drawing.Size(254, 18)
		Me.CheckBox1.TabIndex = 15
		Me.CheckBox1.Text = "Puanlar tamsayıya yuvarlansın"
		Me.CheckBox1.UseVisualStyleBackColor = False
		'
		'Combo15
		'
		Me.Combo15.BackColor = System.Drawing.SystemColors.Window
		Me.Combo15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Combo15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.Combo15.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Combo15.Items.AddRange(New Object() {"Windows10"})
		Me.Combo15.Location = New System.Drawing.Point(386, 20)
		Me.Combo15.Name = "Combo15"
		Me.Combo15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Combo15.Size = New System.Drawing.Size(161, 21)
		Me.Combo15.TabIndex = 13
		Me.Combo15.Visible = False
		'
		'Check1
		'
		Me.Check1.BackColor = System.Drawing.SystemColors.Control
		Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check1.Location = New System.Drawing.Point(386, 47)
		Me.Check1.Name = "Check1"
		Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check1.Size = New System.Drawing.Size(153, 17)
		Me.Check1.TabIndex = 4
		Me.Check1.Text = "Listelerde Logo olsun"
		Me.Check1.UseVisualStyleBackColor = False
		Me.Check1.Visible = False
		'
		'_Label1_1
		'
		Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.SetIndex(Me._Label1_1, CType(1, Short))
		Me._Label1_1.Location = New System.Drawing.Point(216, 46)
		Me._Label1_1.Name = "_Label1_1"
		Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label1_1.Size = New System.Drawing.Size(73, 17)
		Me._Label1_1.TabIndex = 14
		Me._Label1_1.Text = "Tema"
		Me._Label1_1.Visible = False
		'
		'ListBox1
		'
		Me.ListBox1.FormattingEnabled = True
		Me.ListBox1.Location = New System.Drawing.Point(15, 482)
		Me.ListBox1.Name = "ListBox1"
		Me.ListBox1.Size = New System.Drawing.Size(73, 17)
		Me.ListBox1.TabIndex = 19
		Me.ListBox1.Visible = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(328, 428)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(89, 33)
		Me.Command1.TabIndex = 5
		Me.Command1.Text = "&Tamam"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'_Label1_0
		'
		Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
		Me._Label1_0.Location = New System.Drawing.Point(8, 220)
		Me._Label1_0.Name = "_Label1_0"
		Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label1_0.Size = New System.Drawing.Size(82, 44)
		Me._Label1_0.TabIndex = 17
		Me._Label1_0.Text = "Menü Rengi"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(332, 227)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(45, 13)
		Me.Label2.TabIndex = 25
		Me.Label2.Text = "ÖRNEK"
		'
		'BackgroundWorker1
		'
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.TextBox2)
		Me.GroupBox1.Location = New System.Drawing.Point(787, 10)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(371, 406)
		Me.GroupBox1.TabIndex = 26
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Yardım"
		'
		'TextBox2
		'
		Me.TextBox2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
		Me.TextBox2.Location = New System.Drawing.Point(9, 17)
		Me.TextBox2.Multiline = True
		Me.TextBox2.Name = "TextBox2"
		Me.TextBox2.Size = New System.Drawing.Size(361, 372)
		Me.TextBox2.TabIndex = 0
		'
		'GenSabit
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(1166, 511)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Command2)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Picture2)
		Me.Controls.Add(Me.ListBox1)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Command1)
		Me.Controls.Add(Me._Label1_0)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Name = "GenSabit"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Genel Sabitler"
		Me.Frame2.ResumeLayout(False)
		CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame4.ResumeLayout(False)
		Me.Frame4.PerformLayout()
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Option1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Option2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Public WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Public WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
#End Region 
End Class
