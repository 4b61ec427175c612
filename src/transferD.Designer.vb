Partial Class transferD
    Inherits Form

    Public WithEvents _Label6_4 As Label
    Public WithEvents _Label6_3 As Label
    Public WithEvents _Label6_2 As Label
    Public WithEvents _Label6_1 As Label
    Public WithEvents _Label6_0 As Label
    Public WithEvents _Label5_5 As Label
    Public WithEvents _Label5_4 As Label
    Public WithEvents _Label5_3 As Label
    Public WithEvents _Label5_2 As Label
    Public WithEvents _Label5_1 As Label
    Public WithEvents _Label5_0 As Label
    Public WithEvents _Label3_5 As Label
    Public WithEvents _Label3_4 As Label
    Public WithEvents _Label1_6 As Label
    Public WithEvents _Label1_5 As Label
    Public WithEvents _Label4_2 As Label
    Public WithEvents _Label4_1 As Label
    Public WithEvents _Label4_0 As Label
    Public WithEvents _Label3_1 As Label
    Public WithEvents _Label3_0 As Label
    Public WithEvents _Label3_3 As Label
    Public WithEvents _Label3_2 As Label
    Public WithEvents _Label1_2 As Label
    Public WithEvents _Label1_1 As Label
    Public WithEvents _Label1_4 As Label
    Public WithEvents _Label1_3 As Label
    Public WithEvents _Label1_0 As Label
    Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Label3 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Label4 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Label5 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Label6 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Option1 As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents Text2 As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me._Label6_0 = New System.Windows.Forms.Label()
        Me._Label6_1 = New System.Windows.Forms.Label()
        Me._Label6_2 = New System.Windows.Forms.Label()
        Me._Label6_3 = New System.Windows.Forms.Label()
        Me._Label6_4 = New System.Windows.Forms.Label()
        Me._Label6_5 = New System.Windows.Forms.Label()
        Me._Label6_6 = New System.Windows.Forms.Label()
        Me._Label6_7 = New System.Windows.Forms.Label()
        Me._Label6_8 = New System.Windows.Forms.Label()
        Me._Label6_9 = New System.Windows.Forms.Label()
        Me._Label6_10 = New System.Windows.Forms.Label()
        Me._Label6_11 = New System.Windows.Forms.Label()
        Me._Label6_12 = New System.Windows.Forms.Label()
        Me._Label6_13 = New System.Windows.Forms.Label()
        Me._Label6_14 = New System.Windows.Forms.Label()
        Me._Label6_15 = New System.Windows.Forms.Label()
        Me._Label6_16 = New System.Windows.Forms.Label()
        Me._Label6_17 = New System.Windows.Forms.Label()
        Me._Label6_18 = New System.Windows.Forms.Label()
        Me._Label6_19 = New System.Windows.Forms.Label()
        Me._Label6_20 = New System.Windows.Forms.Label()
        Me._Label6_21 = New System.Windows.Forms.Label()
        Me._Label6_22 = New System.Windows.Forms.Label()
        Me._Label6_23 = New System.Windows.Forms.Label()
        Me._Label6_24 = New System.Windows.Forms.Label()
        Me._Label6_25 = New System.Windows.Forms.Label()
        Me._Label6_26 = New System.Windows.Forms.Label()
        Me._Label6_27 = New System.Windows.Forms.Label()
        Me._Label6_28 = New System.Windows.Forms.Label()
        Me._Label6_29 = New System.Windows.Forms.Label()
        Me._Label6_30 = New System.Windows.Forms.Label()
        Me._Label6_31 = New System.Windows.Forms.Label()
        Me._Label6_32 = New System.Windows.Forms.Label()
        Me._Label6_33 = New System.Windows.Forms.Label()
        Me._Label6_34 = New System.Windows.Forms.Label()
        Me._Label6_35 = New System.Windows.Forms.Label()
        Me._Label6_36 = New System.Windows.Forms.Label()
        Me._Label6_37 = New System.Windows.Forms.Label()
        Me._Label6_38 = New System.Windows.Forms.Label()
        Me._Label6_39 = New System.Windows.Forms.Label()
        Me._Label6_40 = New System.Windows.Forms.Label()
        Me._Label6_41 = New System.Windows.Forms.Label()
        Me._Label6_42 = New System.Windows.Forms.Label()
        Me._Label6_43 = New System.Windows.Forms.Label()
        Me._Label6_44 = New System.Windows.Forms.Label()
        Me._Label6_45 = New System.Windows.Forms.Label()
        Me._Label6_46 = New System.Windows.Forms.Label()
        Me._Label6_47 = New System.Windows.Forms.Label()
        Me._Label6_48 = New System.Windows.Forms.Label()
        Me._Label6_49 = New System.Windows.Forms.Label()
        Me._Label6_50 = New System.Windows.Forms.Label()
        Me._Label6_51 = New System.Windows.Forms.Label()
        Me._Label6_52 = New System.Windows.Forms.Label()
        Me._Label6_53 = New System.Windows.Forms.Label()
        Me._Label6_54 = New System.Windows.Forms.Label()
        Me._Label6_55 = New System.Windows.Forms.Label()
        Me._Label6_56 = New System.Windows.Forms.Label()
        Me._Label6_57 = New System.Windows.Forms.Label()
        Me._Label6_58 = New System.Windows.Forms.Label()
        Me._Label6_59 = New System.Windows.Forms.Label()
        Me._Label6_60 = New System.Windows.Forms.Label()
        Me._Label6_61 = New System.Windows.Forms.Label()
        Me._Label6_62 = New System.Windows.Forms.Label()
        Me._Label6_63 = New System.Windows.Forms.Label()
        Me._Label6_64 = New System.Windows.Forms.Label()
        Me._Label6_65 = New System.Windows.Forms.Label()
        Me._Label6_66 = New System.Windows.Forms.Label()
        Me._Label6_67 = New System.Windows.Forms.Label()
        Me._Label6_68 = New System.Windows.Forms.Label()
        Me._Label6_69 = New System.Windows.Forms.Label()
        Me.HScroll1 = New System.Windows.Forms.HScrollBar()
        Me._Label4_0 = New System.Windows.Forms.Label()
        Me._Label4_1 = New System.Windows.Forms.Label()
        Me._Label4_2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me._Label5_0 = New System.Windows.Forms.Label()
        Me._Label1_1 = New System.Windows.Forms.Label()
        Me._Text2_0 = New System.Windows.Forms.TextBox()
        Me._Text2_1 = New System.Windows.Forms.TextBox()
        Me._Label3_0 = New System.Windows.Forms.Label()
        Me._Label5_1 = New System.Windows.Forms.Label()
        Me._Label1_2 = New System.Windows.Forms.Label()
        Me._Text2_2 = New System.Windows.Forms.TextBox()
        Me._Text2_3 = New System.Windows.Forms.TextBox()
        Me._Label3_1 = New System.Windows.Forms.Label()
        Me._Label5_2 = New System.Windows.Forms.Label()
        Me._Label1_3 = New System.Windows.Forms.Label()
        Me._Text2_4 = New System.Windows.Forms.TextBox()
        Me._Text2_5 = New System.Windows.Forms.TextBox()
        Me._Label3_2 = New System.Windows.Forms.Label()
        Me._Label5_3 = New System.Windows.Forms.Label()
        Me._Label1_4 = New System.Windows.Forms.Label()
        Me._Text2_6 = New System.Windows.Forms.TextBox()
        Me._Text2_7 = New System.Windows.Forms.TextBox()
        Me._Label3_3 = New System.Windows.Forms.Label()
        Me._Label5_4 = New System.Windows.Forms.Label()
        Me._Label1_5 = New System.Windows.Forms.Label()
        Me._Text2_8 = New System.Windows.Forms.TextBox()
        Me._Text2_9 = New System.Windows.Forms.TextBox()
        Me._Label3_4 = New System.Windows.Forms.Label()
        Me._Label5_5 = New System.Windows.Forms.Label()
        Me._Label1_6 = New System.Windows.Forms.Label()
        Me._Text2_10 = New System.Windows.Forms.TextBox()
        Me._Text2_11 = New System.Windows.Forms.TextBox()
        Me._Label3_5 = New System.Windows.Forms.Label()
        Me._Label5_6 = New System.Windows.Forms.Label()
        Me._Label1_7 = New System.Windows.Forms.Label()
        Me._Text2_12 = New System.Windows.Forms.TextBox()
        Me._Text2_13 = New System.Windows.Forms.TextBox()
        Me._Label3_6 = New System.Windows.Forms.Label()
        Me._Label5_7 = New System.Windows.Forms.Label()
        Me._Label1_8 = New System.Windows.Forms.Label()
        Me._Text2_14 = New System.Windows.Forms.TextBox()
        Me._Text2_15 = New System.Windows.Forms.TextBox()
        Me._Label3_7 = New System.Windows.Forms.Label()
        Me._Label5_8 = New System.Windows.Forms.Label()
        Me._Label1_9 = New System.Windows.Forms.Label()
        Me._Text2_16 = New System.Windows.Forms.TextBox()
        Me._Text2_17 = New System.Windows.Forms.TextBox()
        Me._Label3_8 = New System.Windows.Forms.Label()
        Me._Label5_9 = New System.Windows.Forms.Label()
        Me._Label1_10 = New System.Windows.Forms.Label()
        Me._Text2_18 = New System.Windows.Forms.TextBox()
        Me._Text2_19 = New System.Windows.Forms.TextBox()
        Me._Label3_9 = New System.Windows.Forms.Label()
        Me._Label5_10 = New System.Windows.Forms.Label()
        Me._Label1_11 = New System.Windows.Forms.Label()
        Me._Text2_20 = New System.Windows.Forms.TextBox()
        Me._Text2_21 = New System.Windows.Forms.TextBox()
        Me._Label3_10 = New System.Windows.Forms.Label()
        Me._Label5_11 = New System.Windows.Forms.Label()
        Me._Label1_12 = New System.Windows.Forms.Label()
        Me._Text2_22 = New System.Windows.Forms.TextBox()
        Me._Text2_23 = New System.Windows.Forms.TextBox()
        Me._Label3_11 = New System.Windows.Forms.Label()
        Me._Label5_12 = New System.Windows.Forms.Label()
        Me._Label1_13 = New System.Windows.Forms.Label()
        Me._Text2_24 = New System.Windows.Forms.TextBox()
        Me._Text2_25 = New System.Windows.Forms.TextBox()
        Me._Label3_12 = New System.Windows.Forms.Label()
        Me._Label5_13 = New System.Windows.Forms.Label()
        Me._Label1_14 = New System.Windows.Forms.Label()
        Me._Text2_26 = New System.Windows.Forms.TextBox()
        Me._Text2_27 = New System.Windows.Forms.TextBox()
        Me._Label3_13 = New System.Windows.Forms.Label()
        Me._Label5_14 = New System.Windows.Forms.Label()
        Me._Label1_15 = New System.Windows.Forms.Label()
        Me._Text2_28 = New System.Windows.Forms.TextBox()
        Me._Text2_29 = New System.Windows.Forms.TextBox()
        Me._Label3_14 = New System.Windows.Forms.Label()
        Me._Label5_15 = New System.Windows.Forms.Label()
        Me._Label1_16 = New System.Windows.Forms.Label()
        Me._Text2_30 = New System.Windows.Forms.TextBox()
        Me._Text2_31 = New System.Windows.Forms.TextBox()
        Me._Label3_15 = New System.Windows.Forms.Label()
        Me._Label5_16 = New System.Windows.Forms.Label()
        Me._Label1_17 = New System.Windows.Forms.Label()
        Me._Text2_32 = New System.Windows.Forms.TextBox()
        Me._Text2_33 = New System.Windows.Forms.TextBox()
        Me._Label3_16 = New System.Windows.Forms.Label()
        Me._Label5_17 = New System.Windows.Forms.Label()
        Me._Label1_18 = New System.Windows.Forms.Label()
        Me._Text2_34 = New System.Windows.Forms.TextBox()
        Me._Text2_35 = New System.Windows.Forms.TextBox()
        Me._Label3_17 = New System.Windows.Forms.Label()
        Me._Label5_18 = New System.Windows.Forms.Label()
        Me._Label1_19 = New System.Windows.Forms.Label()
        Me._Text2_36 = New System.Windows.Forms.TextBox()
        Me._Text2_37 = New System.Windows.Forms.TextBox()
        Me._Label3_18 = New System.Windows.Forms.Label()
        Me._Label5_19 = New System.Windows.Forms.Label()
        Me._Label1_20 = New System.Windows.Forms.Label()
        Me._Text2_38 = New System.Windows.Forms.TextBox()
        Me._Text2_39 = New System.Windows.Forms.TextBox()
        Me._Label3_19 = New System.Windows.Forms.Label()
        Me._Label5_20 = New System.Windows.Forms.Label()
        Me._Label1_21 = New System.Windows.Forms.Label()
        Me._Text2_40 = New System.Windows.Forms.TextBox()
        Me._Text2_41 = New System.Windows.Forms.TextBox()
        Me._Label3_20 = New System.Windows.Forms.Label()
        Me._Label5_21 = New System.Windows.Forms.Label()
        Me._Label1_22 = New System.Windows.Forms.Label()
        Me._Text2_42 = New System.Windows.Forms.TextBox()
        Me._Text2_43 = New System.Windows.Forms.TextBox()
        Me._Label3_21 = New System.Windows.Forms.Label()
        Me._Label5_22 = New System.Windows.Forms.Label()
        Me._Label1_23 = New System.Windows.Forms.Label()
        Me._Text2_44 = New System.Windows.Forms.TextBox()
        Me._Text2_45 = New System.Windows.Forms.TextBox()
        Me._Label3_22 = New System.Windows.Forms.Label()
        Me._Label5_23 = New System.Windows.Forms.Label()
        Me._Label1_24 = New System.Windows.Forms.Label()
        Me._Text2_46 = New System.Windows.Forms.TextBox()
        Me._Text2_47 = New System.Windows.Forms.TextBox()
        Me._Label3_23 = New System.Windows.Forms.Label()
        Me._Label5_24 = New System.Windows.Forms.Label()
        Me._Label1_25 = New System.Windows.Forms.Label()
        Me._Text2_48 = New System.Windows.Forms.TextBox()
        Me._Text2_49 = New System.Windows.Forms.TextBox()
        Me._Label3_24 = New System.Windows.Forms.Label()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Frame13 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Combo12 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Command44 = New System.Windows.Forms.Button()
        Me.Command45 = New System.Windows.Forms.Button()
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label3 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label4 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label5 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label6 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Option1 = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.Text2 = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.Frame13.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Option1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Text2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
        Me._Label1_0.Location = New System.Drawing.Point(8, 12)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.Size = New System.Drawing.Size(90, 16)
        Me._Label1_0.Text = "Dosya Adı"
        Me.Text1.Location = New System.Drawing.Point(100, 9)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(620, 20)
        Me.Text1.TabIndex = 1
        Me.Button4.Location = New System.Drawing.Point(728, 7)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(110, 24)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "Not Defteri"
        Me.Command1.Location = New System.Drawing.Point(844, 7)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(76, 24)
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "Göster"
        Me.Command1.Visible = False
        Me.Label11.Location = New System.Drawing.Point(8, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(300, 16)
        Me.Label11.Text = "Kayıt Numarası"
        Me.Button3.Location = New System.Drawing.Point(520, 36)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(96, 24)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "İlk"
        Me.Button1.Location = New System.Drawing.Point(620, 36)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 24)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Önceki"
        Me.Command4.Location = New System.Drawing.Point(720, 36)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(96, 24)
        Me.Command4.TabIndex = 6
        Me.Command4.Text = "Sonraki"
        Me.Button2.Location = New System.Drawing.Point(820, 36)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(96, 24)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Son"
        Me.Label6.SetIndex(Me._Label6_0, CType(0, Short))
        Me._Label6_0.Location = New System.Drawing.Point(8, 66)
        Me._Label6_0.Name = "_Label6_0"
        Me._Label6_0.Size = New System.Drawing.Size(13, 30)
        Me._Label6_0.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_1, CType(1, Short))
        Me._Label6_1.Location = New System.Drawing.Point(21, 66)
        Me._Label6_1.Name = "_Label6_1"
        Me._Label6_1.Size = New System.Drawing.Size(13, 30)
        Me._Label6_1.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_2, CType(2, Short))
        Me._Label6_2.Location = New System.Drawing.Point(34, 66)
        Me._Label6_2.Name = "_Label6_2"
        Me._Label6_2.Size = New System.Drawing.Size(13, 30)
        Me._Label6_2.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_3, CType(3, Short))
        Me._Label6_3.Location = New System.Drawing.Point(47, 66)
        Me._Label6_3.Name = "_Label6_3"
        Me._Label6_3.Size = New System.Drawing.Size(13, 30)
        Me._Label6_3.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_4, CType(4, Short))
        Me._Label6_4.Location = New System.Drawing.Point(60, 66)
        Me._Label6_4.Name = "_Label6_4"
        Me._Label6_4.Size = New System.Drawing.Size(13, 30)
        Me._Label6_4.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_5, CType(5, Short))
        Me._Label6_5.Location = New System.Drawing.Point(73, 66)
        Me._Label6_5.Name = "_Label6_5"
        Me._Label6_5.Size = New System.Drawing.Size(13, 30)
        Me._Label6_5.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_6, CType(6, Short))
        Me._Label6_6.Location = New System.Drawing.Point(86, 66)
        Me._Label6_6.Name = "_Label6_6"
        Me._Label6_6.Size = New System.Drawing.Size(13, 30)
        Me._Label6_6.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_7, CType(7, Short))
        Me._Label6_7.Location = New System.Drawing.Point(99, 66)
        Me._Label6_7.Name = "_Label6_7"
        Me._Label6_7.Size = New System.Drawing.Size(13, 30)
        Me._Label6_7.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_8, CType(8, Short))
        Me._Label6_8.Location = New System.Drawing.Point(112, 66)
        Me._Label6_8.Name = "_Label6_8"
        Me._Label6_8.Size = New System.Drawing.Size(13, 30)
        Me._Label6_8.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_9, CType(9, Short))
        Me._Label6_9.Location = New System.Drawing.Point(125, 66)
        Me._Label6_9.Name = "_Label6_9"
        Me._Label6_9.Size = New System.Drawing.Size(13, 30)
        Me._Label6_9.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_10, CType(10, Short))
        Me._Label6_10.Location = New System.Drawing.Point(138, 66)
        Me._Label6_10.Name = "_Label6_10"
        Me._Label6_10.Size = New System.Drawing.Size(13, 30)
        Me._Label6_10.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_11, CType(11, Short))
        Me._Label6_11.Location = New System.Drawing.Point(151, 66)
        Me._Label6_11.Name = "_Label6_11"
        Me._Label6_11.Size = New System.Drawing.Size(13, 30)
        Me._Label6_11.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_12, CType(12, Short))
        Me._Label6_12.Location = New System.Drawing.Point(164, 66)
        Me._Label6_12.Name = "_Label6_12"
        Me._Label6_12.Size = New System.Drawing.Size(13, 30)
        Me._Label6_12.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_13, CType(13, Short))
        Me._Label6_13.Location = New System.Drawing.Point(177, 66)
        Me._Label6_13.Name = "_Label6_13"
        Me._Label6_13.Size = New System.Drawing.Size(13, 30)
        Me._Label6_13.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_13.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_14, CType(14, Short))
        Me._Label6_14.Location = New System.Drawing.Point(190, 66)
        Me._Label6_14.Name = "_Label6_14"
        Me._Label6_14.Size = New System.Drawing.Size(13, 30)
        Me._Label6_14.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_15, CType(15, Short))
        Me._Label6_15.Location = New System.Drawing.Point(203, 66)
        Me._Label6_15.Name = "_Label6_15"
        Me._Label6_15.Size = New System.Drawing.Size(13, 30)
        Me._Label6_15.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_16, CType(16, Short))
        Me._Label6_16.Location = New System.Drawing.Point(216, 66)
        Me._Label6_16.Name = "_Label6_16"
        Me._Label6_16.Size = New System.Drawing.Size(13, 30)
        Me._Label6_16.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_16.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_17, CType(17, Short))
        Me._Label6_17.Location = New System.Drawing.Point(229, 66)
        Me._Label6_17.Name = "_Label6_17"
        Me._Label6_17.Size = New System.Drawing.Size(13, 30)
        Me._Label6_17.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_18, CType(18, Short))
        Me._Label6_18.Location = New System.Drawing.Point(242, 66)
        Me._Label6_18.Name = "_Label6_18"
        Me._Label6_18.Size = New System.Drawing.Size(13, 30)
        Me._Label6_18.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_18.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_19, CType(19, Short))
        Me._Label6_19.Location = New System.Drawing.Point(255, 66)
        Me._Label6_19.Name = "_Label6_19"
        Me._Label6_19.Size = New System.Drawing.Size(13, 30)
        Me._Label6_19.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_19.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_20, CType(20, Short))
        Me._Label6_20.Location = New System.Drawing.Point(268, 66)
        Me._Label6_20.Name = "_Label6_20"
        Me._Label6_20.Size = New System.Drawing.Size(13, 30)
        Me._Label6_20.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_20.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_21, CType(21, Short))
        Me._Label6_21.Location = New System.Drawing.Point(281, 66)
        Me._Label6_21.Name = "_Label6_21"
        Me._Label6_21.Size = New System.Drawing.Size(13, 30)
        Me._Label6_21.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_22, CType(22, Short))
        Me._Label6_22.Location = New System.Drawing.Point(294, 66)
        Me._Label6_22.Name = "_Label6_22"
        Me._Label6_22.Size = New System.Drawing.Size(13, 30)
        Me._Label6_22.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_22.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_23, CType(23, Short))
        Me._Label6_23.Location = New System.Drawing.Point(307, 66)
        Me._Label6_23.Name = "_Label6_23"
        Me._Label6_23.Size = New System.Drawing.Size(13, 30)
        Me._Label6_23.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_24, CType(24, Short))
        Me._Label6_24.Location = New System.Drawing.Point(320, 66)
        Me._Label6_24.Name = "_Label6_24"
        Me._Label6_24.Size = New System.Drawing.Size(13, 30)
        Me._Label6_24.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_24.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_25, CType(25, Short))
        Me._Label6_25.Location = New System.Drawing.Point(333, 66)
        Me._Label6_25.Name = "_Label6_25"
        Me._Label6_25.Size = New System.Drawing.Size(13, 30)
        Me._Label6_25.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_25.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_26, CType(26, Short))
        Me._Label6_26.Location = New System.Drawing.Point(346, 66)
        Me._Label6_26.Name = "_Label6_26"
        Me._Label6_26.Size = New System.Drawing.Size(13, 30)
        Me._Label6_26.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_26.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_27, CType(27, Short))
        Me._Label6_27.Location = New System.Drawing.Point(359, 66)
        Me._Label6_27.Name = "_Label6_27"
        Me._Label6_27.Size = New System.Drawing.Size(13, 30)
        Me._Label6_27.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_27.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_28, CType(28, Short))
        Me._Label6_28.Location = New System.Drawing.Point(372, 66)
        Me._Label6_28.Name = "_Label6_28"
        Me._Label6_28.Size = New System.Drawing.Size(13, 30)
        Me._Label6_28.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_28.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_29, CType(29, Short))
        Me._Label6_29.Location = New System.Drawing.Point(385, 66)
        Me._Label6_29.Name = "_Label6_29"
        Me._Label6_29.Size = New System.Drawing.Size(13, 30)
        Me._Label6_29.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_29.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_30, CType(30, Short))
        Me._Label6_30.Location = New System.Drawing.Point(398, 66)
        Me._Label6_30.Name = "_Label6_30"
        Me._Label6_30.Size = New System.Drawing.Size(13, 30)
        Me._Label6_30.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_30.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_31, CType(31, Short))
        Me._Label6_31.Location = New System.Drawing.Point(411, 66)
        Me._Label6_31.Name = "_Label6_31"
        Me._Label6_31.Size = New System.Drawing.Size(13, 30)
        Me._Label6_31.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_31.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_32, CType(32, Short))
        Me._Label6_32.Location = New System.Drawing.Point(424, 66)
        Me._Label6_32.Name = "_Label6_32"
        Me._Label6_32.Size = New System.Drawing.Size(13, 30)
        Me._Label6_32.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_32.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_33, CType(33, Short))
        Me._Label6_33.Location = New System.Drawing.Point(437, 66)
        Me._Label6_33.Name = "_Label6_33"
        Me._Label6_33.Size = New System.Drawing.Size(13, 30)
        Me._Label6_33.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_33.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_34, CType(34, Short))
        Me._Label6_34.Location = New System.Drawing.Point(450, 66)
        Me._Label6_34.Name = "_Label6_34"
        Me._Label6_34.Size = New System.Drawing.Size(13, 30)
        Me._Label6_34.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_35, CType(35, Short))
        Me._Label6_35.Location = New System.Drawing.Point(463, 66)
        Me._Label6_35.Name = "_Label6_35"
        Me._Label6_35.Size = New System.Drawing.Size(13, 30)
        Me._Label6_35.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_35.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_36, CType(36, Short))
        Me._Label6_36.Location = New System.Drawing.Point(476, 66)
        Me._Label6_36.Name = "_Label6_36"
        Me._Label6_36.Size = New System.Drawing.Size(13, 30)
        Me._Label6_36.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_36.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_37, CType(37, Short))
        Me._Label6_37.Location = New System.Drawing.Point(489, 66)
        Me._Label6_37.Name = "_Label6_37"
        Me._Label6_37.Size = New System.Drawing.Size(13, 30)
        Me._Label6_37.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_37.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_38, CType(38, Short))
        Me._Label6_38.Location = New System.Drawing.Point(502, 66)
        Me._Label6_38.Name = "_Label6_38"
        Me._Label6_38.Size = New System.Drawing.Size(13, 30)
        Me._Label6_38.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_38.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_39, CType(39, Short))
        Me._Label6_39.Location = New System.Drawing.Point(515, 66)
        Me._Label6_39.Name = "_Label6_39"
        Me._Label6_39.Size = New System.Drawing.Size(13, 30)
        Me._Label6_39.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_39.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_40, CType(40, Short))
        Me._Label6_40.Location = New System.Drawing.Point(528, 66)
        Me._Label6_40.Name = "_Label6_40"
        Me._Label6_40.Size = New System.Drawing.Size(13, 30)
        Me._Label6_40.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_40.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_41, CType(41, Short))
        Me._Label6_41.Location = New System.Drawing.Point(541, 66)
        Me._Label6_41.Name = "_Label6_41"
        Me._Label6_41.Size = New System.Drawing.Size(13, 30)
        Me._Label6_41.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_41.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_42, CType(42, Short))
        Me._Label6_42.Location = New System.Drawing.Point(554, 66)
        Me._Label6_42.Name = "_Label6_42"
        Me._Label6_42.Size = New System.Drawing.Size(13, 30)
        Me._Label6_42.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_42.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_43, CType(43, Short))
        Me._Label6_43.Location = New System.Drawing.Point(567, 66)
        Me._Label6_43.Name = "_Label6_43"
        Me._Label6_43.Size = New System.Drawing.Size(13, 30)
        Me._Label6_43.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_43.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_44, CType(44, Short))
        Me._Label6_44.Location = New System.Drawing.Point(580, 66)
        Me._Label6_44.Name = "_Label6_44"
        Me._Label6_44.Size = New System.Drawing.Size(13, 30)
        Me._Label6_44.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_44.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_45, CType(45, Short))
        Me._Label6_45.Location = New System.Drawing.Point(593, 66)
        Me._Label6_45.Name = "_Label6_45"
        Me._Label6_45.Size = New System.Drawing.Size(13, 30)
        Me._Label6_45.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_45.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_46, CType(46, Short))
        Me._Label6_46.Location = New System.Drawing.Point(606, 66)
        Me._Label6_46.Name = "_Label6_46"
        Me._Label6_46.Size = New System.Drawing.Size(13, 30)
        Me._Label6_46.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_46.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_47, CType(47, Short))
        Me._Label6_47.Location = New System.Drawing.Point(619, 66)
        Me._Label6_47.Name = "_Label6_47"
        Me._Label6_47.Size = New System.Drawing.Size(13, 30)
        Me._Label6_47.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_47.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_48, CType(48, Short))
        Me._Label6_48.Location = New System.Drawing.Point(632, 66)
        Me._Label6_48.Name = "_Label6_48"
        Me._Label6_48.Size = New System.Drawing.Size(13, 30)
        Me._Label6_48.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_48.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_49, CType(49, Short))
        Me._Label6_49.Location = New System.Drawing.Point(645, 66)
        Me._Label6_49.Name = "_Label6_49"
        Me._Label6_49.Size = New System.Drawing.Size(13, 30)
        Me._Label6_49.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_49.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_50, CType(50, Short))
        Me._Label6_50.Location = New System.Drawing.Point(658, 66)
        Me._Label6_50.Name = "_Label6_50"
        Me._Label6_50.Size = New System.Drawing.Size(13, 30)
        Me._Label6_50.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_50.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_51, CType(51, Short))
        Me._Label6_51.Location = New System.Drawing.Point(671, 66)
        Me._Label6_51.Name = "_Label6_51"
        Me._Label6_51.Size = New System.Drawing.Size(13, 30)
        Me._Label6_51.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_51.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_52, CType(52, Short))
        Me._Label6_52.Location = New System.Drawing.Point(684, 66)
        Me._Label6_52.Name = "_Label6_52"
        Me._Label6_52.Size = New System.Drawing.Size(13, 30)
        Me._Label6_52.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_52.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_53, CType(53, Short))
        Me._Label6_53.Location = New System.Drawing.Point(697, 66)
        Me._Label6_53.Name = "_Label6_53"
        Me._Label6_53.Size = New System.Drawing.Size(13, 30)
        Me._Label6_53.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_53.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_54, CType(54, Short))
        Me._Label6_54.Location = New System.Drawing.Point(710, 66)
        Me._Label6_54.Name = "_Label6_54"
        Me._Label6_54.Size = New System.Drawing.Size(13, 30)
        Me._Label6_54.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_54.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_55, CType(55, Short))
        Me._Label6_55.Location = New System.Drawing.Point(723, 66)
        Me._Label6_55.Name = "_Label6_55"
        Me._Label6_55.Size = New System.Drawing.Size(13, 30)
        Me._Label6_55.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_55.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_56, CType(56, Short))
        Me._Label6_56.Location = New System.Drawing.Point(736, 66)
        Me._Label6_56.Name = "_Label6_56"
        Me._Label6_56.Size = New System.Drawing.Size(13, 30)
        Me._Label6_56.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_56.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_57, CType(57, Short))
        Me._Label6_57.Location = New System.Drawing.Point(749, 66)
        Me._Label6_57.Name = "_Label6_57"
        Me._Label6_57.Size = New System.Drawing.Size(13, 30)
        Me._Label6_57.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_57.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_58, CType(58, Short))
        Me._Label6_58.Location = New System.Drawing.Point(762, 66)
        Me._Label6_58.Name = "_Label6_58"
        Me._Label6_58.Size = New System.Drawing.Size(13, 30)
        Me._Label6_58.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_58.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_59, CType(59, Short))
        Me._Label6_59.Location = New System.Drawing.Point(775, 66)
        Me._Label6_59.Name = "_Label6_59"
        Me._Label6_59.Size = New System.Drawing.Size(13, 30)
        Me._Label6_59.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_59.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_60, CType(60, Short))
        Me._Label6_60.Location = New System.Drawing.Point(788, 66)
        Me._Label6_60.Name = "_Label6_60"
        Me._Label6_60.Size = New System.Drawing.Size(13, 30)
        Me._Label6_60.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_60.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_61, CType(61, Short))
        Me._Label6_61.Location = New System.Drawing.Point(801, 66)
        Me._Label6_61.Name = "_Label6_61"
        Me._Label6_61.Size = New System.Drawing.Size(13, 30)
        Me._Label6_61.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_61.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_62, CType(62, Short))
        Me._Label6_62.Location = New System.Drawing.Point(814, 66)
        Me._Label6_62.Name = "_Label6_62"
        Me._Label6_62.Size = New System.Drawing.Size(13, 30)
        Me._Label6_62.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_62.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_63, CType(63, Short))
        Me._Label6_63.Location = New System.Drawing.Point(827, 66)
        Me._Label6_63.Name = "_Label6_63"
        Me._Label6_63.Size = New System.Drawing.Size(13, 30)
        Me._Label6_63.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_63.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_64, CType(64, Short))
        Me._Label6_64.Location = New System.Drawing.Point(840, 66)
        Me._Label6_64.Name = "_Label6_64"
        Me._Label6_64.Size = New System.Drawing.Size(13, 30)
        Me._Label6_64.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_64.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_65, CType(65, Short))
        Me._Label6_65.Location = New System.Drawing.Point(853, 66)
        Me._Label6_65.Name = "_Label6_65"
        Me._Label6_65.Size = New System.Drawing.Size(13, 30)
        Me._Label6_65.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_65.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_66, CType(66, Short))
        Me._Label6_66.Location = New System.Drawing.Point(866, 66)
        Me._Label6_66.Name = "_Label6_66"
        Me._Label6_66.Size = New System.Drawing.Size(13, 30)
        Me._Label6_66.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_66.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_67, CType(67, Short))
        Me._Label6_67.Location = New System.Drawing.Point(879, 66)
        Me._Label6_67.Name = "_Label6_67"
        Me._Label6_67.Size = New System.Drawing.Size(13, 30)
        Me._Label6_67.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_67.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_68, CType(68, Short))
        Me._Label6_68.Location = New System.Drawing.Point(892, 66)
        Me._Label6_68.Name = "_Label6_68"
        Me._Label6_68.Size = New System.Drawing.Size(13, 30)
        Me._Label6_68.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_68.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.SetIndex(Me._Label6_69, CType(69, Short))
        Me._Label6_69.Location = New System.Drawing.Point(905, 66)
        Me._Label6_69.Name = "_Label6_69"
        Me._Label6_69.Size = New System.Drawing.Size(13, 30)
        Me._Label6_69.Font = New System.Drawing.Font("Courier New", 6.75!)
        Me._Label6_69.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.HScroll1.Location = New System.Drawing.Point(8, 98)
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.Size = New System.Drawing.Size(910, 17)
        Me.HScroll1.TabIndex = 8
        Me.Label4.SetIndex(Me._Label4_0, CType(0, Short))
        Me._Label4_0.Location = New System.Drawing.Point(144, 124)
        Me._Label4_0.Name = "_Label4_0"
        Me._Label4_0.Size = New System.Drawing.Size(58, 16)
        Me._Label4_0.Text = "Başlangıç"
        Me.Label4.SetIndex(Me._Label4_1, CType(1, Short))
        Me._Label4_1.Location = New System.Drawing.Point(204, 124)
        Me._Label4_1.Name = "_Label4_1"
        Me._Label4_1.Size = New System.Drawing.Size(58, 16)
        Me._Label4_1.Text = "Bitiş"
        Me.Label4.SetIndex(Me._Label4_2, CType(2, Short))
        Me._Label4_2.Location = New System.Drawing.Point(264, 124)
        Me._Label4_2.Name = "_Label4_2"
        Me._Label4_2.Size = New System.Drawing.Size(200, 16)
        Me._Label4_2.Text = "Örnek"
        Me.Label8.Location = New System.Drawing.Point(614, 124)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 16)
        Me.Label8.Text = "Başlangıç"
        Me.Label7.Location = New System.Drawing.Point(674, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 16)
        Me.Label7.Text = "Bitiş"
        Me.Label2.Location = New System.Drawing.Point(734, 124)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 16)
        Me.Label2.Text = "Örnek"
        Me.Label5.SetIndex(Me._Label5_0, CType(0, Short))
        Me._Label5_0.Location = New System.Drawing.Point(8, 147)
        Me._Label5_0.Name = "_Label5_0"
        Me._Label5_0.Size = New System.Drawing.Size(22, 16)
        Me._Label5_0.Text = "1"
        Me.Label1.SetIndex(Me._Label1_1, CType(1, Short))
        Me._Label1_1.Location = New System.Drawing.Point(32, 147)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_0, CType(0, Short))
        Me._Text2_0.Location = New System.Drawing.Point(144, 144)
        Me._Text2_0.Name = "_Text2_0"
        Me._Text2_0.Size = New System.Drawing.Size(56, 20)
        Me._Text2_0.TabIndex = 9
        Me.Text2.SetIndex(Me._Text2_1, CType(1, Short))
        Me._Text2_1.Location = New System.Drawing.Point(204, 144)
        Me._Text2_1.Name = "_Text2_1"
        Me._Text2_1.Size = New System.Drawing.Size(56, 20)
        Me._Text2_1.TabIndex = 10
        Me.Label3.SetIndex(Me._Label3_0, CType(0, Short))
        Me._Label3_0.Location = New System.Drawing.Point(264, 147)
        Me._Label3_0.Name = "_Label3_0"
        Me._Label3_0.Size = New System.Drawing.Size(204, 16)
        Me._Label3_0.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_1, CType(1, Short))
        Me._Label5_1.Location = New System.Drawing.Point(8, 169)
        Me._Label5_1.Name = "_Label5_1"
        Me._Label5_1.Size = New System.Drawing.Size(22, 16)
        Me._Label5_1.Text = "2"
        Me.Label1.SetIndex(Me._Label1_2, CType(2, Short))
        Me._Label1_2.Location = New System.Drawing.Point(32, 169)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_2, CType(2, Short))
        Me._Text2_2.Location = New System.Drawing.Point(144, 166)
        Me._Text2_2.Name = "_Text2_2"
        Me._Text2_2.Size = New System.Drawing.Size(56, 20)
        Me._Text2_2.TabIndex = 11
        Me.Text2.SetIndex(Me._Text2_3, CType(3, Short))
        Me._Text2_3.Location = New System.Drawing.Point(204, 166)
        Me._Text2_3.Name = "_Text2_3"
        Me._Text2_3.Size = New System.Drawing.Size(56, 20)
        Me._Text2_3.TabIndex = 12
        Me.Label3.SetIndex(Me._Label3_1, CType(1, Short))
        Me._Label3_1.Location = New System.Drawing.Point(264, 169)
        Me._Label3_1.Name = "_Label3_1"
        Me._Label3_1.Size = New System.Drawing.Size(204, 16)
        Me._Label3_1.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_2, CType(2, Short))
        Me._Label5_2.Location = New System.Drawing.Point(8, 191)
        Me._Label5_2.Name = "_Label5_2"
        Me._Label5_2.Size = New System.Drawing.Size(22, 16)
        Me._Label5_2.Text = "3"
        Me.Label1.SetIndex(Me._Label1_3, CType(3, Short))
        Me._Label1_3.Location = New System.Drawing.Point(32, 191)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_4, CType(4, Short))
        Me._Text2_4.Location = New System.Drawing.Point(144, 188)
        Me._Text2_4.Name = "_Text2_4"
        Me._Text2_4.Size = New System.Drawing.Size(56, 20)
        Me._Text2_4.TabIndex = 13
        Me.Text2.SetIndex(Me._Text2_5, CType(5, Short))
        Me._Text2_5.Location = New System.Drawing.Point(204, 188)
        Me._Text2_5.Name = "_Text2_5"
        Me._Text2_5.Size = New System.Drawing.Size(56, 20)
        Me._Text2_5.TabIndex = 14
        Me.Label3.SetIndex(Me._Label3_2, CType(2, Short))
        Me._Label3_2.Location = New System.Drawing.Point(264, 191)
        Me._Label3_2.Name = "_Label3_2"
        Me._Label3_2.Size = New System.Drawing.Size(204, 16)
        Me._Label3_2.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_3, CType(3, Short))
        Me._Label5_3.Location = New System.Drawing.Point(8, 213)
        Me._Label5_3.Name = "_Label5_3"
        Me._Label5_3.Size = New System.Drawing.Size(22, 16)
        Me._Label5_3.Text = "4"
        Me.Label1.SetIndex(Me._Label1_4, CType(4, Short))
        Me._Label1_4.Location = New System.Drawing.Point(32, 213)
        Me._Label1_4.Name = "_Label1_4"
        Me._Label1_4.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_6, CType(6, Short))
        Me._Text2_6.Location = New System.Drawing.Point(144, 210)
        Me._Text2_6.Name = "_Text2_6"
        Me._Text2_6.Size = New System.Drawing.Size(56, 20)
        Me._Text2_6.TabIndex = 15
        Me.Text2.SetIndex(Me._Text2_7, CType(7, Short))
        Me._Text2_7.Location = New System.Drawing.Point(204, 210)
        Me._Text2_7.Name = "_Text2_7"
        Me._Text2_7.Size = New System.Drawing.Size(56, 20)
        Me._Text2_7.TabIndex = 16
        Me.Label3.SetIndex(Me._Label3_3, CType(3, Short))
        Me._Label3_3.Location = New System.Drawing.Point(264, 213)
        Me._Label3_3.Name = "_Label3_3"
        Me._Label3_3.Size = New System.Drawing.Size(204, 16)
        Me._Label3_3.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_4, CType(4, Short))
        Me._Label5_4.Location = New System.Drawing.Point(8, 235)
        Me._Label5_4.Name = "_Label5_4"
        Me._Label5_4.Size = New System.Drawing.Size(22, 16)
        Me._Label5_4.Text = "5"
        Me.Label1.SetIndex(Me._Label1_5, CType(5, Short))
        Me._Label1_5.Location = New System.Drawing.Point(32, 235)
        Me._Label1_5.Name = "_Label1_5"
        Me._Label1_5.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_8, CType(8, Short))
        Me._Text2_8.Location = New System.Drawing.Point(144, 232)
        Me._Text2_8.Name = "_Text2_8"
        Me._Text2_8.Size = New System.Drawing.Size(56, 20)
        Me._Text2_8.TabIndex = 17
        Me.Text2.SetIndex(Me._Text2_9, CType(9, Short))
        Me._Text2_9.Location = New System.Drawing.Point(204, 232)
        Me._Text2_9.Name = "_Text2_9"
        Me._Text2_9.Size = New System.Drawing.Size(56, 20)
        Me._Text2_9.TabIndex = 18
        Me.Label3.SetIndex(Me._Label3_4, CType(4, Short))
        Me._Label3_4.Location = New System.Drawing.Point(264, 235)
        Me._Label3_4.Name = "_Label3_4"
        Me._Label3_4.Size = New System.Drawing.Size(204, 16)
        Me._Label3_4.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_5, CType(5, Short))
        Me._Label5_5.Location = New System.Drawing.Point(8, 257)
        Me._Label5_5.Name = "_Label5_5"
        Me._Label5_5.Size = New System.Drawing.Size(22, 16)
        Me._Label5_5.Text = "6"
        Me.Label1.SetIndex(Me._Label1_6, CType(6, Short))
        Me._Label1_6.Location = New System.Drawing.Point(32, 257)
        Me._Label1_6.Name = "_Label1_6"
        Me._Label1_6.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_10, CType(10, Short))
        Me._Text2_10.Location = New System.Drawing.Point(144, 254)
        Me._Text2_10.Name = "_Text2_10"
        Me._Text2_10.Size = New System.Drawing.Size(56, 20)
        Me._Text2_10.TabIndex = 19
        Me.Text2.SetIndex(Me._Text2_11, CType(11, Short))
        Me._Text2_11.Location = New System.Drawing.Point(204, 254)
        Me._Text2_11.Name = "_Text2_11"
        Me._Text2_11.Size = New System.Drawing.Size(56, 20)
        Me._Text2_11.TabIndex = 20
        Me.Label3.SetIndex(Me._Label3_5, CType(5, Short))
        Me._Label3_5.Location = New System.Drawing.Point(264, 257)
        Me._Label3_5.Name = "_Label3_5"
        Me._Label3_5.Size = New System.Drawing.Size(204, 16)
        Me._Label3_5.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_6, CType(6, Short))
        Me._Label5_6.Location = New System.Drawing.Point(8, 279)
        Me._Label5_6.Name = "_Label5_6"
        Me._Label5_6.Size = New System.Drawing.Size(22, 16)
        Me._Label5_6.Text = "7"
        Me.Label1.SetIndex(Me._Label1_7, CType(7, Short))
        Me._Label1_7.Location = New System.Drawing.Point(32, 279)
        Me._Label1_7.Name = "_Label1_7"
        Me._Label1_7.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_12, CType(12, Short))
        Me._Text2_12.Location = New System.Drawing.Point(144, 276)
        Me._Text2_12.Name = "_Text2_12"
        Me._Text2_12.Size = New System.Drawing.Size(56, 20)
        Me._Text2_12.TabIndex = 21
        Me.Text2.SetIndex(Me._Text2_13, CType(13, Short))
        Me._Text2_13.Location = New System.Drawing.Point(204, 276)
        Me._Text2_13.Name = "_Text2_13"
        Me._Text2_13.Size = New System.Drawing.Size(56, 20)
        Me._Text2_13.TabIndex = 22
        Me.Label3.SetIndex(Me._Label3_6, CType(6, Short))
        Me._Label3_6.Location = New System.Drawing.Point(264, 279)
        Me._Label3_6.Name = "_Label3_6"
        Me._Label3_6.Size = New System.Drawing.Size(204, 16)
        Me._Label3_6.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_7, CType(7, Short))
        Me._Label5_7.Location = New System.Drawing.Point(8, 301)
        Me._Label5_7.Name = "_Label5_7"
        Me._Label5_7.Size = New System.Drawing.Size(22, 16)
        Me._Label5_7.Text = "8"
        Me.Label1.SetIndex(Me._Label1_8, CType(8, Short))
        Me._Label1_8.Location = New System.Drawing.Point(32, 301)
        Me._Label1_8.Name = "_Label1_8"
        Me._Label1_8.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_14, CType(14, Short))
        Me._Text2_14.Location = New System.Drawing.Point(144, 298)
        Me._Text2_14.Name = "_Text2_14"
        Me._Text2_14.Size = New System.Drawing.Size(56, 20)
        Me._Text2_14.TabIndex = 23
        Me.Text2.SetIndex(Me._Text2_15, CType(15, Short))
        Me._Text2_15.Location = New System.Drawing.Point(204, 298)
        Me._Text2_15.Name = "_Text2_15"
        Me._Text2_15.Size = New System.Drawing.Size(56, 20)
        Me._Text2_15.TabIndex = 24
        Me.Label3.SetIndex(Me._Label3_7, CType(7, Short))
        Me._Label3_7.Location = New System.Drawing.Point(264, 301)
        Me._Label3_7.Name = "_Label3_7"
        Me._Label3_7.Size = New System.Drawing.Size(204, 16)
        Me._Label3_7.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_8, CType(8, Short))
        Me._Label5_8.Location = New System.Drawing.Point(8, 323)
        Me._Label5_8.Name = "_Label5_8"
        Me._Label5_8.Size = New System.Drawing.Size(22, 16)
        Me._Label5_8.Text = "9"
        Me.Label1.SetIndex(Me._Label1_9, CType(9, Short))
        Me._Label1_9.Location = New System.Drawing.Point(32, 323)
        Me._Label1_9.Name = "_Label1_9"
        Me._Label1_9.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_16, CType(16, Short))
        Me._Text2_16.Location = New System.Drawing.Point(144, 320)
        Me._Text2_16.Name = "_Text2_16"
        Me._Text2_16.Size = New System.Drawing.Size(56, 20)
        Me._Text2_16.TabIndex = 25
        Me.Text2.SetIndex(Me._Text2_17, CType(17, Short))
        Me._Text2_17.Location = New System.Drawing.Point(204, 320)
        Me._Text2_17.Name = "_Text2_17"
        Me._Text2_17.Size = New System.Drawing.Size(56, 20)
        Me._Text2_17.TabIndex = 26
        Me.Label3.SetIndex(Me._Label3_8, CType(8, Short))
        Me._Label3_8.Location = New System.Drawing.Point(264, 323)
        Me._Label3_8.Name = "_Label3_8"
        Me._Label3_8.Size = New System.Drawing.Size(204, 16)
        Me._Label3_8.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_9, CType(9, Short))
        Me._Label5_9.Location = New System.Drawing.Point(8, 345)
        Me._Label5_9.Name = "_Label5_9"
        Me._Label5_9.Size = New System.Drawing.Size(22, 16)
        Me._Label5_9.Text = "10"
        Me.Label1.SetIndex(Me._Label1_10, CType(10, Short))
        Me._Label1_10.Location = New System.Drawing.Point(32, 345)
        Me._Label1_10.Name = "_Label1_10"
        Me._Label1_10.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_18, CType(18, Short))
        Me._Text2_18.Location = New System.Drawing.Point(144, 342)
        Me._Text2_18.Name = "_Text2_18"
        Me._Text2_18.Size = New System.Drawing.Size(56, 20)
        Me._Text2_18.TabIndex = 27
        Me.Text2.SetIndex(Me._Text2_19, CType(19, Short))
        Me._Text2_19.Location = New System.Drawing.Point(204, 342)
        Me._Text2_19.Name = "_Text2_19"
        Me._Text2_19.Size = New System.Drawing.Size(56, 20)
        Me._Text2_19.TabIndex = 28
        Me.Label3.SetIndex(Me._Label3_9, CType(9, Short))
        Me._Label3_9.Location = New System.Drawing.Point(264, 345)
        Me._Label3_9.Name = "_Label3_9"
        Me._Label3_9.Size = New System.Drawing.Size(204, 16)
        Me._Label3_9.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_10, CType(10, Short))
        Me._Label5_10.Location = New System.Drawing.Point(8, 367)
        Me._Label5_10.Name = "_Label5_10"
        Me._Label5_10.Size = New System.Drawing.Size(22, 16)
        Me._Label5_10.Text = "11"
        Me.Label1.SetIndex(Me._Label1_11, CType(11, Short))
        Me._Label1_11.Location = New System.Drawing.Point(32, 367)
        Me._Label1_11.Name = "_Label1_11"
        Me._Label1_11.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_20, CType(20, Short))
        Me._Text2_20.Location = New System.Drawing.Point(144, 364)
        Me._Text2_20.Name = "_Text2_20"
        Me._Text2_20.Size = New System.Drawing.Size(56, 20)
        Me._Text2_20.TabIndex = 29
        Me.Text2.SetIndex(Me._Text2_21, CType(21, Short))
        Me._Text2_21.Location = New System.Drawing.Point(204, 364)
        Me._Text2_21.Name = "_Text2_21"
        Me._Text2_21.Size = New System.Drawing.Size(56, 20)
        Me._Text2_21.TabIndex = 30
        Me.Label3.SetIndex(Me._Label3_10, CType(10, Short))
        Me._Label3_10.Location = New System.Drawing.Point(264, 367)
        Me._Label3_10.Name = "_Label3_10"
        Me._Label3_10.Size = New System.Drawing.Size(204, 16)
        Me._Label3_10.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_11, CType(11, Short))
        Me._Label5_11.Location = New System.Drawing.Point(8, 389)
        Me._Label5_11.Name = "_Label5_11"
        Me._Label5_11.Size = New System.Drawing.Size(22, 16)
        Me._Label5_11.Text = "12"
        Me.Label1.SetIndex(Me._Label1_12, CType(12, Short))
        Me._Label1_12.Location = New System.Drawing.Point(32, 389)
        Me._Label1_12.Name = "_Label1_12"
        Me._Label1_12.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_22, CType(22, Short))
        Me._Text2_22.Location = New System.Drawing.Point(144, 386)
        Me._Text2_22.Name = "_Text2_22"
        Me._Text2_22.Size = New System.Drawing.Size(56, 20)
        Me._Text2_22.TabIndex = 31
        Me.Text2.SetIndex(Me._Text2_23, CType(23, Short))
        Me._Text2_23.Location = New System.Drawing.Point(204, 386)
        Me._Text2_23.Name = "_Text2_23"
        Me._Text2_23.Size = New System.Drawing.Size(56, 20)
        Me._Text2_23.TabIndex = 32
        Me.Label3.SetIndex(Me._Label3_11, CType(11, Short))
        Me._Label3_11.Location = New System.Drawing.Point(264, 389)
        Me._Label3_11.Name = "_Label3_11"
        Me._Label3_11.Size = New System.Drawing.Size(204, 16)
        Me._Label3_11.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_12, CType(12, Short))
        Me._Label5_12.Location = New System.Drawing.Point(8, 411)
        Me._Label5_12.Name = "_Label5_12"
        Me._Label5_12.Size = New System.Drawing.Size(22, 16)
        Me._Label5_12.Text = "13"
        Me.Label1.SetIndex(Me._Label1_13, CType(13, Short))
        Me._Label1_13.Location = New System.Drawing.Point(32, 411)
        Me._Label1_13.Name = "_Label1_13"
        Me._Label1_13.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_24, CType(24, Short))
        Me._Text2_24.Location = New System.Drawing.Point(144, 408)
        Me._Text2_24.Name = "_Text2_24"
        Me._Text2_24.Size = New System.Drawing.Size(56, 20)
        Me._Text2_24.TabIndex = 33
        Me.Text2.SetIndex(Me._Text2_25, CType(25, Short))
        Me._Text2_25.Location = New System.Drawing.Point(204, 408)
        Me._Text2_25.Name = "_Text2_25"
        Me._Text2_25.Size = New System.Drawing.Size(56, 20)
        Me._Text2_25.TabIndex = 34
        Me.Label3.SetIndex(Me._Label3_12, CType(12, Short))
        Me._Label3_12.Location = New System.Drawing.Point(264, 411)
        Me._Label3_12.Name = "_Label3_12"
        Me._Label3_12.Size = New System.Drawing.Size(204, 16)
        Me._Label3_12.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_13, CType(13, Short))
        Me._Label5_13.Location = New System.Drawing.Point(478, 147)
        Me._Label5_13.Name = "_Label5_13"
        Me._Label5_13.Size = New System.Drawing.Size(22, 16)
        Me._Label5_13.Text = "14"
        Me.Label1.SetIndex(Me._Label1_14, CType(14, Short))
        Me._Label1_14.Location = New System.Drawing.Point(502, 147)
        Me._Label1_14.Name = "_Label1_14"
        Me._Label1_14.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_26, CType(26, Short))
        Me._Text2_26.Location = New System.Drawing.Point(614, 144)
        Me._Text2_26.Name = "_Text2_26"
        Me._Text2_26.Size = New System.Drawing.Size(56, 20)
        Me._Text2_26.TabIndex = 35
        Me.Text2.SetIndex(Me._Text2_27, CType(27, Short))
        Me._Text2_27.Location = New System.Drawing.Point(674, 144)
        Me._Text2_27.Name = "_Text2_27"
        Me._Text2_27.Size = New System.Drawing.Size(56, 20)
        Me._Text2_27.TabIndex = 36
        Me.Label3.SetIndex(Me._Label3_13, CType(13, Short))
        Me._Label3_13.Location = New System.Drawing.Point(734, 147)
        Me._Label3_13.Name = "_Label3_13"
        Me._Label3_13.Size = New System.Drawing.Size(204, 16)
        Me._Label3_13.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_14, CType(14, Short))
        Me._Label5_14.Location = New System.Drawing.Point(478, 169)
        Me._Label5_14.Name = "_Label5_14"
        Me._Label5_14.Size = New System.Drawing.Size(22, 16)
        Me._Label5_14.Text = "15"
        Me.Label1.SetIndex(Me._Label1_15, CType(15, Short))
        Me._Label1_15.Location = New System.Drawing.Point(502, 169)
        Me._Label1_15.Name = "_Label1_15"
        Me._Label1_15.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_28, CType(28, Short))
        Me._Text2_28.Location = New System.Drawing.Point(614, 166)
        Me._Text2_28.Name = "_Text2_28"
        Me._Text2_28.Size = New System.Drawing.Size(56, 20)
        Me._Text2_28.TabIndex = 37
        Me.Text2.SetIndex(Me._Text2_29, CType(29, Short))
        Me._Text2_29.Location = New System.Drawing.Point(674, 166)
        Me._Text2_29.Name = "_Text2_29"
        Me._Text2_29.Size = New System.Drawing.Size(56, 20)
        Me._Text2_29.TabIndex = 38
        Me.Label3.SetIndex(Me._Label3_14, CType(14, Short))
        Me._Label3_14.Location = New System.Drawing.Point(734, 169)
        Me._Label3_14.Name = "_Label3_14"
        Me._Label3_14.Size = New System.Drawing.Size(204, 16)
        Me._Label3_14.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_15, CType(15, Short))
        Me._Label5_15.Location = New System.Drawing.Point(478, 191)
        Me._Label5_15.Name = "_Label5_15"
        Me._Label5_15.Size = New System.Drawing.Size(22, 16)
        Me._Label5_15.Text = "16"
        Me.Label1.SetIndex(Me._Label1_16, CType(16, Short))
        Me._Label1_16.Location = New System.Drawing.Point(502, 191)
        Me._Label1_16.Name = "_Label1_16"
        Me._Label1_16.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_30, CType(30, Short))
        Me._Text2_30.Location = New System.Drawing.Point(614, 188)
        Me._Text2_30.Name = "_Text2_30"
        Me._Text2_30.Size = New System.Drawing.Size(56, 20)
        Me._Text2_30.TabIndex = 39
        Me.Text2.SetIndex(Me._Text2_31, CType(31, Short))
        Me._Text2_31.Location = New System.Drawing.Point(674, 188)
        Me._Text2_31.Name = "_Text2_31"
        Me._Text2_31.Size = New System.Drawing.Size(56, 20)
        Me._Text2_31.TabIndex = 40
        Me.Label3.SetIndex(Me._Label3_15, CType(15, Short))
        Me._Label3_15.Location = New System.Drawing.Point(734, 191)
        Me._Label3_15.Name = "_Label3_15"
        Me._Label3_15.Size = New System.Drawing.Size(204, 16)
        Me._Label3_15.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_16, CType(16, Short))
        Me._Label5_16.Location = New System.Drawing.Point(478, 213)
        Me._Label5_16.Name = "_Label5_16"
        Me._Label5_16.Size = New System.Drawing.Size(22, 16)
        Me._Label5_16.Text = "17"
        Me.Label1.SetIndex(Me._Label1_17, CType(17, Short))
        Me._Label1_17.Location = New System.Drawing.Point(502, 213)
        Me._Label1_17.Name = "_Label1_17"
        Me._Label1_17.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_32, CType(32, Short))
        Me._Text2_32.Location = New System.Drawing.Point(614, 210)
        Me._Text2_32.Name = "_Text2_32"
        Me._Text2_32.Size = New System.Drawing.Size(56, 20)
        Me._Text2_32.TabIndex = 41
        Me.Text2.SetIndex(Me._Text2_33, CType(33, Short))
        Me._Text2_33.Location = New System.Drawing.Point(674, 210)
        Me._Text2_33.Name = "_Text2_33"
        Me._Text2_33.Size = New System.Drawing.Size(56, 20)
        Me._Text2_33.TabIndex = 42
        Me.Label3.SetIndex(Me._Label3_16, CType(16, Short))
        Me._Label3_16.Location = New System.Drawing.Point(734, 213)
        Me._Label3_16.Name = "_Label3_16"
        Me._Label3_16.Size = New System.Drawing.Size(204, 16)
        Me._Label3_16.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_17, CType(17, Short))
        Me._Label5_17.Location = New System.Drawing.Point(478, 235)
        Me._Label5_17.Name = "_Label5_17"
        Me._Label5_17.Size = New System.Drawing.Size(22, 16)
        Me._Label5_17.Text = "18"
        Me.Label1.SetIndex(Me._Label1_18, CType(18, Short))
        Me._Label1_18.Location = New System.Drawing.Point(502, 235)
        Me._Label1_18.Name = "_Label1_18"
        Me._Label1_18.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_34, CType(34, Short))
        Me._Text2_34.Location = New System.Drawing.Point(614, 232)
        Me._Text2_34.Name = "_Text2_34"
        Me._Text2_34.Size = New System.Drawing.Size(56, 20)
        Me._Text2_34.TabIndex = 43
        Me.Text2.SetIndex(Me._Text2_35, CType(35, Short))
        Me._Text2_35.Location = New System.Drawing.Point(674, 232)
        Me._Text2_35.Name = "_Text2_35"
        Me._Text2_35.Size = New System.Drawing.Size(56, 20)
        Me._Text2_35.TabIndex = 44
        Me.Label3.SetIndex(Me._Label3_17, CType(17, Short))
        Me._Label3_17.Location = New System.Drawing.Point(734, 235)
        Me._Label3_17.Name = "_Label3_17"
        Me._Label3_17.Size = New System.Drawing.Size(204, 16)
        Me._Label3_17.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_18, CType(18, Short))
        Me._Label5_18.Location = New System.Drawing.Point(478, 257)
        Me._Label5_18.Name = "_Label5_18"
        Me._Label5_18.Size = New System.Drawing.Size(22, 16)
        Me._Label5_18.Text = "19"
        Me.Label1.SetIndex(Me._Label1_19, CType(19, Short))
        Me._Label1_19.Location = New System.Drawing.Point(502, 257)
        Me._Label1_19.Name = "_Label1_19"
        Me._Label1_19.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_36, CType(36, Short))
        Me._Text2_36.Location = New System.Drawing.Point(614, 254)
        Me._Text2_36.Name = "_Text2_36"
        Me._Text2_36.Size = New System.Drawing.Size(56, 20)
        Me._Text2_36.TabIndex = 45
        Me.Text2.SetIndex(Me._Text2_37, CType(37, Short))
        Me._Text2_37.Location = New System.Drawing.Point(674, 254)
        Me._Text2_37.Name = "_Text2_37"
        Me._Text2_37.Size = New System.Drawing.Size(56, 20)
        Me._Text2_37.TabIndex = 46
        Me.Label3.SetIndex(Me._Label3_18, CType(18, Short))
        Me._Label3_18.Location = New System.Drawing.Point(734, 257)
        Me._Label3_18.Name = "_Label3_18"
        Me._Label3_18.Size = New System.Drawing.Size(204, 16)
        Me._Label3_18.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_19, CType(19, Short))
        Me._Label5_19.Location = New System.Drawing.Point(478, 279)
        Me._Label5_19.Name = "_Label5_19"
        Me._Label5_19.Size = New System.Drawing.Size(22, 16)
        Me._Label5_19.Text = "20"
        Me.Label1.SetIndex(Me._Label1_20, CType(20, Short))
        Me._Label1_20.Location = New System.Drawing.Point(502, 279)
        Me._Label1_20.Name = "_Label1_20"
        Me._Label1_20.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_38, CType(38, Short))
        Me._Text2_38.Location = New System.Drawing.Point(614, 276)
        Me._Text2_38.Name = "_Text2_38"
        Me._Text2_38.Size = New System.Drawing.Size(56, 20)
        Me._Text2_38.TabIndex = 47
        Me.Text2.SetIndex(Me._Text2_39, CType(39, Short))
        Me._Text2_39.Location = New System.Drawing.Point(674, 276)
        Me._Text2_39.Name = "_Text2_39"
        Me._Text2_39.Size = New System.Drawing.Size(56, 20)
        Me._Text2_39.TabIndex = 48
        Me.Label3.SetIndex(Me._Label3_19, CType(19, Short))
        Me._Label3_19.Location = New System.Drawing.Point(734, 279)
        Me._Label3_19.Name = "_Label3_19"
        Me._Label3_19.Size = New System.Drawing.Size(204, 16)
        Me._Label3_19.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_20, CType(20, Short))
        Me._Label5_20.Location = New System.Drawing.Point(478, 301)
        Me._Label5_20.Name = "_Label5_20"
        Me._Label5_20.Size = New System.Drawing.Size(22, 16)
        Me._Label5_20.Text = "21"
        Me.Label1.SetIndex(Me._Label1_21, CType(21, Short))
        Me._Label1_21.Location = New System.Drawing.Point(502, 301)
        Me._Label1_21.Name = "_Label1_21"
        Me._Label1_21.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_40, CType(40, Short))
        Me._Text2_40.Location = New System.Drawing.Point(614, 298)
        Me._Text2_40.Name = "_Text2_40"
        Me._Text2_40.Size = New System.Drawing.Size(56, 20)
        Me._Text2_40.TabIndex = 49
        Me.Text2.SetIndex(Me._Text2_41, CType(41, Short))
        Me._Text2_41.Location = New System.Drawing.Point(674, 298)
        Me._Text2_41.Name = "_Text2_41"
        Me._Text2_41.Size = New System.Drawing.Size(56, 20)
        Me._Text2_41.TabIndex = 50
        Me.Label3.SetIndex(Me._Label3_20, CType(20, Short))
        Me._Label3_20.Location = New System.Drawing.Point(734, 301)
        Me._Label3_20.Name = "_Label3_20"
        Me._Label3_20.Size = New System.Drawing.Size(204, 16)
        Me._Label3_20.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_21, CType(21, Short))
        Me._Label5_21.Location = New System.Drawing.Point(478, 323)
        Me._Label5_21.Name = "_Label5_21"
        Me._Label5_21.Size = New System.Drawing.Size(22, 16)
        Me._Label5_21.Text = "22"
        Me.Label1.SetIndex(Me._Label1_22, CType(22, Short))
        Me._Label1_22.Location = New System.Drawing.Point(502, 323)
        Me._Label1_22.Name = "_Label1_22"
        Me._Label1_22.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_42, CType(42, Short))
        Me._Text2_42.Location = New System.Drawing.Point(614, 320)
        Me._Text2_42.Name = "_Text2_42"
        Me._Text2_42.Size = New System.Drawing.Size(56, 20)
        Me._Text2_42.TabIndex = 51
        Me.Text2.SetIndex(Me._Text2_43, CType(43, Short))
        Me._Text2_43.Location = New System.Drawing.Point(674, 320)
        Me._Text2_43.Name = "_Text2_43"
        Me._Text2_43.Size = New System.Drawing.Size(56, 20)
        Me._Text2_43.TabIndex = 52
        Me.Label3.SetIndex(Me._Label3_21, CType(21, Short))
        Me._Label3_21.Location = New System.Drawing.Point(734, 323)
        Me._Label3_21.Name = "_Label3_21"
        Me._Label3_21.Size = New System.Drawing.Size(204, 16)
        Me._Label3_21.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_22, CType(22, Short))
        Me._Label5_22.Location = New System.Drawing.Point(478, 345)
        Me._Label5_22.Name = "_Label5_22"
        Me._Label5_22.Size = New System.Drawing.Size(22, 16)
        Me._Label5_22.Text = "23"
        Me.Label1.SetIndex(Me._Label1_23, CType(23, Short))
        Me._Label1_23.Location = New System.Drawing.Point(502, 345)
        Me._Label1_23.Name = "_Label1_23"
        Me._Label1_23.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_44, CType(44, Short))
        Me._Text2_44.Location = New System.Drawing.Point(614, 342)
        Me._Text2_44.Name = "_Text2_44"
        Me._Text2_44.Size = New System.Drawing.Size(56, 20)
        Me._Text2_44.TabIndex = 53
        Me.Text2.SetIndex(Me._Text2_45, CType(45, Short))
        Me._Text2_45.Location = New System.Drawing.Point(674, 342)
        Me._Text2_45.Name = "_Text2_45"
        Me._Text2_45.Size = New System.Drawing.Size(56, 20)
        Me._Text2_45.TabIndex = 54
        Me.Label3.SetIndex(Me._Label3_22, CType(22, Short))
        Me._Label3_22.Location = New System.Drawing.Point(734, 345)
        Me._Label3_22.Name = "_Label3_22"
        Me._Label3_22.Size = New System.Drawing.Size(204, 16)
        Me._Label3_22.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_23, CType(23, Short))
        Me._Label5_23.Location = New System.Drawing.Point(478, 367)
        Me._Label5_23.Name = "_Label5_23"
        Me._Label5_23.Size = New System.Drawing.Size(22, 16)
        Me._Label5_23.Text = "24"
        Me.Label1.SetIndex(Me._Label1_24, CType(24, Short))
        Me._Label1_24.Location = New System.Drawing.Point(502, 367)
        Me._Label1_24.Name = "_Label1_24"
        Me._Label1_24.Size = New System.Drawing.Size(110, 16)
        Me.Text2.SetIndex(Me._Text2_46, CType(46, Short))
        Me._Text2_46.Location = New System.Drawing.Point(614, 364)
        Me._Text2_46.Name = "_Text2_46"
        Me._Text2_46.Size = New System.Drawing.Size(56, 20)
        Me._Text2_46.TabIndex = 55
        Me.Text2.SetIndex(Me._Text2_47, CType(47, Short))
        Me._Text2_47.Location = New System.Drawing.Point(674, 364)
        Me._Text2_47.Name = "_Text2_47"
        Me._Text2_47.Size = New System.Drawing.Size(56, 20)
        Me._Text2_47.TabIndex = 56
        Me.Label3.SetIndex(Me._Label3_23, CType(23, Short))
        Me._Label3_23.Location = New System.Drawing.Point(734, 367)
        Me._Label3_23.Name = "_Label3_23"
        Me._Label3_23.Size = New System.Drawing.Size(204, 16)
        Me._Label3_23.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Label5.SetIndex(Me._Label5_24, CType(24, Short))
        Me._Label5_24.Location = New System.Drawing.Point(478, 389)
        Me._Label5_24.Name = "_Label5_24"
        Me._Label5_24.Size = New System.Drawing.Size(22, 16)
        Me._Label5_24.Text = "25"
        Me.Label1.SetIndex(Me._Label1_25, CType(25, Short))
        Me._Label1_25.Location = New System.Drawing.Point(502, 389)
        Me._Label1_25.Name = "_Label1_25"
        Me._Label1_25.Size = New System.Drawing.Size(110, 16)
        Me._Label1_25.Text = "Kitapçık"
        Me.Text2.SetIndex(Me._Text2_48, CType(48, Short))
        Me._Text2_48.Location = New System.Drawing.Point(614, 386)
        Me._Text2_48.Name = "_Text2_48"
        Me._Text2_48.Size = New System.Drawing.Size(56, 20)
        Me._Text2_48.TabIndex = 57
        Me.Text2.SetIndex(Me._Text2_49, CType(49, Short))
        Me._Text2_49.Location = New System.Drawing.Point(674, 386)
        Me._Text2_49.Name = "_Text2_49"
        Me._Text2_49.Size = New System.Drawing.Size(56, 20)
        Me._Text2_49.TabIndex = 58
        Me.Label3.SetIndex(Me._Label3_24, CType(24, Short))
        Me._Label3_24.Location = New System.Drawing.Point(734, 389)
        Me._Label3_24.Name = "_Label3_24"
        Me._Label3_24.Size = New System.Drawing.Size(204, 16)
        Me._Label3_24.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.Command5.Location = New System.Drawing.Point(8, 438)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(180, 32)
        Me.Command5.TabIndex = 59
        Me.Command5.Text = "Optik Form Sırası"
        Me.Command2.Location = New System.Drawing.Point(198, 438)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(180, 32)
        Me.Command2.TabIndex = 60
        Me.Command2.Text = "Değerlendir"
        Me.Command6.Location = New System.Drawing.Point(388, 438)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(180, 32)
        Me.Command6.TabIndex = 61
        Me.Command6.Text = "Cevap Anahtarı Olarak Ata"
        Me.Command3.Location = New System.Drawing.Point(738, 438)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(180, 32)
        Me.Command3.TabIndex = 62
        Me.Command3.Text = "Çıkış"
        Me.Frame13.Location = New System.Drawing.Point(240, 120)
        Me.Frame13.Name = "Frame13"
        Me.Frame13.Size = New System.Drawing.Size(450, 300)
        Me.Frame13.Text = "Excel aktarımı"
        Me.Frame13.Visible = False
        Me.Frame13.Controls.Add(Me.Label9)
        Me.Frame13.Controls.Add(Me.Combo12)
        Me.Frame13.Controls.Add(Me.Label10)
        Me.Frame13.Controls.Add(Me.ComboBox7)
        Me.Frame13.Controls.Add(Me.GroupBox1)
        Me.Frame13.Controls.Add(Me.GroupBox2)
        Me.Frame13.Controls.Add(Me.GroupBox3)
        Me.Frame13.Controls.Add(Me.Command44)
        Me.Frame13.Controls.Add(Me.Command45)
        Me.Label9.Location = New System.Drawing.Point(10, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(118, 16)
        Me.Label9.Text = "Optik Form'dan"
        Me.Combo12.Location = New System.Drawing.Point(130, 20)
        Me.Combo12.Name = "Combo12"
        Me.Combo12.Size = New System.Drawing.Size(300, 21)
        Me.Combo12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label10.Location = New System.Drawing.Point(10, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(118, 16)
        Me.Label10.Text = "Excel'den"
        Me.ComboBox7.Location = New System.Drawing.Point(130, 48)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(300, 21)
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBox1.Location = New System.Drawing.Point(10, 78)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(430, 50)
        Me.GroupBox1.Text = "1. Alan"
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.ComboBox2)
        Me.ComboBox1.Location = New System.Drawing.Point(10, 18)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Location = New System.Drawing.Point(218, 18)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBox2.Location = New System.Drawing.Point(10, 132)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(430, 50)
        Me.GroupBox2.Text = "2. Alan"
        Me.GroupBox2.Controls.Add(Me.ComboBox3)
        Me.GroupBox2.Controls.Add(Me.ComboBox4)
        Me.ComboBox3.Location = New System.Drawing.Point(10, 18)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Location = New System.Drawing.Point(218, 18)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBox3.Location = New System.Drawing.Point(10, 186)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(430, 50)
        Me.GroupBox3.Text = "3. Alan"
        Me.GroupBox3.Controls.Add(Me.ComboBox5)
        Me.GroupBox3.Controls.Add(Me.ComboBox6)
        Me.ComboBox5.Location = New System.Drawing.Point(10, 18)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.Location = New System.Drawing.Point(218, 18)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Command44.Location = New System.Drawing.Point(120, 250)
        Me.Command44.Name = "Command44"
        Me.Command44.Size = New System.Drawing.Size(100, 30)
        Me.Command44.Text = "Tamam"
        Me.Command45.Location = New System.Drawing.Point(230, 250)
        Me.Command45.Name = "Command45"
        Me.Command45.Size = New System.Drawing.Size(100, 30)
        Me.Command45.Text = "İptal"
        'transferD
        Me.ClientSize = New System.Drawing.Size(930, 482)
        Me.Controls.Add(Me.Frame13)
        Me.Controls.Add(Me._Label1_0)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me._Label6_0)
        Me.Controls.Add(Me._Label6_1)
        Me.Controls.Add(Me._Label6_2)
        Me.Controls.Add(Me._Label6_3)
        Me.Controls.Add(Me._Label6_4)
        Me.Controls.Add(Me._Label6_5)
        Me.Controls.Add(Me._Label6_6)
        Me.Controls.Add(Me._Label6_7)
        Me.Controls.Add(Me._Label6_8)
        Me.Controls.Add(Me._Label6_9)
        Me.Controls.Add(Me._Label6_10)
        Me.Controls.Add(Me._Label6_11)
        Me.Controls.Add(Me._Label6_12)
        Me.Controls.Add(Me._Label6_13)
        Me.Controls.Add(Me._Label6_14)
        Me.Controls.Add(Me._Label6_15)
        Me.Controls.Add(Me._Label6_16)
        Me.Controls.Add(Me._Label6_17)
        Me.Controls.Add(Me._Label6_18)
        Me.Controls.Add(Me._Label6_19)
        Me.Controls.Add(Me._Label6_20)
        Me.Controls.Add(Me._Label6_21)
        Me.Controls.Add(Me._Label6_22)
        Me.Controls.Add(Me._Label6_23)
        Me.Controls.Add(Me._Label6_24)
        Me.Controls.Add(Me._Label6_25)
        Me.Controls.Add(Me._Label6_26)
        Me.Controls.Add(Me._Label6_27)
        Me.Controls.Add(Me._Label6_28)
        Me.Controls.Add(Me._Label6_29)
        Me.Controls.Add(Me._Label6_30)
        Me.Controls.Add(Me._Label6_31)
        Me.Controls.Add(Me._Label6_32)
        Me.Controls.Add(Me._Label6_33)
        Me.Controls.Add(Me._Label6_34)
        Me.Controls.Add(Me._Label6_35)
        Me.Controls.Add(Me._Label6_36)
        Me.Controls.Add(Me._Label6_37)
        Me.Controls.Add(Me._Label6_38)
        Me.Controls.Add(Me._Label6_39)
        Me.Controls.Add(Me._Label6_40)
        Me.Controls.Add(Me._Label6_41)
        Me.Controls.Add(Me._Label6_42)
        Me.Controls.Add(Me._Label6_43)
        Me.Controls.Add(Me._Label6_44)
        Me.Controls.Add(Me._Label6_45)
        Me.Controls.Add(Me._Label6_46)
        Me.Controls.Add(Me._Label6_47)
        Me.Controls.Add(Me._Label6_48)
        Me.Controls.Add(Me._Label6_49)
        Me.Controls.Add(Me._Label6_50)
        Me.Controls.Add(Me._Label6_51)
        Me.Controls.Add(Me._Label6_52)
        Me.Controls.Add(Me._Label6_53)
        Me.Controls.Add(Me._Label6_54)
        Me.Controls.Add(Me._Label6_55)
        Me.Controls.Add(Me._Label6_56)
        Me.Controls.Add(Me._Label6_57)
        Me.Controls.Add(Me._Label6_58)
        Me.Controls.Add(Me._Label6_59)
        Me.Controls.Add(Me._Label6_60)
        Me.Controls.Add(Me._Label6_61)
        Me.Controls.Add(Me._Label6_62)
        Me.Controls.Add(Me._Label6_63)
        Me.Controls.Add(Me._Label6_64)
        Me.Controls.Add(Me._Label6_65)
        Me.Controls.Add(Me._Label6_66)
        Me.Controls.Add(Me._Label6_67)
        Me.Controls.Add(Me._Label6_68)
        Me.Controls.Add(Me._Label6_69)
        Me.Controls.Add(Me.HScroll1)
        Me.Controls.Add(Me._Label4_0)
        Me.Controls.Add(Me._Label4_1)
        Me.Controls.Add(Me._Label4_2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me._Label5_0)
        Me.Controls.Add(Me._Label1_1)
        Me.Controls.Add(Me._Text2_0)
        Me.Controls.Add(Me._Text2_1)
        Me.Controls.Add(Me._Label3_0)
        Me.Controls.Add(Me._Label5_1)
        Me.Controls.Add(Me._Label1_2)
        Me.Controls.Add(Me._Text2_2)
        Me.Controls.Add(Me._Text2_3)
        Me.Controls.Add(Me._Label3_1)
        Me.Controls.Add(Me._Label5_2)
        Me.Controls.Add(Me._Label1_3)
        Me.Controls.Add(Me._Text2_4)
        Me.Controls.Add(Me._Text2_5)
        Me.Controls.Add(Me._Label3_2)
        Me.Controls.Add(Me._Label5_3)
        Me.Controls.Add(Me._Label1_4)
        Me.Controls.Add(Me._Text2_6)
        Me.Controls.Add(Me._Text2_7)
        Me.Controls.Add(Me._Label3_3)
        Me.Controls.Add(Me._Label5_4)
        Me.Controls.Add(Me._Label1_5)
        Me.Controls.Add(Me._Text2_8)
        Me.Controls.Add(Me._Text2_9)
        Me.Controls.Add(Me._Label3_4)
        Me.Controls.Add(Me._Label5_5)
        Me.Controls.Add(Me._Label1_6)
        Me.Controls.Add(Me._Text2_10)
        Me.Controls.Add(Me._Text2_11)
        Me.Controls.Add(Me._Label3_5)
        Me.Controls.Add(Me._Label5_6)
        Me.Controls.Add(Me._Label1_7)
        Me.Controls.Add(Me._Text2_12)
        Me.Controls.Add(Me._Text2_13)
        Me.Controls.Add(Me._Label3_6)
        Me.Controls.Add(Me._Label5_7)
        Me.Controls.Add(Me._Label1_8)
        Me.Controls.Add(Me._Text2_14)
        Me.Controls.Add(Me._Text2_15)
        Me.Controls.Add(Me._Label3_7)
        Me.Controls.Add(Me._Label5_8)
        Me.Controls.Add(Me._Label1_9)
        Me.Controls.Add(Me._Text2_16)
        Me.Controls.Add(Me._Text2_17)
        Me.Controls.Add(Me._Label3_8)
        Me.Controls.Add(Me._Label5_9)
        Me.Controls.Add(Me._Label1_10)
        Me.Controls.Add(Me._Text2_18)
        Me.Controls.Add(Me._Text2_19)
        Me.Controls.Add(Me._Label3_9)
        Me.Controls.Add(Me._Label5_10)
        Me.Controls.Add(Me._Label1_11)
        Me.Controls.Add(Me._Text2_20)
        Me.Controls.Add(Me._Text2_21)
        Me.Controls.Add(Me._Label3_10)
        Me.Controls.Add(Me._Label5_11)
        Me.Controls.Add(Me._Label1_12)
        Me.Controls.Add(Me._Text2_22)
        Me.Controls.Add(Me._Text2_23)
        Me.Controls.Add(Me._Label3_11)
        Me.Controls.Add(Me._Label5_12)
        Me.Controls.Add(Me._Label1_13)
        Me.Controls.Add(Me._Text2_24)
        Me.Controls.Add(Me._Text2_25)
        Me.Controls.Add(Me._Label3_12)
        Me.Controls.Add(Me._Label5_13)
        Me.Controls.Add(Me._Label1_14)
        Me.Controls.Add(Me._Text2_26)
        Me.Controls.Add(Me._Text2_27)
        Me.Controls.Add(Me._Label3_13)
        Me.Controls.Add(Me._Label5_14)
        Me.Controls.Add(Me._Label1_15)
        Me.Controls.Add(Me._Text2_28)
        Me.Controls.Add(Me._Text2_29)
        Me.Controls.Add(Me._Label3_14)
        Me.Controls.Add(Me._Label5_15)
        Me.Controls.Add(Me._Label1_16)
        Me.Controls.Add(Me._Text2_30)
        Me.Controls.Add(Me._Text2_31)
        Me.Controls.Add(Me._Label3_15)
        Me.Controls.Add(Me._Label5_16)
        Me.Controls.Add(Me._Label1_17)
        Me.Controls.Add(Me._Text2_32)
        Me.Controls.Add(Me._Text2_33)
        Me.Controls.Add(Me._Label3_16)
        Me.Controls.Add(Me._Label5_17)
        Me.Controls.Add(Me._Label1_18)
        Me.Controls.Add(Me._Text2_34)
        Me.Controls.Add(Me._Text2_35)
        Me.Controls.Add(Me._Label3_17)
        Me.Controls.Add(Me._Label5_18)
        Me.Controls.Add(Me._Label1_19)
        Me.Controls.Add(Me._Text2_36)
        Me.Controls.Add(Me._Text2_37)
        Me.Controls.Add(Me._Label3_18)
        Me.Controls.Add(Me._Label5_19)
        Me.Controls.Add(Me._Label1_20)
        Me.Controls.Add(Me._Text2_38)
        Me.Controls.Add(Me._Text2_39)
        Me.Controls.Add(Me._Label3_19)
        Me.Controls.Add(Me._Label5_20)
        Me.Controls.Add(Me._Label1_21)
        Me.Controls.Add(Me._Text2_40)
        Me.Controls.Add(Me._Text2_41)
        Me.Controls.Add(Me._Label3_20)
        Me.Controls.Add(Me._Label5_21)
        Me.Controls.Add(Me._Label1_22)
        Me.Controls.Add(Me._Text2_42)
        Me.Controls.Add(Me._Text2_43)
        Me.Controls.Add(Me._Label3_21)
        Me.Controls.Add(Me._Label5_22)
        Me.Controls.Add(Me._Label1_23)
        Me.Controls.Add(Me._Text2_44)
        Me.Controls.Add(Me._Text2_45)
        Me.Controls.Add(Me._Label3_22)
        Me.Controls.Add(Me._Label5_23)
        Me.Controls.Add(Me._Label1_24)
        Me.Controls.Add(Me._Text2_46)
        Me.Controls.Add(Me._Text2_47)
        Me.Controls.Add(Me._Label3_23)
        Me.Controls.Add(Me._Label5_24)
        Me.Controls.Add(Me._Label1_25)
        Me.Controls.Add(Me._Text2_48)
        Me.Controls.Add(Me._Text2_49)
        Me.Controls.Add(Me._Label3_24)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command6)
        Me.Controls.Add(Me.Command3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "transferD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Değerlendirme"
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Option1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Text2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Frame13.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub


End Class
