Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        TenTopu = New Short(15) {}
        sinavlar = New Object(50) {}
        tarihler = New String(50) {}
        Gruplar = New String(100) {}
        GrupToplamA = New Object(100) {}
        GrupToplamB = New Integer(100) {}
        Sutunlar = New String(600) {}
        KodDosyalari = New String(30) {}
        Duracak = False
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ana))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.oss2BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.sinav = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.grupgir = New System.Windows.Forms.ToolStripMenuItem()
        Me.dosduz = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.sinavdegis = New System.Windows.Forms.ToolStripMenuItem()
        Me.sinavsil = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ipucu = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cikis = New System.Windows.Forms.ToolStripMenuItem()
        Me.bilgi = New System.Windows.Forms.ToolStripMenuItem()
        Me.sabit = New System.Windows.Forms.ToolStripMenuItem()
        Me.optik = New System.Windows.Forms.ToolStripMenuItem()
        Me.degerlendirme = New System.Windows.Forms.ToolStripMenuItem()
        Me.SiralamaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.kontrol = New System.Windows.Forms.ToolStripMenuItem()
        Me.raporlar1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.karneliste = New System.Windows.Forms.ToolStripMenuItem()
        Me._Toolbar1_Button2 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button3 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button4 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button5 = New System.Windows.Forms.ToolStripSeparator()
        Me._Toolbar1_Button6 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button7 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button8 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button9 = New System.Windows.Forms.ToolStripSeparator()
        Me._Toolbar1_Button10 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button11 = New System.Windows.Forms.ToolStripSeparator()
        Me._Toolbar1_Button12 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button13 = New System.Windows.Forms.ToolStripSeparator()
        Me._Toolbar1_Button16 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button17 = New System.Windows.Forms.ToolStripButton()
        Me._Toolbar1_Button18 = New System.Windows.Forms.ToolStripSeparator()
        Me._Toolbar1_Button19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Frame13 = New System.Windows.Forms.GroupBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.PictureBox24 = New System.Windows.Forms.PictureBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Toolbar1 = New System.Windows.Forms.ToolStrip()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.Picture1 = New System.Windows.Forms.Panel()
        Me.Image14 = New System.Windows.Forms.PictureBox()
        Me._Image13_11 = New System.Windows.Forms.PictureBox()
        Me._Image13_10 = New System.Windows.Forms.PictureBox()
        Me._Image13_0 = New System.Windows.Forms.PictureBox()
        Me._Image13_1 = New System.Windows.Forms.PictureBox()
        Me._Image13_2 = New System.Windows.Forms.PictureBox()
        Me._Image13_3 = New System.Windows.Forms.PictureBox()
        Me._Image13_4 = New System.Windows.Forms.PictureBox()
        Me._Image13_5 = New System.Windows.Forms.PictureBox()
        Me._Image13_6 = New System.Windows.Forms.PictureBox()
        Me._Image13_7 = New System.Windows.Forms.PictureBox()
        Me._Image13_8 = New System.Windows.Forms.PictureBox()
        Me._Image13_9 = New System.Windows.Forms.PictureBox()
        Me.Combo12 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Command44 = New System.Windows.Forms.Button()
        Me.Command45 = New System.Windows.Forms.Button()
        Me.List4 = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.List3 = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Command12 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.staLabel = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Image13 = New Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray(Me.components)
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label12 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblLabels = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Text1 = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtFields = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.Frame5.SuspendLayout()
        Me.Frame13.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Toolbar1.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.Picture1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Image13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 300000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "*.txt|*.txt|*.*|*.*"
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sinav, Me.bilgi, Me.raporlar1})
        Me.MainMenu1.Name = "MainMenu1"
        '
        'sinav
        '
        Me.sinav.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.grupgir, Me.dosduz, Me.sep1, Me.sinavdegis, Me.sinavsil, Me.ToolStripMenuItem2, Me.ipucu, Me.sep3, Me.cikis})
        Me.sinav.Name = "sinav"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'grupgir
        '
        Me.grupgir.Name = "grupgir"
        '
        'dosduz
        '
        Me.dosduz.Name = "dosduz"
        '
        'sep1
        '
        Me.sep1.Name = "sep1"
        '
        'sinavdegis
        '
        Me.sinavdegis.Name = "sinavdegis"
        '
        'sinavsil
        '
        Me.sinavsil.Name = "sinavsil"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        '
        'ipucu
        '
        Me.ipucu.Name = "ipucu"
        Me.ipucu.Text = "İpucu"
        Me.ipucu.Visible = False
        '
        'sep3
        '
        Me.sep3.Name = "sep3"
        '
        'cikis
        '
        Me.cikis.Name = "cikis"
        '
        'bilgi
        '
        Me.bilgi.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sabit, Me.optik, Me.degerlendirme, Me.SiralamaToolStripMenuItem, Me.kontrol})
        Me.bilgi.Name = "bilgi"
        '
        'sabit
        '
        Me.sabit.Name = "sabit"
        '
        'optik
        '
        Me.optik.Name = "optik"
        '
        'degerlendirme
        '
        Me.degerlendirme.Name = "degerlendirme"
        '
        'SiralamaToolStripMenuItem
        '
        Me.SiralamaToolStripMenuItem.Name = "SiralamaToolStripMenuItem"
        '
        'kontrol
        '
        Me.kontrol.Name = "kontrol"
        Me.kontrol.Text = "Kontrol"
        Me.kontrol.Visible = False
        '
        'raporlar1
        '
        Me.raporlar1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.karneliste})
        Me.raporlar1.Name = "raporlar1"
        '
        'karneliste
        '
        Me.karneliste.Name = "karneliste"
        '
        'Toolbar1
        '
        Me.Toolbar1.ImageList = Me.ImageList1
        Me.Toolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._Toolbar1_Button2, Me._Toolbar1_Button3, Me._Toolbar1_Button4, Me._Toolbar1_Button5, Me._Toolbar1_Button6, Me._Toolbar1_Button7, Me._Toolbar1_Button8, Me._Toolbar1_Button9, Me._Toolbar1_Button10, Me._Toolbar1_Button11, Me._Toolbar1_Button12, Me._Toolbar1_Button13, Me._Toolbar1_Button16, Me._Toolbar1_Button17, Me._Toolbar1_Button18, Me._Toolbar1_Button19, Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4})
        Me.Toolbar1.Name = "Toolbar1"
        '
        '_Toolbar1_Button2
        '
        Me._Toolbar1_Button2.ImageIndex = 0
        Me._Toolbar1_Button2.Name = "_Toolbar1_Button2"
        '
        '_Toolbar1_Button3
        '
        Me._Toolbar1_Button3.ImageIndex = 3
        Me._Toolbar1_Button3.Name = "_Toolbar1_Button3"
        '
        '_Toolbar1_Button4
        '
        Me._Toolbar1_Button4.ImageIndex = 1
        Me._Toolbar1_Button4.Name = "_Toolbar1_Button4"
        '
        '_Toolbar1_Button5
        '
        Me._Toolbar1_Button5.Name = "_Toolbar1_Button5"
        '
        '_Toolbar1_Button6
        '
        Me._Toolbar1_Button6.ImageIndex = 2
        Me._Toolbar1_Button6.Name = "_Toolbar1_Button6"
        '
        '_Toolbar1_Button7
        '
        Me._Toolbar1_Button7.Image = CType(resources.GetObject("_Toolbar1_Button7.Image"), System.Drawing.Image)
        Me._Toolbar1_Button7.Name = "_Toolbar1_Button7"
        '
        '_Toolbar1_Button8
        '
        Me._Toolbar1_Button8.ImageIndex = 16
        Me._Toolbar1_Button8.Name = "_Toolbar1_Button8"
        '
        '_Toolbar1_Button9
        '
        Me._Toolbar1_Button9.Name = "_Toolbar1_Button9"
        '
        '_Toolbar1_Button10
        '
        Me._Toolbar1_Button10.ImageIndex = 6
        Me._Toolbar1_Button10.Name = "_Toolbar1_Button10"
        '
        '_Toolbar1_Button11
        '
        Me._Toolbar1_Button11.Name = "_Toolbar1_Button11"
        '
        '_Toolbar1_Button12
        '
        Me._Toolbar1_Button12.ImageIndex = 7
        Me._Toolbar1_Button12.Name = "_Toolbar1_Button12"
        '
        '_Toolbar1_Button13
        '
        Me._Toolbar1_Button13.Name = "_Toolbar1_Button13"
        '
        '_Toolbar1_Button16
        '
        Me._Toolbar1_Button16.ImageIndex = 8
        Me._Toolbar1_Button16.Name = "_Toolbar1_Button16"
        '
        '_Toolbar1_Button17
        '
        Me._Toolbar1_Button17.ImageIndex = 9
        Me._Toolbar1_Button17.Name = "_Toolbar1_Button17"
        '
        '_Toolbar1_Button18
        '
        Me._Toolbar1_Button18.Name = "_Toolbar1_Button18"
        '
        '_Toolbar1_Button19
        '
        Me._Toolbar1_Button19.ImageIndex = 10
        Me._Toolbar1_Button19.Name = "_Toolbar1_Button19"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Text = "Türkçe"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Text = "İngilizce"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Text = "3. Dil"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Text = "Öğrenciler"
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me._Image13_11)
        Me.Frame5.Controls.Add(Me._Image13_10)
        Me.Frame5.Controls.Add(Me._Image13_0)
        Me.Frame5.Controls.Add(Me._Image13_1)
        Me.Frame5.Controls.Add(Me._Image13_2)
        Me.Frame5.Controls.Add(Me._Image13_3)
        Me.Frame5.Controls.Add(Me._Image13_4)
        Me.Frame5.Controls.Add(Me._Image13_5)
        Me.Frame5.Controls.Add(Me._Image13_6)
        Me.Frame5.Controls.Add(Me._Image13_7)
        Me.Frame5.Controls.Add(Me._Image13_8)
        Me.Frame5.Controls.Add(Me._Image13_9)
        Me.Frame5.Location = New System.Drawing.Point(4, 654)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(90, 60)
        Me.Frame5.Text = "%"
        Me.Frame5.Visible = False
        '
        'Frame13
        '
        Me.Frame13.Controls.Add(Me.Combo12)
        Me.Frame13.Controls.Add(Me.Label6)
        Me.Frame13.Controls.Add(Me.Button9)
        Me.Frame13.Controls.Add(Me.Button10)
        Me.Frame13.Controls.Add(Me.Command44)
        Me.Frame13.Controls.Add(Me.Command45)
        Me.Frame13.Location = New System.Drawing.Point(4, 68)
        Me.Frame13.Name = "Frame13"
        Me.Frame13.Size = New System.Drawing.Size(600, 106)
        Me.Frame13.Visible = False
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.List4)
        Me.Frame1.Controls.Add(Me.Button1)
        Me.Frame1.Controls.Add(Me.Button2)
        Me.Frame1.Location = New System.Drawing.Point(4, 68)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(610, 336)
        Me.Frame1.Visible = False
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.List3)
        Me.Frame3.Controls.Add(Me.GroupBox2)
        Me.Frame3.Controls.Add(Me.GroupBox4)
        Me.Frame3.Controls.Add(Me.GroupBox1)
        Me.Frame3.Controls.Add(Me.Command12)
        Me.Frame3.Controls.Add(Me.Button11)
        Me.Frame3.Controls.Add(Me.Button15)
        Me.Frame3.Controls.Add(Me.Button19)
        Me.Frame3.Controls.Add(Me.Button18)
        Me.Frame3.Controls.Add(Me.Button21)
        Me.Frame3.Controls.Add(Me.Button6)
        Me.Frame3.Controls.Add(Me.Label8)
        Me.Frame3.Controls.Add(Me.TextBox3)
        Me.Frame3.Controls.Add(Me.TextBox4)
        Me.Frame3.Controls.Add(Me.Button13)
        Me.Frame3.Controls.Add(Me.Button14)
        Me.Frame3.Controls.Add(Me.Button3)
        Me.Frame3.Controls.Add(Me.ComboBox10)
        Me.Frame3.Controls.Add(Me.Button4)
        Me.Frame3.Controls.Add(Me.Label3)
        Me.Frame3.Controls.Add(Me.ComboBox1)
        Me.Frame3.Controls.Add(Me.Button5)
        Me.Frame3.Controls.Add(Me.Label7)
        Me.Frame3.Controls.Add(Me.Button12)
        Me.Frame3.Controls.Add(Me.Command5)
        Me.Frame3.Location = New System.Drawing.Point(4, 68)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(980, 580)
        Me.Frame3.Text = "Listeler"
        Me.Frame3.Visible = False
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(100, 680)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(880, 22)
        Me.Label14.Visible = False
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(620, 76)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(70, 22)
        Me.Label15.Text = "Dönem"
        '
        'ComboBox9
        '
        Me.ComboBox9.Location = New System.Drawing.Point(695, 72)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(145, 23)
        Me.ComboBox9.Items.AddRange(New Object() {"", "2024-2025", "2025-2026", "2026-2027", "2027-2028"})
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(845, 70)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(135, 40)
        Me.Button20.Text = "Dönem Değiştir"
        '
        'PictureBox24
        '
        Me.PictureBox24.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox24.Visible = False
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(0, 0)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(16, 16)
        Me.ListBox1.Visible = False
        '
        'Picture1
        '
        Me.Picture1.Controls.Add(Me.staLabel)
        Me.Picture1.Controls.Add(Me.Label33)
        Me.Picture1.Controls.Add(Me.Label26)
        Me.Picture1.Controls.Add(Me.Label2)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(1000, 26)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'Image14
        '
        Me.Image14.Location = New System.Drawing.Point(0, 40)
        Me.Image14.Name = "Image14"
        Me.Image14.Size = New System.Drawing.Size(1000, 720)
        Me.Image14.Visible = False
        '
        '_Image13_11
        '
        Me.Image13.SetIndex(Me._Image13_11, CType(11, Short))
        Me._Image13_11.Location = New System.Drawing.Point(20, 24)
        Me._Image13_11.Name = "_Image13_11"
        Me._Image13_11.Size = New System.Drawing.Size(16, 16)
        '
        '_Image13_10
        '
        Me.Image13.SetIndex(Me._Image13_10, CType(10, Short))
        Me._Image13_10.Location = New System.Drawing.Point(40, 24)
        Me._Image13_10.Name = "_Image13_10"
        Me._Image13_10.Size = New System.Drawing.Size(16, 16)
        '
        '_Image13_0
        '
        Me.Image13.SetIndex(Me._Image13_0, CType(0, Short))
        Me._Image13_0.Image = CType(resources.GetObject("_Image13_0.Image"), System.Drawing.Image)
        Me._Image13_0.Location = New System.Drawing.Point(60, 24)
        Me._Image13_0.Name = "_Image13_0"
        Me._Image13_0.Size = New System.Drawing.Size(16, 16)
        Me._Image13_0.Visible = False
        '
        '_Image13_1
        '
        Me.Image13.SetIndex(Me._Image13_1, CType(1, Short))
        Me._Image13_1.Image = CType(resources.GetObject("_Image13_1.Image"), System.Drawing.Image)
        Me._Image13_1.Location = New System.Drawing.Point(60, 24)
        Me._Image13_1.Name = "_Image13_1"
        Me._Image13_1.Size = New System.Drawing.Size(16, 16)
        Me._Image13_1.Visible = False
        '
        '_Image13_2
        '
        Me.Image13.SetIndex(Me._Image13_2, CType(2, Short))
        Me._Image13_2.Image = CType(resources.GetObject("_Image13_2.Image"), System.Drawing.Image)
        Me._Image13_2.Location = New System.Drawing.Point(60, 24)
        Me._Image13_2.Name = "_Image13_2"
        Me._Image13_2.Size = New System.Drawing.Size(16, 16)
        Me._Image13_2.Visible = False
        '
        '_Image13_3
        '
        Me.Image13.SetIndex(Me._Image13_3, CType(3, Short))
        Me._Image13_3.Image = CType(resources.GetObject("_Image13_3.Image"), System.Drawing.Image)
        Me._Image13_3.Location = New System.Drawing.Point(60, 24)
        Me._Image13_3.Name = "_Image13_3"
        Me._Image13_3.Size = New System.Drawing.Size(16, 16)
        Me._Image13_3.Visible = False
        '
        '_Image13_4
        '
        Me.Image13.SetIndex(Me._Image13_4, CType(4, Short))
        Me._Image13_4.Image = CType(resources.GetObject("_Image13_4.Image"), System.Drawing.Image)
        Me._Image13_4.Location = New System.Drawing.Point(60, 24)
        Me._Image13_4.Name = "_Image13_4"
        Me._Image13_4.Size = New System.Drawing.Size(16, 16)
        Me._Image13_4.Visible = False
        '
        '_Image13_5
        '
        Me.Image13.SetIndex(Me._Image13_5, CType(5, Short))
        Me._Image13_5.Image = CType(resources.GetObject("_Image13_5.Image"), System.Drawing.Image)
        Me._Image13_5.Location = New System.Drawing.Point(60, 24)
        Me._Image13_5.Name = "_Image13_5"
        Me._Image13_5.Size = New System.Drawing.Size(16, 16)
        Me._Image13_5.Visible = False
        '
        '_Image13_6
        '
        Me.Image13.SetIndex(Me._Image13_6, CType(6, Short))
        Me._Image13_6.Image = CType(resources.GetObject("_Image13_6.Image"), System.Drawing.Image)
        Me._Image13_6.Location = New System.Drawing.Point(60, 24)
        Me._Image13_6.Name = "_Image13_6"
        Me._Image13_6.Size = New System.Drawing.Size(16, 16)
        Me._Image13_6.Visible = False
        '
        '_Image13_7
        '
        Me.Image13.SetIndex(Me._Image13_7, CType(7, Short))
        Me._Image13_7.Image = CType(resources.GetObject("_Image13_7.Image"), System.Drawing.Image)
        Me._Image13_7.Location = New System.Drawing.Point(60, 24)
        Me._Image13_7.Name = "_Image13_7"
        Me._Image13_7.Size = New System.Drawing.Size(16, 16)
        Me._Image13_7.Visible = False
        '
        '_Image13_8
        '
        Me.Image13.SetIndex(Me._Image13_8, CType(8, Short))
        Me._Image13_8.Image = CType(resources.GetObject("_Image13_8.Image"), System.Drawing.Image)
        Me._Image13_8.Location = New System.Drawing.Point(60, 24)
        Me._Image13_8.Name = "_Image13_8"
        Me._Image13_8.Size = New System.Drawing.Size(16, 16)
        Me._Image13_8.Visible = False
        '
        '_Image13_9
        '
        Me.Image13.SetIndex(Me._Image13_9, CType(9, Short))
        Me._Image13_9.Image = CType(resources.GetObject("_Image13_9.Image"), System.Drawing.Image)
        Me._Image13_9.Location = New System.Drawing.Point(60, 24)
        Me._Image13_9.Name = "_Image13_9"
        Me._Image13_9.Size = New System.Drawing.Size(16, 16)
        Me._Image13_9.Visible = False
        '
        'Combo12
        '
        Me.Combo12.Location = New System.Drawing.Point(10, 26)
        Me.Combo12.Name = "Combo12"
        Me.Combo12.Size = New System.Drawing.Size(580, 23)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 22)
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(165, 56)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(100, 40)
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(270, 56)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(100, 40)
        '
        'Command44
        '
        Me.Command44.Location = New System.Drawing.Point(380, 56)
        Me.Command44.Name = "Command44"
        Me.Command44.Size = New System.Drawing.Size(100, 40)
        '
        'Command45
        '
        Me.Command45.Location = New System.Drawing.Point(485, 56)
        Me.Command45.Name = "Command45"
        Me.Command45.Size = New System.Drawing.Size(100, 40)
        '
        'List4
        '
        Me.List4.Location = New System.Drawing.Point(10, 24)
        Me.List4.Name = "List4"
        Me.List4.Size = New System.Drawing.Size(480, 300)
        Me.List4.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(500, 24)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 40)
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(500, 70)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 40)
        '
        'List3
        '
        Me.List3.Location = New System.Drawing.Point(8, 24)
        Me.List3.Name = "List3"
        Me.List3.Size = New System.Drawing.Size(310, 180)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me._Label1_0)
        Me.GroupBox2.Controls.Add(Me.Combo2)
        Me.GroupBox2.Controls.Add(Me.ComboBox2)
        Me.GroupBox2.Controls.Add(Me.ComboBox3)
        Me.GroupBox2.Controls.Add(Me.ComboBox4)
        Me.GroupBox2.Controls.Add(Me.RadioButton1)
        Me.GroupBox2.Controls.Add(Me.RadioButton2)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 210)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(310, 240)
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.ComboBox5)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.ComboBox6)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.ComboBox7)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.ComboBox8)
        Me.GroupBox4.Controls.Add(Me.Button16)
        Me.GroupBox4.Controls.Add(Me.Button17)
        Me.GroupBox4.Location = New System.Drawing.Point(330, 24)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(302, 226)
        Me.GroupBox4.Text = "Sınavlar"
        Me.GroupBox4.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.CheckBox4)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.Button7)
        Me.GroupBox1.Controls.Add(Me.Button8)
        Me.GroupBox1.Location = New System.Drawing.Point(330, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(310, 262)
        '
        'Command12
        '
        Me.Command12.Location = New System.Drawing.Point(330, 300)
        Me.Command12.Name = "Command12"
        Me.Command12.Size = New System.Drawing.Size(310, 40)
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(330, 345)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(310, 40)
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(330, 390)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(310, 40)
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(330, 435)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(310, 40)
        Me.Button19.Text = "Gruplara Göre (Excel)"
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(330, 480)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(310, 40)
        Me.Button18.Text = "Çoklu Sınav (Excel)"
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(330, 525)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(310, 40)
        Me.Button21.Text = "Tüm Sınavlar (Excel)"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(652, 24)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(316, 40)
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(652, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 22)
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(760, 71)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 23)
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(868, 71)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(100, 23)
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(652, 102)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(316, 40)
        Me.Button13.Text = "Karne Toplam Puan (Excel)"
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(652, 147)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(316, 40)
        Me.Button14.Text = "Karne Ortalama Puan (Excel)"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(652, 200)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(316, 40)
        '
        'ComboBox10
        '
        Me.ComboBox10.Location = New System.Drawing.Point(652, 245)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(316, 23)
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(652, 276)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(316, 40)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(652, 326)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(316, 22)
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(652, 350)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(316, 23)
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(652, 380)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(316, 40)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(652, 436)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 22)
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(810, 425)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(158, 40)
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(652, 525)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(316, 40)
        '
        '_Label1_0
        '
        Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
        Me._Label1_0.Location = New System.Drawing.Point(8, 22)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.Size = New System.Drawing.Size(294, 22)
        '
        'Combo2
        '
        Me.Combo2.Location = New System.Drawing.Point(8, 46)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(294, 23)
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(8, 76)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(294, 23)
        '
        'ComboBox3
        '
        Me.ComboBox3.Location = New System.Drawing.Point(8, 106)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(294, 23)
        '
        'ComboBox4
        '
        Me.ComboBox4.Location = New System.Drawing.Point(8, 136)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(294, 23)
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(8, 172)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(294, 26)
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(8, 202)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(294, 26)
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(8, 22)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(294, 26)
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(8, 50)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(294, 26)
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(8, 78)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(294, 26)
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(8, 106)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(294, 26)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 142)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(190, 22)
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(205, 139)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(60, 23)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 172)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(190, 22)
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(205, 169)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(60, 23)
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(8, 212)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(145, 40)
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(157, 212)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(145, 40)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 22)
        Me.Label9.Text = "1. Sınav"
        '
        'ComboBox5
        '
        Me.ComboBox5.Location = New System.Drawing.Point(100, 21)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(194, 23)
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 54)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 22)
        Me.Label10.Text = "2. Sınav"
        '
        'ComboBox6
        '
        Me.ComboBox6.Location = New System.Drawing.Point(100, 51)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(194, 23)
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 84)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 22)
        Me.Label11.Text = "3. Sınav"
        '
        'ComboBox7
        '
        Me.ComboBox7.Location = New System.Drawing.Point(100, 81)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(194, 23)
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 114)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 22)
        Me.Label13.Text = "4. Sınav"
        '
        'ComboBox8
        '
        Me.ComboBox8.Location = New System.Drawing.Point(100, 111)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(194, 23)
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(8, 150)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(140, 40)
        Me.Button16.Text = "Kapat"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(154, 150)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(140, 40)
        Me.Button17.Text = "Liste (Excel)"
        '
        'staLabel
        '
        Me.staLabel.Location = New System.Drawing.Point(2, 4)
        Me.staLabel.Name = "staLabel"
        Me.staLabel.Size = New System.Drawing.Size(400, 20)
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(410, 4)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(150, 20)
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(565, 4)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(200, 20)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(770, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(225, 20)
        '
        'Ana
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 760)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame13)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.ComboBox9)
        Me.Controls.Add(Me.Button20)
        Me.Controls.Add(Me.PictureBox24)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Toolbar1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.Image14)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "Ana"
        Me.Text = "LanteLix"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Picture1.ResumeLayout(False)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.Toolbar1.ResumeLayout(False)
        Me.Toolbar1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame13.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        CType(Me.Image13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Public WithEvents sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents grupgir As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents dosduz As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sinavdegis As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sinavsil As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ipucu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cikis As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sinav As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sabit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents optik As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents kontrol As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents degerlendirme As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents bilgi As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents karneliste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents raporlar1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents _Toolbar1_Button2 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button4 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button5 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button6 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button7 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button8 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button9 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button10 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button11 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button12 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button13 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button16 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button17 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button18 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button19 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar1 As System.Windows.Forms.ToolStrip
    Public WithEvents Combo12 As System.Windows.Forms.ComboBox
    Public WithEvents Command44 As System.Windows.Forms.Button
    Public WithEvents Command45 As System.Windows.Forms.Button
    Public WithEvents Frame13 As System.Windows.Forms.GroupBox
    Public WithEvents _Image13_10 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_11 As System.Windows.Forms.PictureBox
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents staLabel As System.Windows.Forms.Label
    Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents _Image13_9 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_8 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_7 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_6 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_5 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_4 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_3 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_2 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_1 As System.Windows.Forms.PictureBox
End Class
