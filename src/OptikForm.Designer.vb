Partial Class OptikForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptikForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBo1 = New System.Windows.Forms.ComboBox()
        Me.TextBo1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBo2 = New System.Windows.Forms.TextBox()
        Me.ComboBo2 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBo3 = New System.Windows.Forms.TextBox()
        Me.ComboBo3 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBo4 = New System.Windows.Forms.TextBox()
        Me.ComboBo4 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBo5 = New System.Windows.Forms.TextBox()
        Me.ComboBo5 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBo10 = New System.Windows.Forms.TextBox()
        Me.ComboBo10 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBo9 = New System.Windows.Forms.TextBox()
        Me.ComboBo9 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBo8 = New System.Windows.Forms.TextBox()
        Me.ComboBo8 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBo7 = New System.Windows.Forms.TextBox()
        Me.ComboBo7 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBo6 = New System.Windows.Forms.TextBox()
        Me.ComboBo6 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBo15 = New System.Windows.Forms.TextBox()
        Me.ComboBo15 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBo14 = New System.Windows.Forms.TextBox()
        Me.ComboBo14 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBo13 = New System.Windows.Forms.TextBox()
        Me.ComboBo13 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextBo12 = New System.Windows.Forms.TextBox()
        Me.ComboBo12 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBo11 = New System.Windows.Forms.TextBox()
        Me.ComboBo11 = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBo20 = New System.Windows.Forms.TextBox()
        Me.ComboBo20 = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBo19 = New System.Windows.Forms.TextBox()
        Me.ComboBo19 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBo18 = New System.Windows.Forms.TextBox()
        Me.ComboBo18 = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBo17 = New System.Windows.Forms.TextBox()
        Me.ComboBo17 = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBo16 = New System.Windows.Forms.TextBox()
        Me.ComboBo16 = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBo25 = New System.Windows.Forms.TextBox()
        Me.ComboBo25 = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBo24 = New System.Windows.Forms.TextBox()
        Me.ComboBo24 = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBo23 = New System.Windows.Forms.TextBox()
        Me.ComboBo23 = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBo22 = New System.Windows.Forms.TextBox()
        Me.ComboBo22 = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBo21 = New System.Windows.Forms.TextBox()
        Me.ComboBo21 = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.ComboBox26 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.ComboBox11 = New System.Windows.Forms.ComboBox()
        Me.ComboBox12 = New System.Windows.Forms.ComboBox()
        Me.ComboBox13 = New System.Windows.Forms.ComboBox()
        Me.ComboBox14 = New System.Windows.Forms.ComboBox()
        Me.ComboBox15 = New System.Windows.Forms.ComboBox()
        Me.ComboBox16 = New System.Windows.Forms.ComboBox()
        Me.ComboBox17 = New System.Windows.Forms.ComboBox()
        Me.ComboBox18 = New System.Windows.Forms.ComboBox()
        Me.ComboBox19 = New System.Windows.Forms.ComboBox()
        Me.ComboBox20 = New System.Windows.Forms.ComboBox()
        Me.ComboBox21 = New System.Windows.Forms.ComboBox()
        Me.ComboBox22 = New System.Windows.Forms.ComboBox()
        Me.ComboBox23 = New System.Windows.Forms.ComboBox()
        Me.ComboBox24 = New System.Windows.Forms.ComboBox()
        Me.ComboBox25 = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.CheckBox17 = New System.Windows.Forms.CheckBox()
        Me.CheckBox18 = New System.Windows.Forms.CheckBox()
        Me.CheckBox19 = New System.Windows.Forms.CheckBox()
        Me.CheckBox20 = New System.Windows.Forms.CheckBox()
        Me.CheckBox21 = New System.Windows.Forms.CheckBox()
        Me.CheckBox22 = New System.Windows.Forms.CheckBox()
        Me.CheckBox23 = New System.Windows.Forms.CheckBox()
        Me.CheckBox24 = New System.Windows.Forms.CheckBox()
        Me.CheckBox25 = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "01. Alan"
        'ComboBo1
        Me.ComboBo1.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo1.FormattingEnabled = True
        Me.ComboBo1.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo1.Location = New System.Drawing.Point(94, 66)
        Me.ComboBo1.Name = "ComboBo1"
        Me.ComboBo1.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo1.Sorted = True
        Me.ComboBo1.TabIndex = 1
        'TextBo1
        Me.TextBo1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo1.Location = New System.Drawing.Point(328, 66)
        Me.TextBo1.Name = "TextBo1"
        Me.TextBo1.Size = New System.Drawing.Size(79, 23)
        Me.TextBo1.TabIndex = 2
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(91, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Alan Adı"
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(325, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Uzunluk"
        'TextBo2
        Me.TextBo2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo2.Location = New System.Drawing.Point(328, 96)
        Me.TextBo2.Name = "TextBo2"
        Me.TextBo2.Size = New System.Drawing.Size(79, 23)
        Me.TextBo2.TabIndex = 7
        'ComboBo2
        Me.ComboBo2.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo2.FormattingEnabled = True
        Me.ComboBo2.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo2.Location = New System.Drawing.Point(94, 96)
        Me.ComboBo2.Name = "ComboBo2"
        Me.ComboBo2.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo2.Sorted = True
        Me.ComboBo2.TabIndex = 6
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "02. Alan"
        'TextBo3
        Me.TextBo3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo3.Location = New System.Drawing.Point(328, 126)
        Me.TextBo3.Name = "TextBo3"
        Me.TextBo3.Size = New System.Drawing.Size(79, 23)
        Me.TextBo3.TabIndex = 10
        'ComboBo3
        Me.ComboBo3.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo3.FormattingEnabled = True
        Me.ComboBo3.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo3.Location = New System.Drawing.Point(94, 126)
        Me.ComboBo3.Name = "ComboBo3"
        Me.ComboBo3.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo3.Sorted = True
        Me.ComboBo3.TabIndex = 9
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "03. Alan"
        'TextBo4
        Me.TextBo4.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo4.Location = New System.Drawing.Point(328, 156)
        Me.TextBo4.Name = "TextBo4"
        Me.TextBo4.Size = New System.Drawing.Size(79, 23)
        Me.TextBo4.TabIndex = 13
        'ComboBo4
        Me.ComboBo4.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo4.FormattingEnabled = True
        Me.ComboBo4.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo4.Location = New System.Drawing.Point(94, 156)
        Me.ComboBo4.Name = "ComboBo4"
        Me.ComboBo4.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo4.Sorted = True
        Me.ComboBo4.TabIndex = 12
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 156)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "04. Alan"
        'TextBo5
        Me.TextBo5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo5.Location = New System.Drawing.Point(328, 186)
        Me.TextBo5.Name = "TextBo5"
        Me.TextBo5.Size = New System.Drawing.Size(79, 23)
        Me.TextBo5.TabIndex = 16
        'ComboBo5
        Me.ComboBo5.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo5.FormattingEnabled = True
        Me.ComboBo5.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo5.Location = New System.Drawing.Point(94, 186)
        Me.ComboBo5.Name = "ComboBo5"
        Me.ComboBo5.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo5.Sorted = True
        Me.ComboBo5.TabIndex = 15
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 186)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 16)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "05. Alan"
        'TextBo10
        Me.TextBo10.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo10.Location = New System.Drawing.Point(328, 336)
        Me.TextBo10.Name = "TextBo10"
        Me.TextBo10.Size = New System.Drawing.Size(79, 23)
        Me.TextBo10.TabIndex = 31
        'ComboBo10
        Me.ComboBo10.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo10.FormattingEnabled = True
        Me.ComboBo10.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo10.Location = New System.Drawing.Point(94, 336)
        Me.ComboBo10.Name = "ComboBo10"
        Me.ComboBo10.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo10.Sorted = True
        Me.ComboBo10.TabIndex = 30
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 336)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 16)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "10. Alan"
        'TextBo9
        Me.TextBo9.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo9.Location = New System.Drawing.Point(328, 306)
        Me.TextBo9.Name = "TextBo9"
        Me.TextBo9.Size = New System.Drawing.Size(79, 23)
        Me.TextBo9.TabIndex = 28
        'ComboBo9
        Me.ComboBo9.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo9.FormattingEnabled = True
        Me.ComboBo9.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo9.Location = New System.Drawing.Point(94, 306)
        Me.ComboBo9.Name = "ComboBo9"
        Me.ComboBo9.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo9.Sorted = True
        Me.ComboBo9.TabIndex = 27
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 306)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 16)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "09. Alan"
        'TextBo8
        Me.TextBo8.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo8.Location = New System.Drawing.Point(328, 276)
        Me.TextBo8.Name = "TextBo8"
        Me.TextBo8.Size = New System.Drawing.Size(79, 23)
        Me.TextBo8.TabIndex = 25
        'ComboBo8
        Me.ComboBo8.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo8.FormattingEnabled = True
        Me.ComboBo8.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo8.Location = New System.Drawing.Point(94, 276)
        Me.ComboBo8.Name = "ComboBo8"
        Me.ComboBo8.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo8.Sorted = True
        Me.ComboBo8.TabIndex = 24
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 276)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 16)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "08. Alan"
        'TextBo7
        Me.TextBo7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo7.Location = New System.Drawing.Point(328, 246)
        Me.TextBo7.Name = "TextBo7"
        Me.TextBo7.Size = New System.Drawing.Size(79, 23)
        Me.TextBo7.TabIndex = 22
        'ComboBo7
        Me.ComboBo7.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo7.FormattingEnabled = True
        Me.ComboBo7.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo7.Location = New System.Drawing.Point(94, 246)
        Me.ComboBo7.Name = "ComboBo7"
        Me.ComboBo7.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo7.Sorted = True
        Me.ComboBo7.TabIndex = 21
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(11, 246)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(58, 16)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "07. Alan"
        'TextBo6
        Me.TextBo6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo6.Location = New System.Drawing.Point(328, 216)
        Me.TextBo6.Name = "TextBo6"
        Me.TextBo6.Size = New System.Drawing.Size(79, 23)
        Me.TextBo6.TabIndex = 19
        'ComboBo6
        Me.ComboBo6.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo6.FormattingEnabled = True
        Me.ComboBo6.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo6.Location = New System.Drawing.Point(94, 216)
        Me.ComboBo6.Name = "ComboBo6"
        Me.ComboBo6.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo6.Sorted = True
        Me.ComboBo6.TabIndex = 18
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(11, 216)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 16)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "06. Alan"
        'TextBo15
        Me.TextBo15.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo15.Location = New System.Drawing.Point(328, 486)
        Me.TextBo15.Name = "TextBo15"
        Me.TextBo15.Size = New System.Drawing.Size(79, 23)
        Me.TextBo15.TabIndex = 46
        'ComboBo15
        Me.ComboBo15.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo15.FormattingEnabled = True
        Me.ComboBo15.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo15.Location = New System.Drawing.Point(94, 486)
        Me.ComboBo15.Name = "ComboBo15"
        Me.ComboBo15.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo15.Sorted = True
        Me.ComboBo15.TabIndex = 45
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(11, 486)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(58, 16)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "15. Alan"
        'TextBo14
        Me.TextBo14.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo14.Location = New System.Drawing.Point(328, 456)
        Me.TextBo14.Name = "TextBo14"
        Me.TextBo14.Size = New System.Drawing.Size(79, 23)
        Me.TextBo14.TabIndex = 43
        'ComboBo14
        Me.ComboBo14.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo14.FormattingEnabled = True
        Me.ComboBo14.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo14.Location = New System.Drawing.Point(94, 456)
        Me.ComboBo14.Name = "ComboBo14"
        Me.ComboBo14.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo14.Sorted = True
        Me.ComboBo14.TabIndex = 42
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(11, 456)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(58, 16)
        Me.Label14.TabIndex = 41
        Me.Label14.Text = "14. Alan"
        'TextBo13
        Me.TextBo13.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo13.Location = New System.Drawing.Point(328, 426)
        Me.TextBo13.Name = "TextBo13"
        Me.TextBo13.Size = New System.Drawing.Size(79, 23)
        Me.TextBo13.TabIndex = 40
        'ComboBo13
        Me.ComboBo13.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo13.FormattingEnabled = True
        Me.ComboBo13.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo13.Location = New System.Drawing.Point(94, 426)
        Me.ComboBo13.Name = "ComboBo13"
        Me.ComboBo13.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo13.Sorted = True
        Me.ComboBo13.TabIndex = 39
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(11, 426)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(58, 16)
        Me.Label15.TabIndex = 38
        Me.Label15.Text = "13. Alan"
        'TextBo12
        Me.TextBo12.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo12.Location = New System.Drawing.Point(328, 396)
        Me.TextBo12.Name = "TextBo12"
        Me.TextBo12.Size = New System.Drawing.Size(79, 23)
        Me.TextBo12.TabIndex = 37
        'ComboBo12
        Me.ComboBo12.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo12.FormattingEnabled = True
        Me.ComboBo12.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo12.Location = New System.Drawing.Point(94, 396)
        Me.ComboBo12.Name = "ComboBo12"
        Me.ComboBo12.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo12.Sorted = True
        Me.ComboBo12.TabIndex = 36
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(11, 396)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(58, 16)
        Me.Label16.TabIndex = 35
        Me.Label16.Text = "12. Alan"
        'TextBo11
        Me.TextBo11.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo11.Location = New System.Drawing.Point(328, 366)
        Me.TextBo11.Name = "TextBo11"
        Me.TextBo11.Size = New System.Drawing.Size(79, 23)
        Me.TextBo11.TabIndex = 34
        'ComboBo11
        Me.ComboBo11.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo11.FormattingEnabled = True
        Me.ComboBo11.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo11.Location = New System.Drawing.Point(94, 366)
        Me.ComboBo11.Name = "ComboBo11"
        Me.ComboBo11.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo11.Sorted = True
        Me.ComboBo11.TabIndex = 33
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(11, 366)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(57, 16)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "11. Alan"
        'TextBo20
        Me.TextBo20.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo20.Location = New System.Drawing.Point(946, 186)
        Me.TextBo20.Name = "TextBo20"
        Me.TextBo20.Size = New System.Drawing.Size(79, 23)
        Me.TextBo20.TabIndex = 61
        'ComboBo20
        Me.ComboBo20.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo20.FormattingEnabled = True
        Me.ComboBo20.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo20.Location = New System.Drawing.Point(712, 186)
        Me.ComboBo20.Name = "ComboBo20"
        Me.ComboBo20.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo20.Sorted = True
        Me.ComboBo20.TabIndex = 60
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(629, 186)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(58, 16)
        Me.Label18.TabIndex = 59
        Me.Label18.Text = "20. Alan"
        'TextBo19
        Me.TextBo19.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo19.Location = New System.Drawing.Point(946, 156)
        Me.TextBo19.Name = "TextBo19"
        Me.TextBo19.Size = New System.Drawing.Size(79, 23)
        Me.TextBo19.TabIndex = 58
        'ComboBo19
        Me.ComboBo19.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo19.FormattingEnabled = True
        Me.ComboBo19.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo19.Location = New System.Drawing.Point(712, 156)
        Me.ComboBo19.Name = "ComboBo19"
        Me.ComboBo19.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo19.Sorted = True
        Me.ComboBo19.TabIndex = 57
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(629, 156)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(58, 16)
        Me.Label19.TabIndex = 56
        Me.Label19.Text = "19. Alan"
        'TextBo18
        Me.TextBo18.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo18.Location = New System.Drawing.Point(946, 126)
        Me.TextBo18.Name = "TextBo18"
        Me.TextBo18.Size = New System.Drawing.Size(79, 23)
        Me.TextBo18.TabIndex = 55
        'ComboBo18
        Me.ComboBo18.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo18.FormattingEnabled = True
        Me.ComboBo18.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo18.Location = New System.Drawing.Point(712, 126)
        Me.ComboBo18.Name = "ComboBo18"
        Me.ComboBo18.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo18.Sorted = True
        Me.ComboBo18.TabIndex = 54
        'Label20
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(629, 126)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(58, 16)
        Me.Label20.TabIndex = 53
        Me.Label20.Text = "18. Alan"
        'TextBo17
        Me.TextBo17.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo17.Location = New System.Drawing.Point(946, 96)
        Me.TextBo17.Name = "TextBo17"
        Me.TextBo17.Size = New System.Drawing.Size(79, 23)
        Me.TextBo17.TabIndex = 52
        'ComboBo17
        Me.ComboBo17.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo17.FormattingEnabled = True
        Me.ComboBo17.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo17.Location = New System.Drawing.Point(712, 96)
        Me.ComboBo17.Name = "ComboBo17"
        Me.ComboBo17.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo17.Sorted = True
        Me.ComboBo17.TabIndex = 51
        'Label21
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(629, 96)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(58, 16)
        Me.Label21.TabIndex = 50
        Me.Label21.Text = "17. Alan"
        'TextBo16
        Me.TextBo16.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo16.Location = New System.Drawing.Point(946, 66)
        Me.TextBo16.Name = "TextBo16"
        Me.TextBo16.Size = New System.Drawing.Size(79, 23)
        Me.TextBo16.TabIndex = 49
        'ComboBo16
        Me.ComboBo16.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo16.FormattingEnabled = True
        Me.ComboBo16.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo16.Location = New System.Drawing.Point(712, 66)
        Me.ComboBo16.Name = "ComboBo16"
        Me.ComboBo16.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo16.Sorted = True
        Me.ComboBo16.TabIndex = 48
        'Label22
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(629, 66)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(58, 16)
        Me.Label22.TabIndex = 47
        Me.Label22.Text = "16. Alan"
        'TextBo25
        Me.TextBo25.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo25.Location = New System.Drawing.Point(946, 336)
        Me.TextBo25.Name = "TextBo25"
        Me.TextBo25.Size = New System.Drawing.Size(79, 23)
        Me.TextBo25.TabIndex = 76
        'ComboBo25
        Me.ComboBo25.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo25.FormattingEnabled = True
        Me.ComboBo25.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo25.Location = New System.Drawing.Point(712, 336)
        Me.ComboBo25.Name = "ComboBo25"
        Me.ComboBo25.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo25.Sorted = True
        Me.ComboBo25.TabIndex = 75
        'Label23
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(629, 336)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 16)
        Me.Label23.TabIndex = 74
        Me.Label23.Text = "25. Alan"
        'TextBo24
        Me.TextBo24.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo24.Location = New System.Drawing.Point(946, 306)
        Me.TextBo24.Name = "TextBo24"
        Me.TextBo24.Size = New System.Drawing.Size(79, 23)
        Me.TextBo24.TabIndex = 73
        'ComboBo24
        Me.ComboBo24.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo24.FormattingEnabled = True
        Me.ComboBo24.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo24.Location = New System.Drawing.Point(712, 306)
        Me.ComboBo24.Name = "ComboBo24"
        Me.ComboBo24.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo24.Sorted = True
        Me.ComboBo24.TabIndex = 72
        'Label24
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(629, 306)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(58, 16)
        Me.Label24.TabIndex = 71
        Me.Label24.Text = "24. Alan"
        'TextBo23
        Me.TextBo23.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo23.Location = New System.Drawing.Point(946, 276)
        Me.TextBo23.Name = "TextBo23"
        Me.TextBo23.Size = New System.Drawing.Size(79, 23)
        Me.TextBo23.TabIndex = 70
        'ComboBo23
        Me.ComboBo23.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo23.FormattingEnabled = True
        Me.ComboBo23.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo23.Location = New System.Drawing.Point(712, 276)
        Me.ComboBo23.Name = "ComboBo23"
        Me.ComboBo23.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo23.Sorted = True
        Me.ComboBo23.TabIndex = 69
        'Label25
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(629, 276)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(58, 16)
        Me.Label25.TabIndex = 68
        Me.Label25.Text = "23. Alan"
        'TextBo22
        Me.TextBo22.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo22.Location = New System.Drawing.Point(946, 246)
        Me.TextBo22.Name = "TextBo22"
        Me.TextBo22.Size = New System.Drawing.Size(79, 23)
        Me.TextBo22.TabIndex = 67
        'ComboBo22
        Me.ComboBo22.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo22.FormattingEnabled = True
        Me.ComboBo22.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo22.Location = New System.Drawing.Point(712, 246)
        Me.ComboBo22.Name = "ComboBo22"
        Me.ComboBo22.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo22.Sorted = True
        Me.ComboBo22.TabIndex = 66
        'Label26
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(629, 246)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(58, 16)
        Me.Label26.TabIndex = 65
        Me.Label26.Text = "22. Alan"
        'TextBo21
        Me.TextBo21.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBo21.Location = New System.Drawing.Point(946, 216)
        Me.TextBo21.Name = "TextBo21"
        Me.TextBo21.Size = New System.Drawing.Size(79, 23)
        Me.TextBo21.TabIndex = 64
        'ComboBo21
        Me.ComboBo21.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ComboBo21.FormattingEnabled = True
        Me.ComboBo21.Items.AddRange(New Object() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"})
        Me.ComboBo21.Location = New System.Drawing.Point(712, 216)
        Me.ComboBo21.Name = "ComboBo21"
        Me.ComboBo21.Size = New System.Drawing.Size(214, 24)
        Me.ComboBo21.Sorted = True
        Me.ComboBo21.TabIndex = 63
        'Label27
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(629, 216)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(58, 16)
        Me.Label27.TabIndex = 62
        Me.Label27.Text = "21. Alan"
        'Label28
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(12, 9)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(120, 16)
        Me.Label28.TabIndex = 77
        Me.Label28.Text = "Optik Form Çeşidi"
        'ComboBox26
        Me.ComboBox26.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox26.FormattingEnabled = True
        Me.ComboBox26.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.ComboBox26.Location = New System.Drawing.Point(181, 6)
        Me.ComboBox26.Name = "ComboBox26"
        Me.ComboBox26.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox26.TabIndex = 0
        'Button1
        Me.Button1.Location = New System.Drawing.Point(712, 366)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(214, 54)
        Me.Button1.TabIndex = 78
        Me.Button1.Text = "Kaydet"
        Me.Button1.UseVisualStyleBackColor = True
        'Button2
        Me.Button2.Location = New System.Drawing.Point(712, 426)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(214, 54)
        Me.Button2.TabIndex = 79
        Me.Button2.Text = "Çıkış"
        Me.Button2.UseVisualStyleBackColor = True
        'Label29
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label29.Location = New System.Drawing.Point(259, 9)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(349, 16)
        Me.Label29.TabIndex = 80
        Me.Label29.Text = "Kitapçık Türü ve Cevaplar buradan seçilmeyecek"
        'Label30
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(708, 42)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(58, 16)
        Me.Label30.TabIndex = 106
        Me.Label30.Text = "Alan Adı"
        'Label31
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(942, 42)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(56, 16)
        Me.Label31.TabIndex = 107
        Me.Label31.Text = "Uzunluk"
        'Label32
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(409, 42)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(65, 16)
        Me.Label32.TabIndex = 108
        Me.Label32.Text = "Kod Dos."
        'Label33
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(1027, 42)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(65, 16)
        Me.Label33.TabIndex = 109
        Me.Label33.Text = "Kod Dos."
        'ComboBox1
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox1.Location = New System.Drawing.Point(413, 66)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox1.TabIndex = 110
        'ComboBox2
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox2.Location = New System.Drawing.Point(413, 96)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox2.TabIndex = 111
        'ComboBox3
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox3.Location = New System.Drawing.Point(413, 126)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox3.TabIndex = 112
        'ComboBox4
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox4.Location = New System.Drawing.Point(413, 156)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox4.TabIndex = 113
        'ComboBox5
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox5.Location = New System.Drawing.Point(413, 186)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox5.TabIndex = 114
        'ComboBox6
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox6.Location = New System.Drawing.Point(413, 216)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox6.TabIndex = 115
        'ComboBox7
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox7.Location = New System.Drawing.Point(413, 246)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox7.TabIndex = 116
        'ComboBox8
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox8.Location = New System.Drawing.Point(413, 276)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox8.TabIndex = 117
        'ComboBox9
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.FormattingEnabled = True
        Me.ComboBox9.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox9.Location = New System.Drawing.Point(413, 306)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox9.TabIndex = 118
        'ComboBox10
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.FormattingEnabled = True
        Me.ComboBox10.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox10.Location = New System.Drawing.Point(413, 336)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox10.TabIndex = 119
        'ComboBox11
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox11.FormattingEnabled = True
        Me.ComboBox11.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox11.Location = New System.Drawing.Point(413, 366)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox11.TabIndex = 120
        'ComboBox12
        Me.ComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox12.FormattingEnabled = True
        Me.ComboBox12.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox12.Location = New System.Drawing.Point(413, 396)
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox12.TabIndex = 121
        'ComboBox13
        Me.ComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox13.FormattingEnabled = True
        Me.ComboBox13.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox13.Location = New System.Drawing.Point(413, 426)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox13.TabIndex = 122
        'ComboBox14
        Me.ComboBox14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox14.FormattingEnabled = True
        Me.ComboBox14.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox14.Location = New System.Drawing.Point(413, 456)
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox14.TabIndex = 123
        'ComboBox15
        Me.ComboBox15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox15.FormattingEnabled = True
        Me.ComboBox15.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox15.Location = New System.Drawing.Point(413, 486)
        Me.ComboBox15.Name = "ComboBox15"
        Me.ComboBox15.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox15.TabIndex = 124
        'ComboBox16
        Me.ComboBox16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox16.FormattingEnabled = True
        Me.ComboBox16.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox16.Location = New System.Drawing.Point(1031, 66)
        Me.ComboBox16.Name = "ComboBox16"
        Me.ComboBox16.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox16.TabIndex = 125
        'ComboBox17
        Me.ComboBox17.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox17.FormattingEnabled = True
        Me.ComboBox17.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox17.Location = New System.Drawing.Point(1031, 96)
        Me.ComboBox17.Name = "ComboBox17"
        Me.ComboBox17.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox17.TabIndex = 126
        'ComboBox18
        Me.ComboBox18.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox18.FormattingEnabled = True
        Me.ComboBox18.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox18.Location = New System.Drawing.Point(1031, 126)
        Me.ComboBox18.Name = "ComboBox18"
        Me.ComboBox18.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox18.TabIndex = 127
        'ComboBox19
        Me.ComboBox19.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox19.FormattingEnabled = True
        Me.ComboBox19.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox19.Location = New System.Drawing.Point(1031, 156)
        Me.ComboBox19.Name = "ComboBox19"
        Me.ComboBox19.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox19.TabIndex = 128
        'ComboBox20
        Me.ComboBox20.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox20.FormattingEnabled = True
        Me.ComboBox20.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox20.Location = New System.Drawing.Point(1031, 186)
        Me.ComboBox20.Name = "ComboBox20"
        Me.ComboBox20.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox20.TabIndex = 129
        'ComboBox21
        Me.ComboBox21.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox21.FormattingEnabled = True
        Me.ComboBox21.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox21.Location = New System.Drawing.Point(1031, 216)
        Me.ComboBox21.Name = "ComboBox21"
        Me.ComboBox21.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox21.TabIndex = 130
        'ComboBox22
        Me.ComboBox22.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox22.FormattingEnabled = True
        Me.ComboBox22.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox22.Location = New System.Drawing.Point(1031, 246)
        Me.ComboBox22.Name = "ComboBox22"
        Me.ComboBox22.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox22.TabIndex = 131
        'ComboBox23
        Me.ComboBox23.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox23.FormattingEnabled = True
        Me.ComboBox23.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox23.Location = New System.Drawing.Point(1031, 276)
        Me.ComboBox23.Name = "ComboBox23"
        Me.ComboBox23.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox23.TabIndex = 132
        'ComboBox24
        Me.ComboBox24.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox24.FormattingEnabled = True
        Me.ComboBox24.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox24.Location = New System.Drawing.Point(1031, 306)
        Me.ComboBox24.Name = "ComboBox24"
        Me.ComboBox24.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox24.TabIndex = 133
        'ComboBox25
        Me.ComboBox25.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox25.FormattingEnabled = True
        Me.ComboBox25.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBox25.Location = New System.Drawing.Point(1031, 336)
        Me.ComboBox25.Name = "ComboBox25"
        Me.ComboBox25.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox25.TabIndex = 134
        'Button3
        Me.Button3.Location = New System.Drawing.Point(977, 386)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(126, 67)
        Me.Button3.TabIndex = 135
        Me.Button3.Text = "Kod Dosyalarını Boşalt"
        Me.Button3.UseVisualStyleBackColor = True
        'Label34
        Me.Label34.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label34.Location = New System.Drawing.Point(91, 530)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(415, 41)
        Me.Label34.TabIndex = 136
        Me.Label34.Text = "Değerlendirme esnasında Excel'den veri almak isterseniz Uzunluk bölümüne -1 yazın" &
    "ız. (Maksimum 3 alan.)"
        'TextBox1
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(834, 6)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(157, 23)
        Me.TextBox1.TabIndex = 137
        'Label35
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(727, 9)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(100, 16)
        Me.Label35.TabIndex = 138
        Me.Label35.Text = "Optik Form Adı"
        'CheckBox1
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(491, 71)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 139
        Me.CheckBox1.UseVisualStyleBackColor = True
        'CheckBox2
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(491, 101)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox2.TabIndex = 140
        Me.CheckBox2.UseVisualStyleBackColor = True
        'CheckBox3
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(491, 131)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox3.TabIndex = 141
        Me.CheckBox3.UseVisualStyleBackColor = True
        'CheckBox4
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(491, 161)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox4.TabIndex = 142
        Me.CheckBox4.UseVisualStyleBackColor = True
        'CheckBox5
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(491, 191)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox5.TabIndex = 143
        Me.CheckBox5.UseVisualStyleBackColor = True
        'CheckBox6
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(491, 221)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox6.TabIndex = 144
        Me.CheckBox6.UseVisualStyleBackColor = True
        'CheckBox7
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(491, 251)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox7.TabIndex = 145
        Me.CheckBox7.UseVisualStyleBackColor = True
        'CheckBox8
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(491, 281)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox8.TabIndex = 146
        Me.CheckBox8.UseVisualStyleBackColor = True
        'CheckBox9
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Location = New System.Drawing.Point(491, 311)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox9.TabIndex = 147
        Me.CheckBox9.UseVisualStyleBackColor = True
        'CheckBox10
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Location = New System.Drawing.Point(491, 341)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox10.TabIndex = 148
        Me.CheckBox10.UseVisualStyleBackColor = True
        'CheckBox11
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(491, 371)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox11.TabIndex = 149
        Me.CheckBox11.UseVisualStyleBackColor = True
        'CheckBox12
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(491, 401)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox12.TabIndex = 150
        Me.CheckBox12.UseVisualStyleBackColor = True
        'CheckBox13
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(491, 431)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox13.TabIndex = 151
        Me.CheckBox13.UseVisualStyleBackColor = True
        'CheckBox14
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Location = New System.Drawing.Point(491, 461)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox14.TabIndex = 152
        Me.CheckBox14.UseVisualStyleBackColor = True
        'CheckBox15
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Location = New System.Drawing.Point(491, 491)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox15.TabIndex = 153
        Me.CheckBox15.UseVisualStyleBackColor = True
        'CheckBox16
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.Location = New System.Drawing.Point(1109, 71)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox16.TabIndex = 154
        Me.CheckBox16.UseVisualStyleBackColor = True
        'CheckBox17
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.Location = New System.Drawing.Point(1109, 101)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox17.TabIndex = 155
        Me.CheckBox17.UseVisualStyleBackColor = True
        'CheckBox18
        Me.CheckBox18.AutoSize = True
        Me.CheckBox18.Location = New System.Drawing.Point(1109, 131)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox18.TabIndex = 156
        Me.CheckBox18.UseVisualStyleBackColor = True
        'CheckBox19
        Me.CheckBox19.AutoSize = True
        Me.CheckBox19.Location = New System.Drawing.Point(1109, 161)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox19.TabIndex = 157
        Me.CheckBox19.UseVisualStyleBackColor = True
        'CheckBox20
        Me.CheckBox20.AutoSize = True
        Me.CheckBox20.Location = New System.Drawing.Point(1109, 191)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox20.TabIndex = 158
        Me.CheckBox20.UseVisualStyleBackColor = True
        'CheckBox21
        Me.CheckBox21.AutoSize = True
        Me.CheckBox21.Location = New System.Drawing.Point(1109, 221)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox21.TabIndex = 159
        Me.CheckBox21.UseVisualStyleBackColor = True
        'CheckBox22
        Me.CheckBox22.AutoSize = True
        Me.CheckBox22.Location = New System.Drawing.Point(1109, 251)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox22.TabIndex = 160
        Me.CheckBox22.UseVisualStyleBackColor = True
        'CheckBox23
        Me.CheckBox23.AutoSize = True
        Me.CheckBox23.Location = New System.Drawing.Point(1109, 281)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox23.TabIndex = 161
        Me.CheckBox23.UseVisualStyleBackColor = True
        'CheckBox24
        Me.CheckBox24.AutoSize = True
        Me.CheckBox24.Location = New System.Drawing.Point(1109, 311)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox24.TabIndex = 162
        Me.CheckBox24.UseVisualStyleBackColor = True
        'CheckBox25
        Me.CheckBox25.AutoSize = True
        Me.CheckBox25.Location = New System.Drawing.Point(1109, 341)
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox25.TabIndex = 163
        Me.CheckBox25.UseVisualStyleBackColor = True
        'Label36
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(488, 42)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(70, 16)
        Me.Label36.TabIndex = 164
        Me.Label36.Text = "Test Kodu"
        'Label37
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(1106, 42)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(70, 16)
        Me.Label37.TabIndex = 165
        Me.Label37.Text = "Test Kodu"
        'Label38
        Me.Label38.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label38.Location = New System.Drawing.Point(91, 572)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(415, 41)
        Me.Label38.TabIndex = 166
        Me.Label38.Text = "Veritabanından veri almak isterseniz Uzunluk bölümüne -2 yazınız."
        'OptikForm
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1253, 622)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.CheckBox25)
        Me.Controls.Add(Me.CheckBox24)
        Me.Controls.Add(Me.CheckBox23)
        Me.Controls.Add(Me.CheckBox22)
        Me.Controls.Add(Me.CheckBox21)
        Me.Controls.Add(Me.CheckBox20)
        Me.Controls.Add(Me.CheckBox19)
        Me.Controls.Add(Me.CheckBox18)
        Me.Controls.Add(Me.CheckBox17)
        Me.Controls.Add(Me.CheckBox16)
        Me.Controls.Add(Me.CheckBox15)
        Me.Controls.Add(Me.CheckBox14)
        Me.Controls.Add(Me.CheckBox13)
        Me.Controls.Add(Me.CheckBox12)
        Me.Controls.Add(Me.CheckBox11)
        Me.Controls.Add(Me.CheckBox10)
        Me.Controls.Add(Me.CheckBox9)
        Me.Controls.Add(Me.CheckBox8)
        Me.Controls.Add(Me.CheckBox7)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ComboBox25)
        Me.Controls.Add(Me.ComboBox24)
        Me.Controls.Add(Me.ComboBox23)
        Me.Controls.Add(Me.ComboBox22)
        Me.Controls.Add(Me.ComboBox21)
        Me.Controls.Add(Me.ComboBox20)
        Me.Controls.Add(Me.ComboBox19)
        Me.Controls.Add(Me.ComboBox18)
        Me.Controls.Add(Me.ComboBox17)
        Me.Controls.Add(Me.ComboBox16)
        Me.Controls.Add(Me.ComboBox15)
        Me.Controls.Add(Me.ComboBox14)
        Me.Controls.Add(Me.ComboBox13)
        Me.Controls.Add(Me.ComboBox12)
        Me.Controls.Add(Me.ComboBox11)
        Me.Controls.Add(Me.ComboBox10)
        Me.Controls.Add(Me.ComboBox9)
        Me.Controls.Add(Me.ComboBox8)
        Me.Controls.Add(Me.ComboBox7)
        Me.Controls.Add(Me.ComboBox6)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboBox26)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.TextBo25)
        Me.Controls.Add(Me.ComboBo25)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.TextBo24)
        Me.Controls.Add(Me.ComboBo24)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.TextBo23)
        Me.Controls.Add(Me.ComboBo23)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.TextBo22)
        Me.Controls.Add(Me.ComboBo22)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.TextBo21)
        Me.Controls.Add(Me.ComboBo21)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.TextBo20)
        Me.Controls.Add(Me.ComboBo20)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TextBo19)
        Me.Controls.Add(Me.ComboBo19)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.TextBo18)
        Me.Controls.Add(Me.ComboBo18)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.TextBo17)
        Me.Controls.Add(Me.ComboBo17)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.TextBo16)
        Me.Controls.Add(Me.ComboBo16)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.TextBo15)
        Me.Controls.Add(Me.ComboBo15)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TextBo14)
        Me.Controls.Add(Me.ComboBo14)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TextBo13)
        Me.Controls.Add(Me.ComboBo13)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.TextBo12)
        Me.Controls.Add(Me.ComboBo12)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TextBo11)
        Me.Controls.Add(Me.ComboBo11)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TextBo10)
        Me.Controls.Add(Me.ComboBo10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBo9)
        Me.Controls.Add(Me.ComboBo9)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TextBo8)
        Me.Controls.Add(Me.ComboBo8)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TextBo7)
        Me.Controls.Add(Me.ComboBo7)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TextBo6)
        Me.Controls.Add(Me.ComboBo6)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TextBo5)
        Me.Controls.Add(Me.ComboBo5)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBo4)
        Me.Controls.Add(Me.ComboBo4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBo3)
        Me.Controls.Add(Me.ComboBo3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBo2)
        Me.Controls.Add(Me.ComboBo2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBo1)
        Me.Controls.Add(Me.ComboBo1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "OptikForm"
        Me.Text = "OptikForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
