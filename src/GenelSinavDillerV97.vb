' Stores the program's interface texts for the language codes "001", "002" and "003" in a per-user
' SQLite table keyed by language code and three-digit text number. It seeds that table with
' built-in texts, looks up one language with a fallback to "001", and imports texts read from
' Access databases through DAO. IlkKurulumuHazirla creates the table and seeds the built-in rows,
' and the other public methods that write to or read from SQLite call it first. Every write uses
' INSERT OR IGNORE against the composite primary key, so a row that is already stored is never
' replaced by any method here. Access files are read by KaynakDilleriOku for DosyalariIncele and
' DosyalardanBirlestir, while AccessDosyalariniAktar reads them with its own loop.
Imports System.Data.SQLite
Imports Microsoft.Office.Interop.Access.Dao

''' <summary>
''' Has only Shared members, and the private constructor below keeps it from being instantiated.
''' </summary>
Public NotInheritable Class GenelSinavDillerV97

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Holds the result of DosyalariIncele for one file. Dosya is the path as it was passed in, and
    ''' each count is the number of distinct usable text numbers found for that language code. Hata
    ''' stays empty on success; when reading the file throws, the message goes into Hata and all
    ''' three counts stay 0.
    ''' </summary>
    Public NotInheritable Class DilKaynakOzeti
        Public Property Dosya As String = ""
        Public Property Turkce As Integer
        Public Property Ingilizce As Integer
        Public Property Ucuncu As Integer
        Public Property Hata As String = ""
    End Class

    ''' <summary>
    ''' Gives the single database path that every connection in this class opens: a per-user folder
    ''' under local application data.
    ''' </summary>
    Public Shared ReadOnly Property DbYolu As String
        Get
            Return IO.Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                "GenelSinav3", "SQLiteV4", "sinav.db")
        End Get
    End Property

    ''' <summary>
    ''' Returns a connection that is not yet open, and each caller opens and disposes it in a Using
    ''' block. The folder is created first because SQLite creates a missing database file when it
    ''' opens, but it does not create missing directories.
    ''' </summary>
    Private Shared Function Baglanti() As SQLiteConnection
        Dim k = IO.Path.GetDirectoryName(DbYolu)
        If Not IO.Directory.Exists(k) Then IO.Directory.CreateDirectory(k)
        Return New SQLiteConnection("Data Source=" & DbYolu & ";Version=3;")
    End Function

    ''' <summary>
    ''' Runs on each setup call, and IF NOT EXISTS makes repeat runs harmless. The composite primary
    ''' key on (Sec_Kod, Sec_No) makes every INSERT OR IGNORE in this class skip a language/number
    ''' pair that already exists, so the row is neither duplicated nor replaced. Sec_No is TEXT,
    ''' which is why numbers are written as three-digit strings.
    ''' </summary>
    Private Shared Sub Sema(cn As SQLiteConnection)
        Using c As New SQLiteCommand(
            "CREATE TABLE IF NOT EXISTS Diller (" &
            "Sec_Kod TEXT NOT NULL, Sec_No TEXT NOT NULL, Sec_Ad TEXT NOT NULL DEFAULT '', " &
            "PRIMARY KEY(Sec_Kod,Sec_No));", cn)
            c.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Builds a new list of the built-in Turkish texts on each call, keyed by text number. The
    ''' numbers have gaps, for example none between 265 and 285, so the key is an identifier and not
    ''' a position. Seeding never overwrites, so editing an entry's text here does not reach a
    ''' database that already holds that number. Entries that contain {0}, {1} and similar markers
    ''' are stored exactly as written.
    ''' </summary>
    Private Shared Function TurkceTemel() As List(Of KeyValuePair(Of Integer, String))
        Return New List(Of KeyValuePair(Of Integer, String)) From {
            New KeyValuePair(Of Integer, String)(1, "Sınav"),
            New KeyValuePair(Of Integer, String)(2, "Genel Sabitler"),
            New KeyValuePair(Of Integer, String)(3, "Kod bilgi Girişi"),
            New KeyValuePair(Of Integer, String)(4, "Dosya Düzenleme"),
            New KeyValuePair(Of Integer, String)(5, "Sınav No Değiştir"),
            New KeyValuePair(Of Integer, String)(6, "Sınav Sil"),
            New KeyValuePair(Of Integer, String)(7, "Yorumlar"),
            New KeyValuePair(Of Integer, String)(8, "Çıkış"),
            New KeyValuePair(Of Integer, String)(9, "Bilgi"),
            New KeyValuePair(Of Integer, String)(10, "Sabit Bilgiler"),
            New KeyValuePair(Of Integer, String)(11, "Optik Okuyucu"),
            New KeyValuePair(Of Integer, String)(12, "Değerlendirme"),
            New KeyValuePair(Of Integer, String)(13, "Sıralama"),
            New KeyValuePair(Of Integer, String)(14, "Raporlar"),
            New KeyValuePair(Of Integer, String)(15, "Listeler"),
            New KeyValuePair(Of Integer, String)(16, "Sınav No"),
            New KeyValuePair(Of Integer, String)(17, "Sıralama Şekli"),
            New KeyValuePair(Of Integer, String)(18, "Tarihe Göre"),
            New KeyValuePair(Of Integer, String)(19, "Numaraya Göre"),
            New KeyValuePair(Of Integer, String)(20, "Optik Form Bildirimi"),
            New KeyValuePair(Of Integer, String)(21, "Optik Form Çeşidi"),
            New KeyValuePair(Of Integer, String)(22, "Kitapçık türü ve Cevaplar buradan seçilmeyecek"),
            New KeyValuePair(Of Integer, String)(23, "Optik Form Adı"),
            New KeyValuePair(Of Integer, String)(24, "Alan Adı"),
            New KeyValuePair(Of Integer, String)(25, "Uzunluk"),
            New KeyValuePair(Of Integer, String)(26, "Kod Dosyası"),
            New KeyValuePair(Of Integer, String)(27, "Değerlendirme esnasında Excel'den veri almak isterseniz Uzunluk bölümüne -1 yazınız (Maksimum 3 alan)."),
            New KeyValuePair(Of Integer, String)(28, "Kaydet"),
            New KeyValuePair(Of Integer, String)(29, "Çıkış"),
            New KeyValuePair(Of Integer, String)(30, "Kod Dosyalarını Boşalt"),
            New KeyValuePair(Of Integer, String)(31, "Liste Tanımlama"),
            New KeyValuePair(Of Integer, String)(32, "Sabitler"),
            New KeyValuePair(Of Integer, String)(33, "Tarih"),
            New KeyValuePair(Of Integer, String)(34, "Kurum Adı"),
            New KeyValuePair(Of Integer, String)(35, "Kaç Yanlış 1 Doğruyu Götürsün?"),
            New KeyValuePair(Of Integer, String)(36, "Ders Sayısı"),
            New KeyValuePair(Of Integer, String)(37, "Sınav Açıklaması"),
            New KeyValuePair(Of Integer, String)(38, "Ders Adı"),
            New KeyValuePair(Of Integer, String)(39, "Ders 01"),
            New KeyValuePair(Of Integer, String)(40, "Ders 02"),
            New KeyValuePair(Of Integer, String)(41, "Ders 03"),
            New KeyValuePair(Of Integer, String)(42, "Ders 04"),
            New KeyValuePair(Of Integer, String)(43, "Ders 05"),
            New KeyValuePair(Of Integer, String)(44, "Ders 06"),
            New KeyValuePair(Of Integer, String)(45, "Ders 07"),
            New KeyValuePair(Of Integer, String)(46, "Ders 08"),
            New KeyValuePair(Of Integer, String)(47, "Ders 09"),
            New KeyValuePair(Of Integer, String)(48, "Ders 10"),
            New KeyValuePair(Of Integer, String)(49, "Ders 11"),
            New KeyValuePair(Of Integer, String)(50, "Ders 12"),
            New KeyValuePair(Of Integer, String)(51, "Puanlama ayrı ayrı yapılsın"),
            New KeyValuePair(Of Integer, String)(52, "Diğer Sınav Bilgilerini Kopyala"),
            New KeyValuePair(Of Integer, String)(53, "Tablo"),
            New KeyValuePair(Of Integer, String)(54, "Sınav Tipine Göre Alanlar"),
            New KeyValuePair(Of Integer, String)(55, "Hatalı Sorular için"),
            New KeyValuePair(Of Integer, String)(56, "boşluk"),
            New KeyValuePair(Of Integer, String)(57, "Soru İptal"),
            New KeyValuePair(Of Integer, String)(58, "Hem A hem B doğru"),
            New KeyValuePair(Of Integer, String)(59, "Hem A hem C doğru"),
            New KeyValuePair(Of Integer, String)(60, "Hem A hem D doğru"),
            New KeyValuePair(Of Integer, String)(61, "Hem A hem E doğru"),
            New KeyValuePair(Of Integer, String)(62, "Hem B hem C doğru"),
            New KeyValuePair(Of Integer, String)(63, "Hem B hem D doğru"),
            New KeyValuePair(Of Integer, String)(64, "Hem B hem E doğru"),
            New KeyValuePair(Of Integer, String)(65, "Hem C hem D doğru"),
            New KeyValuePair(Of Integer, String)(66, "Hem C hem E doğru"),
            New KeyValuePair(Of Integer, String)(67, "Hem D hem E doğru"),
            New KeyValuePair(Of Integer, String)(68, "Bütün şıklar doğru"),
            New KeyValuePair(Of Integer, String)(69, "Cevap Kaydet"),
            New KeyValuePair(Of Integer, String)(70, "Hesapla"),
            New KeyValuePair(Of Integer, String)(71, "Soru Sayısı"),
            New KeyValuePair(Of Integer, String)(72, "Doğru Katsayı"),
            New KeyValuePair(Of Integer, String)(73, "Yanlış Katsayı"),
            New KeyValuePair(Of Integer, String)(74, "Cevaplar"),
            New KeyValuePair(Of Integer, String)(75, "Baraj"),
            New KeyValuePair(Of Integer, String)(76, "Çoklu"),
            New KeyValuePair(Of Integer, String)(77, "Dosya Adı"),
            New KeyValuePair(Of Integer, String)(78, "Kayıt Numarası"),
            New KeyValuePair(Of Integer, String)(79, "Optik Form Sırası"),
            New KeyValuePair(Of Integer, String)(80, "İlk Kayıt"),
            New KeyValuePair(Of Integer, String)(81, "Son Kayıt"),
            New KeyValuePair(Of Integer, String)(82, "Önceki"),
            New KeyValuePair(Of Integer, String)(83, "Sonraki"),
            New KeyValuePair(Of Integer, String)(84, "Kitapçık"),
            New KeyValuePair(Of Integer, String)(85, "Başlangıç"),
            New KeyValuePair(Of Integer, String)(86, "Bitiş"),
            New KeyValuePair(Of Integer, String)(87, "Örnek"),
            New KeyValuePair(Of Integer, String)(88, "Değerlendir"),
            New KeyValuePair(Of Integer, String)(89, "Cevap Anahtarı Olarak Ata"),
            New KeyValuePair(Of Integer, String)(90, "Liste Seçenekleri"),
            New KeyValuePair(Of Integer, String)(91, "Sıralama Şeklini Seçin"),
            New KeyValuePair(Of Integer, String)(92, "Cevap Anahtarları olmasın"),
            New KeyValuePair(Of Integer, String)(93, "Çizgi olmasın"),
            New KeyValuePair(Of Integer, String)(94, "Ortalama satırı olsun"),
            New KeyValuePair(Of Integer, String)(95, "Liste (Excel)"),
            New KeyValuePair(Of Integer, String)(96, "Özel Liste (Excel)"),
            New KeyValuePair(Of Integer, String)(97, "Hızlı (Excel)"),
            New KeyValuePair(Of Integer, String)(98, "Font Boyu"),
            New KeyValuePair(Of Integer, String)(99, "Cevap Font"),
            New KeyValuePair(Of Integer, String)(100, "Renk 1"),
            New KeyValuePair(Of Integer, String)(101, "Renk 2"),
            New KeyValuePair(Of Integer, String)(102, "Dur"),
            New KeyValuePair(Of Integer, String)(103, "Aralık"),
            New KeyValuePair(Of Integer, String)(104, "Karne (Excel)"),
            New KeyValuePair(Of Integer, String)(105, "Soru Analizi"),
            New KeyValuePair(Of Integer, String)(106, "Cevap Anahtarları"),
            New KeyValuePair(Of Integer, String)(107, "Grup Ortalamaları"),
            New KeyValuePair(Of Integer, String)(108, "Kapat"),
            New KeyValuePair(Of Integer, String)(109, "Durum"),
            New KeyValuePair(Of Integer, String)(110, "Küçükten Büyüğe"),
            New KeyValuePair(Of Integer, String)(111, "Büyükten Küçüğe"),
            New KeyValuePair(Of Integer, String)(112, "Sabitler & Cevaplar"),
            New KeyValuePair(Of Integer, String)(113, "Resimler"),
            New KeyValuePair(Of Integer, String)(114, "Önceki Boyut"),
            New KeyValuePair(Of Integer, String)(115, "Puanlar tamsayıya yuvarlansın"),
            New KeyValuePair(Of Integer, String)(116, "Tema kullanılsın"),
            New KeyValuePair(Of Integer, String)(117, "Tema İndir"),
            New KeyValuePair(Of Integer, String)(118, "Menü Rengi"),
            New KeyValuePair(Of Integer, String)(119, "Yeni Seçim"),
            New KeyValuePair(Of Integer, String)(120, "ÖRNEK"),
            New KeyValuePair(Of Integer, String)(121, "Beyaz"),
            New KeyValuePair(Of Integer, String)(122, "Siyah"),
            New KeyValuePair(Of Integer, String)(123, "Sarı"),
            New KeyValuePair(Of Integer, String)(124, "Lacivert"),
            New KeyValuePair(Of Integer, String)(125, "Kırmızı"),
            New KeyValuePair(Of Integer, String)(126, "Yardım"),
            New KeyValuePair(Of Integer, String)(127, "Tamam"),
            New KeyValuePair(Of Integer, String)(128, "Sil"),
            New KeyValuePair(Of Integer, String)(129, "Kullanıcı Girişi"),
            New KeyValuePair(Of Integer, String)(130, "Kullanıcı Adı"),
            New KeyValuePair(Of Integer, String)(131, "Şifre"),
            New KeyValuePair(Of Integer, String)(132, "Şifre Değiştir"),
            New KeyValuePair(Of Integer, String)(133, "İptal"),
            New KeyValuePair(Of Integer, String)(134, "Yeni Şifre"),
            New KeyValuePair(Of Integer, String)(135, "Yeni Şifre Tekrar"),
            New KeyValuePair(Of Integer, String)(136, "Diller"),
            New KeyValuePair(Of Integer, String)(137, "Diğer"),
            New KeyValuePair(Of Integer, String)(138, "alanına göre"),
            New KeyValuePair(Of Integer, String)(139, "Sürüm tarihi:"),
            New KeyValuePair(Of Integer, String)(140, "Lisans tarihi:"),
            New KeyValuePair(Of Integer, String)(141, "Sürüm"),
            New KeyValuePair(Of Integer, String)(142, "Sınav no girilmedi"),
            New KeyValuePair(Of Integer, String)(143, "KİTAPÇIK TÜRÜNÜ DEĞİŞTİRMEDEN ÖNCE CEVAP KAYDET TUŞUNA BASMAYI UNUTMAYIN.     ->"),
            New KeyValuePair(Of Integer, String)(144, "Excel aktarımı"),
            New KeyValuePair(Of Integer, String)(145, "Optik Form'dan"),
            New KeyValuePair(Of Integer, String)(146, "Excel'den"),
            New KeyValuePair(Of Integer, String)(147, "1. Alan"),
            New KeyValuePair(Of Integer, String)(148, "2. Alan"),
            New KeyValuePair(Of Integer, String)(149, "3. Alan"),
            New KeyValuePair(Of Integer, String)(150, "Sınav numarası içinde 'nokta' olmamalıdır"),
            New KeyValuePair(Of Integer, String)(151, "Sınav numarası içinde 'ünlem' olmamalıdır"),
            New KeyValuePair(Of Integer, String)(152, "Sınav numarası içinde 'köşeli parantez' olmamalıdır"),
            New KeyValuePair(Of Integer, String)(153, "Sınav numarası içinde 'tire' olmamalıdır"),
            New KeyValuePair(Of Integer, String)(154, "Önemli bir dosyaya ulaşılamıyor"),
            New KeyValuePair(Of Integer, String)(155, "Optik Okuyucu Programı bulunamadı."),
            New KeyValuePair(Of Integer, String)(156, "Bu sınava ait sabit değerler girilmemiş"),
            New KeyValuePair(Of Integer, String)(157, "Bilgileri girdikten sonra tekrar değerlendirin."),
            New KeyValuePair(Of Integer, String)(158, "isimli dosya bulunamadı"),
            New KeyValuePair(Of Integer, String)(159, "Cevap anahtarında hatalı giriş."),
            New KeyValuePair(Of Integer, String)(160, "Lütfen cevap anahtarlarını kontrol edin. Tekrar değerlendirin."),
            New KeyValuePair(Of Integer, String)(161, "Dosya Düzenleme işlemi yapılıyor..."),
            New KeyValuePair(Of Integer, String)(162, "Dosya Düzenleme işlemi tamamlandı."),
            New KeyValuePair(Of Integer, String)(163, "Soru Analizi yapılıyor..."),
            New KeyValuePair(Of Integer, String)(164, "Soru Analizi yapıldı."),
            New KeyValuePair(Of Integer, String)(165, "Okunan kağıtlar transfer ediliyor..."),
            New KeyValuePair(Of Integer, String)(166, "Değerlendirilmeden çıkıldı."),
            New KeyValuePair(Of Integer, String)(167, "Değerlendiriliyor...."),
            New KeyValuePair(Of Integer, String)(168, "Değerlendirme işlemi tamamlandı. "),
            New KeyValuePair(Of Integer, String)(169, "Yüzdeler hesaplanıyor..."),
            New KeyValuePair(Of Integer, String)(170, "Bu sınav değerlendirilmemiş"),
            New KeyValuePair(Of Integer, String)(171, "Sistem tarihini kontrol ediniz"),
            New KeyValuePair(Of Integer, String)(172, "Karşı Şifre Yanlış"),
            New KeyValuePair(Of Integer, String)(173, "Lütfen Satıcınızla görüşün"),
            New KeyValuePair(Of Integer, String)(174, "Şu an aktif olan dosyayı silmeye çalıştınız."),
            New KeyValuePair(Of Integer, String)(175, "Sınav No Değiştirdikten sonra deneyiniz."),
            New KeyValuePair(Of Integer, String)(176, "Liste Seçilmedi"),
            New KeyValuePair(Of Integer, String)(177, "Liste Bulunamadı"),
            New KeyValuePair(Of Integer, String)(178, "Sınav seçilmedi"),
            New KeyValuePair(Of Integer, String)(179, "Dosya(lar)ın kaydedildiği klasör:"),
            New KeyValuePair(Of Integer, String)(180, "Internet hatası"),
            New KeyValuePair(Of Integer, String)(181, "isimli dosya oluşturuldu."),
            New KeyValuePair(Of Integer, String)(182, "Lütfen Karşı Şifreyi giriniz"),
            New KeyValuePair(Of Integer, String)(183, "Lisans No"),
            New KeyValuePair(Of Integer, String)(184, "Eski Kullanıcı"),
            New KeyValuePair(Of Integer, String)(185, "Lisans girişi"),
            New KeyValuePair(Of Integer, String)(186, "Okuma sırası"),
            New KeyValuePair(Of Integer, String)(187, "Rapor Adı      :"),
            New KeyValuePair(Of Integer, String)(188, "Tarih                :"),
            New KeyValuePair(Of Integer, String)(189, "Sınav Tarihi  :"),
            New KeyValuePair(Of Integer, String)(190, "Toplam Sayı :"),
            New KeyValuePair(Of Integer, String)(191, "ORTALAMALAR"),
            New KeyValuePair(Of Integer, String)(192, "STD. SAPMA"),
            New KeyValuePair(Of Integer, String)(193, "BAĞ.DEĞ.KAT."),
            New KeyValuePair(Of Integer, String)(194, "EN DÜŞÜK"),
            New KeyValuePair(Of Integer, String)(195, "EN YÜKSEK"),
            New KeyValuePair(Of Integer, String)(196, "CEVAP ANAHTARLARI"),
            New KeyValuePair(Of Integer, String)(197, "Rapor Adı"),
            New KeyValuePair(Of Integer, String)(198, "Ders"),
            New KeyValuePair(Of Integer, String)(199, "Soru No"),
            New KeyValuePair(Of Integer, String)(200, "Doğru."),
            New KeyValuePair(Of Integer, String)(201, "Boş"),
            New KeyValuePair(Of Integer, String)(202, "Geç."),
            New KeyValuePair(Of Integer, String)(203, "Zorluk Der."),
            New KeyValuePair(Of Integer, String)(204, "Ayırd.İndeksi"),
            New KeyValuePair(Of Integer, String)(205, "S/N"),
            New KeyValuePair(Of Integer, String)(206, "Kodlanmadı"),
            New KeyValuePair(Of Integer, String)(207, "TOPLAM"),
            New KeyValuePair(Of Integer, String)(208, "Seçiniz..."),
            New KeyValuePair(Of Integer, String)(209, "Açıklama"),
            New KeyValuePair(Of Integer, String)(210, "Aday No"),
            New KeyValuePair(Of Integer, String)(211, "Adı"),
            New KeyValuePair(Of Integer, String)(212, "Adı Soyadı"),
            New KeyValuePair(Of Integer, String)(213, "Alan Kodu"),
            New KeyValuePair(Of Integer, String)(214, "Ana Bilim Dalı"),
            New KeyValuePair(Of Integer, String)(215, "Ay"),
            New KeyValuePair(Of Integer, String)(216, "Başvuru No"),
            New KeyValuePair(Of Integer, String)(217, "Bayi Kodu"),
            New KeyValuePair(Of Integer, String)(218, "Bölüm"),
            New KeyValuePair(Of Integer, String)(219, "Branşı"),
            New KeyValuePair(Of Integer, String)(220, "Cinsiyet"),
            New KeyValuePair(Of Integer, String)(221, "Ders Kodu1"),
            New KeyValuePair(Of Integer, String)(222, "Ders Kodu2"),
            New KeyValuePair(Of Integer, String)(223, "Ders Kodu3"),
            New KeyValuePair(Of Integer, String)(224, "Ders Kodu4"),
            New KeyValuePair(Of Integer, String)(225, "Ders Kodu5"),
            New KeyValuePair(Of Integer, String)(226, "Ders Kodu6"),
            New KeyValuePair(Of Integer, String)(227, "Doğum Tarihi"),
            New KeyValuePair(Of Integer, String)(228, "Dönemi"),
            New KeyValuePair(Of Integer, String)(229, "Durum Kodu"),
            New KeyValuePair(Of Integer, String)(230, "Eğitim Kodu"),
            New KeyValuePair(Of Integer, String)(231, "Eğitim Yeri"),
            New KeyValuePair(Of Integer, String)(232, "Eğitmen Kodu"),
            New KeyValuePair(Of Integer, String)(233, "Girdi/ Girmedi"),
            New KeyValuePair(Of Integer, String)(234, "Grup"),
            New KeyValuePair(Of Integer, String)(235, "GSM No"),
            New KeyValuePair(Of Integer, String)(236, "Gün"),
            New KeyValuePair(Of Integer, String)(237, "İl"),
            New KeyValuePair(Of Integer, String)(238, "İlçe"),
            New KeyValuePair(Of Integer, String)(239, "Kod"),
            New KeyValuePair(Of Integer, String)(240, "Kurum Kodu"),
            New KeyValuePair(Of Integer, String)(241, "Maliyet Merkezi"),
            New KeyValuePair(Of Integer, String)(242, "Numara"),
            New KeyValuePair(Of Integer, String)(243, "Okul Kodu"),
            New KeyValuePair(Of Integer, String)(244, "Okul Türü"),
            New KeyValuePair(Of Integer, String)(245, "Oturum"),
            New KeyValuePair(Of Integer, String)(246, "Öğrenci No"),
            New KeyValuePair(Of Integer, String)(247, "Öğretim Türü"),
            New KeyValuePair(Of Integer, String)(248, "Öğretmen Kodu"),
            New KeyValuePair(Of Integer, String)(249, "Program Kodu"),
            New KeyValuePair(Of Integer, String)(250, "Salon No"),
            New KeyValuePair(Of Integer, String)(251, "Semt"),
            New KeyValuePair(Of Integer, String)(252, "Sınav Türü"),
            New KeyValuePair(Of Integer, String)(253, "Sınıf"),
            New KeyValuePair(Of Integer, String)(254, "Sıra No"),
            New KeyValuePair(Of Integer, String)(255, "Sicil No"),
            New KeyValuePair(Of Integer, String)(256, "Soyadı"),
            New KeyValuePair(Of Integer, String)(257, "Sömestr / Yarıyıl"),
            New KeyValuePair(Of Integer, String)(258, "Şube"),
            New KeyValuePair(Of Integer, String)(259, "Tarih"),
            New KeyValuePair(Of Integer, String)(260, "TC No"),
            New KeyValuePair(Of Integer, String)(261, "Telefon"),
            New KeyValuePair(Of Integer, String)(262, "Test Kodu"),
            New KeyValuePair(Of Integer, String)(263, "Yedek Cevap"),
            New KeyValuePair(Of Integer, String)(264, "Yıl"),
            New KeyValuePair(Of Integer, String)(265, "Sınav numarası içinde 'boşluk' olmamalıdır"),
            New KeyValuePair(Of Integer, String)(285, "İşlemler"),
            New KeyValuePair(Of Integer, String)(286, "Konu Madde Analizi"),
            New KeyValuePair(Of Integer, String)(287, "Öğrenci Bilgileri"),
            New KeyValuePair(Of Integer, String)(288, "Eski Access Verilerini Aktar"),
            New KeyValuePair(Of Integer, String)(290, "Optik dosyalar"),
            New KeyValuePair(Of Integer, String)(291, "Tüm dosyalar"),
            New KeyValuePair(Of Integer, String)(292, "Sabitler'de optik form seçilmemiş."),
            New KeyValuePair(Of Integer, String)(293, "Optik form alanları okunamadı:"),
            New KeyValuePair(Of Integer, String)(294, "konumlar optik form sırasından hesaplandı"),
            New KeyValuePair(Of Integer, String)(295, "Konumlar hesaplanamadı:"),
            New KeyValuePair(Of Integer, String)(296, "Optik dosyada dolu satır bulunamadı."),
            New KeyValuePair(Of Integer, String)(297, "Alan uzunluğu çok büyük."),
            New KeyValuePair(Of Integer, String)(313, "Cevap anahtarında geçersiz kitapçık: {0}"),
            New KeyValuePair(Of Integer, String)(314, "{0} sayı olmalı. Okunan: {1}"),
            New KeyValuePair(Of Integer, String)(321, "{0}. satırda {1}. dersin çoklu cevabı {2} soruya ayrılamadı."),
            New KeyValuePair(Of Integer, String)(322, "Özel soru puanı eksik: {0}"),
            New KeyValuePair(Of Integer, String)(323, "Ayrı puan için özel soru puanları girilmemiş; {0}. dersin doğru katsayısı 0 olmalı."),
            New KeyValuePair(Of Integer, String)(325, "Çevrim tablosunda {0} netin puanı yok ({1}. ders)."),
            New KeyValuePair(Of Integer, String)(327, "Satır uzunluğu: {0}"),
            New KeyValuePair(Of Integer, String)(328, "{0}. alanın uzunluğu geçersiz: {1}"),
            New KeyValuePair(Of Integer, String)(339, "Eksik Kitapçık Raporu"),
            New KeyValuePair(Of Integer, String)(340, "Cevap anahtarı bulunamayan kayıtlar"),
            New KeyValuePair(Of Integer, String)(341, "Eksik Bilgi"),
            New KeyValuePair(Of Integer, String)(342, "Ara"),
            New KeyValuePair(Of Integer, String)(343, "Yeni Sınav"),
            New KeyValuePair(Of Integer, String)(344, "Önce dönem seçiniz."),
            New KeyValuePair(Of Integer, String)(345, "Açıklamaya Göre"),
            New KeyValuePair(Of Integer, String)(346, "Lisans"),
            New KeyValuePair(Of Integer, String)(347, "Lisans isteği (kopyalanabilir)"),
            New KeyValuePair(Of Integer, String)(348, "Karşı şifre"),
            New KeyValuePair(Of Integer, String)(349, "İsteği Kopyala"),
            New KeyValuePair(Of Integer, String)(350, "Lisans isteği panoya kopyalandı."),
            New KeyValuePair(Of Integer, String)(351, "Lisans isteği kopyalanamadı."),
            New KeyValuePair(Of Integer, String)(352, "Lisans isteğini kopyalayıp satıcınıza iletin; gelen karşı şifreyi alt alana yapıştırın."),
            New KeyValuePair(Of Integer, String)(353, "kontrol ediliyor"),
            New KeyValuePair(Of Integer, String)(354, "Lisans süresinin bitmesine {0} gün kaldı."),
            New KeyValuePair(Of Integer, String)(355, "Lisans süresi doldu."),
            New KeyValuePair(Of Integer, String)(357, "Kitapçık Dikkate Alınmasın"),
            New KeyValuePair(Of Integer, String)(358, "Çevrim Puanı Kullanılsın"),
            New KeyValuePair(Of Integer, String)(359, "Soru Puanları"),
            New KeyValuePair(Of Integer, String)(371, "Excel'den Yapıştır"),
            New KeyValuePair(Of Integer, String)(402, "Gözat düğmesiyle bir Excel dosyası seçiniz."),
            New KeyValuePair(Of Integer, String)(500, "Baraj"),
            New KeyValuePair(Of Integer, String)(501, "Baraj %"),
            New KeyValuePair(Of Integer, String)(502, "Baraj Değeri"),
            New KeyValuePair(Of Integer, String)(503, "Soru Aralığı"),
            New KeyValuePair(Of Integer, String)(504, "Pratik Katsayı"),
            New KeyValuePair(Of Integer, String)(505, "Tüm doğru katsayısı:"),
            New KeyValuePair(Of Integer, String)(506, "Uygula"),
            New KeyValuePair(Of Integer, String)(507, "Tüm baraj oranı %:"),
            New KeyValuePair(Of Integer, String)(508, "Baraj oranı 0 ile 100 arasında olmalı."),
            New KeyValuePair(Of Integer, String)(509, "Geçerli bir sayı giriniz."),
            New KeyValuePair(Of Integer, String)(510, "Pratik katsayı 0 veya daha büyük bir sayı olmalı.")
        }
    End Function

    ''' <summary>
    ''' Creates the table if needed and adds any missing built-in Turkish and English rows. It can
    ''' be called repeatedly without changing existing rows.
    ''' </summary>
    Public Shared Sub IlkKurulumuHazirla()
        Using cn = Baglanti()
            cn.Open()
            ' Runs before the transaction opens, so the INSERTs below have a table to write into
            ' even on a brand-new database file.
            Sema(cn)
            ' Wraps both seeding loops in one transaction, so a run adds either all missing
            ' built-in rows or none of them. It also avoids a separate commit for each of the
            ' several hundred inserts.
            Using tx = cn.BeginTransaction()
                ' Reuses one command for every insert. Its parameters are created once, and only
                ' their values change on each pass.
                Using c As New SQLiteCommand(
                    "INSERT OR IGNORE INTO Diller(Sec_Kod,Sec_No,Sec_Ad) VALUES('001',@no,@txt)", cn, tx)
                    Dim pNo = c.Parameters.Add("@no", DbType.String)
                    Dim pTxt = c.Parameters.Add("@txt", DbType.String)
                    For Each k In TurkceTemel()
                        ' "D3" turns 7 into "007" and 285 into "285", which is the key form OkuDil
                        ' parses back to an Integer. For numbers 1 to 999 it also keeps the text
                        ' ordering of Sec_No the same as the numeric ordering.
                        pNo.Value = k.Key.ToString("D3")
                        pTxt.Value = k.Value
                        ' Returns 0 when the row already exists, so Turkish texts already stored,
                        ' including edited ones, survive every later setup call.
                        c.ExecuteNonQuery()
                    Next
                    ' Language 002 gets the built-in English texts 1-264 under the same numbers;
                    ' Module1's table is left as it was.
                    c.CommandText = "INSERT OR IGNORE INTO Diller(Sec_Kod,Sec_No,Sec_Ad) VALUES('002',@no,@txt)"
                    ' Takes a snapshot of the shared DilKarsiligi array. Clone makes a new array
                    ' holding the same string references, so assigning the snapshot back after the
                    ' loop undoes whatever the call below leaves in DilKarsiligi.
                    Dim onceki = CType(DilKarsiligi.Clone(), String())
                    dilkarsiligisub(1)
                    ' Copies only indices 1 to 264 into "002". Numbers above 264 get no "002" row
                    ' here, so OkuDil serves them from "001" unless an Access import has supplied
                    ' them.
                    For i = 1 To 264
                        pNo.Value = i.ToString("D3")
                        pTxt.Value = DilKarsiligi(i)
                        c.ExecuteNonQuery()
                    Next
                    ' Puts the snapshot back only after the loop has read DilKarsiligi(i), so the
                    ' "002" rows take the values present after the call, not the saved ones.
                    DilKarsiligi = onceki
                End Using
                ' A single commit covers both the "001" and the "002" rows.
                tx.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns one language's texts as a dictionary keyed by text number. It reads the chosen
    ''' language first and then fills missing numbers from "001", so a text is present only if one
    ''' of those two has usable text for it.
    ''' </summary>
    Public Shared Function OkuDil(kod As String) As Dictionary(Of Integer, String)
        ' Runs the full setup on every call, so the first lookup on a new machine creates the
        ' database file and its built-in rows.
        IlkKurulumuHazirla()
        Dim s As New Dictionary(Of Integer, String)
        ' Falls back to "001" for any code other than the three known ones, including Nothing or
        ' an unpadded "1", so the query never targets an unknown language.
        Dim d = If({"001", "002", "003"}.Contains(kod), kod, "001")
        Using cn = Baglanti()
            cn.Open()
            Using c As New SQLiteCommand(
                "SELECT Sec_No,Sec_Ad FROM Diller WHERE Sec_Kod=@d ORDER BY Sec_No", cn)
                c.Parameters.AddWithValue("@d", d)
                Using r = c.ExecuteReader()
                    While r.Read()
                        Dim no As Integer
                        ' Skips keys that are not numeric and keys that are zero or negative,
                        ' because they cannot map to a text number.
                        If Integer.TryParse(Convert.ToString(r.GetValue(0)), no) AndAlso no > 0 Then
                            Dim v = Convert.ToString(r.GetValue(1))
                            ' Treats blank text and the literal "***" as absent. With code "002"
                            ' or "003", such a number is then left for the Turkish fill below.
                            If Not String.IsNullOrWhiteSpace(v) AndAlso v <> "***" Then
                                s(no) = v
                            End If
                        End If
                    End While
                End Using
            End Using
            ' Runs the fill only for "002" and "003". Any number the chosen language lacks takes
            ' its Turkish text. Example: after seeding, "002" has rows only for 1 to 264, so
            ' OkuDil("002") returns the Turkish text for 285.
            If d <> "001" Then
                Using c As New SQLiteCommand(
                    "SELECT Sec_No,Sec_Ad FROM Diller WHERE Sec_Kod='001'", cn)
                    Using r = c.ExecuteReader()
                        While r.Read()
                            Dim no As Integer
                            ' Adds nothing for a key that is already present, so a language's own
                            ' text always wins over the Turkish one.
                            If Integer.TryParse(Convert.ToString(r.GetValue(0)), no) AndAlso Not s.ContainsKey(no) Then
                                Dim v = Convert.ToString(r.GetValue(1))
                                ' Skips blank Turkish texts as well, so a number can end up
                                ' missing from the result altogether.
                                If Not String.IsNullOrWhiteSpace(v) Then s(no) = v
                            End If
                        End While
                    End Using
                End Using
            End If
        End Using
        Return s
    End Function

    ''' <summary>
    ''' Copies the Diller rows of each Access file into SQLite and returns how many rows were
    ''' actually inserted. Pairs that are already present are skipped and not counted. yollar must
    ''' not be Nothing, because Where throws ArgumentNullException on it.
    ''' </summary>
    Public Shared Function AccessDosyalariniAktar(yollar As IEnumerable(Of String)) As Integer
        IlkKurulumuHazirla()
        Dim aktarilan = 0
        Using cn = Baglanti()
            cn.Open()
            ' Drops blank paths and processes the same path only once even when it is given in
            ' different letter case. Files are handled in the given order, so when two files share
            ' a pair, the earlier file's text is the one kept.
            For Each yol In yollar.Where(Function(s) Not String.IsNullOrWhiteSpace(s)).Distinct(StringComparer.OrdinalIgnoreCase)
                ' Skips a missing file silently: it adds nothing and the loop moves on to the next
                ' path.
                If Not IO.File.Exists(yol) Then Continue For

                Dim db As Database = Nothing
                Dim rs As Recordset = Nothing
                Dim kayitlar As New List(Of Tuple(Of String, String, String))
                Try
                    Dim engine As New DBEngine()
                    ' DAO's OpenDatabase, with Options False and ReadOnly True, opens the Access
                    ' file non-exclusively and read-only, so the source file is never modified.
                    db = engine.OpenDatabase(yol, False, True)
                    ' Collects all rows into kayitlar before any SQLite write, which lets the
                    ' Access file be closed in the Finally block before the SQLite transaction
                    ' starts.
                    rs = db.OpenRecordset("SELECT Sec_Kod, Sec_No, Sec_Ad FROM Diller")

                    While Not rs.EOF
                        ' Pads the code, so a code stored as 1 becomes "001". A null code converts
                        ' to an empty string, pads to "000" and is then rejected by the filter
                        ' below.
                        Dim kod = Convert.ToString(rs.Fields("Sec_Kod").Value).Trim().PadLeft(3, "0"c)
                        Dim noText = Convert.ToString(rs.Fields("Sec_No").Value).Trim()
                        Dim ad = If(IsDBNull(rs.Fields("Sec_Ad").Value), "", Convert.ToString(rs.Fields("Sec_Ad").Value))
                        Dim no As Integer
                        ' Applies the same filters as OkuDil. Unlike KaynakDilleriOku there is no
                        ' upper limit here, so number 1000 would be stored as "1000".
                        If {"001", "002", "003"}.Contains(kod) AndAlso
                           Integer.TryParse(noText, no) AndAlso no > 0 AndAlso
                           Not String.IsNullOrWhiteSpace(ad) AndAlso ad <> "***" Then
                            ' Re-formats the parsed number with "D3", so source keys "7" and "07"
                            ' both become "007". They then collide with the seeded row rather than
                            ' creating a parallel row.
                            kayitlar.Add(Tuple.Create(kod, no.ToString("D3"), ad))
                        End If
                        rs.MoveNext()
                    End While
                Finally
                    ' Closes the recordset and database even when reading throws. The exception
                    ' still leaves the method, and files committed on earlier passes stay in
                    ' SQLite.
                    If rs IsNot Nothing Then rs.Close()
                    If db IsNot Nothing Then db.Close()
                End Try

                ' Opens one transaction per file, so each file's rows are either all written or
                ' none are. A failure on a later file does not undo earlier ones.
                Using tx = cn.BeginTransaction()
                    Using c As New SQLiteCommand(
                        "INSERT OR IGNORE INTO Diller(Sec_Kod, Sec_No, Sec_Ad) VALUES(@k,@n,@v)", cn, tx)
                        Dim pK = c.Parameters.Add("@k", DbType.String)
                        Dim pN = c.Parameters.Add("@n", DbType.String)
                        Dim pV = c.Parameters.Add("@v", DbType.String)
                        For Each kayit In kayitlar
                            pK.Value = kayit.Item1
                            pN.Value = kayit.Item2
                            pV.Value = kayit.Item3
                            ' ExecuteNonQuery returns 1 for an inserted row and 0 for an ignored
                            ' one, so this sum counts only new rows.
                            aktarilan += c.ExecuteNonQuery()
                        Next
                    End Using
                    tx.Commit()
                End Using
            Next
        End Using
        Return aktarilan
    End Function

    ''' <summary>
    ''' Reports how many usable texts each Access file holds per language without writing anything
    ''' to SQLite. Each failure is recorded in that file's Hata, so one bad file does not stop the
    ''' rest. Nothing returns an empty list.
    ''' </summary>
    Public Shared Function DosyalariIncele(yollar As IEnumerable(Of String)) As List(Of DilKaynakOzeti)
        Dim sonuc As New List(Of DilKaynakOzeti)
        If yollar Is Nothing Then Return sonuc

        For Each yol In yollar.Where(Function(s) Not String.IsNullOrWhiteSpace(s)).Distinct(StringComparer.OrdinalIgnoreCase)
            Dim ozet As New DilKaynakOzeti With {.Dosya = yol}
            Try
                If Not IO.File.Exists(yol) Then
                    ' Throws only so that the Catch below records it, which turns a missing file
                    ' into a Hata message just like a DAO error.
                    Throw New IO.FileNotFoundException("Dosya bulunamadi", yol)
                End If

                ' Can index all three codes directly, because KaynakDilleriOku always creates
                ' them, even for a file with no rows for a language.
                Dim diller = KaynakDilleriOku(yol)
                ozet.Turkce = diller("001").Count
                ozet.Ingilizce = diller("002").Count
                ozet.Ucuncu = diller("003").Count
            Catch ex As Exception
                ' Keeps only the message. The exception type and stack are dropped, and the entry
                ' is still added to the result.
                ozet.Hata = ex.Message
            End Try
            sonuc.Add(ozet)
        Next

        Return sonuc
    End Function

    ''' <summary>
    ''' Reads one Access file's Diller table into a dictionary per language code. A row is kept only
    ''' when its code is one of the three, its number is 1 to 999, and its text is not blank and not
    ''' "***". When a number repeats within a code, the row the recordset returns last wins. Any DAO
    ''' error, such as a missing table, propagates after both objects are closed.
    ''' </summary>
    Private Shared Function KaynakDilleriOku(yol As String) As Dictionary(Of String, Dictionary(Of Integer, String))
        ' Uses ordinal matching, so a code must equal "001", "002" or "003" exactly after padding.
        ' Pre-seeding all three keys lets callers index them without a KeyNotFoundException.
        Dim diller As New Dictionary(Of String, Dictionary(Of Integer, String))(StringComparer.Ordinal)
        For Each kod In {"001", "002", "003"}
            diller(kod) = New Dictionary(Of Integer, String)
        Next

        Dim db As Database = Nothing
        Dim rs As Recordset = Nothing
        Try
            Dim engine As New DBEngine()
            ' Opens the file non-exclusively and read-only, as AccessDosyalariniAktar does.
            db = engine.OpenDatabase(yol, False, True)
            rs = db.OpenRecordset("SELECT Sec_Kod, Sec_No, Sec_Ad FROM Diller")

            While Not rs.EOF
                ' Turns a null code into "", which fails the ContainsKey test. A stored "2" pads
                ' to "002" and is accepted.
                Dim kod = If(IsDBNull(rs.Fields("Sec_Kod").Value), "", Convert.ToString(rs.Fields("Sec_Kod").Value).Trim().PadLeft(3, "0"c))
                Dim no As Integer = 0
                ' Leaves Sec_No untrimmed. Integer.TryParse's default style still accepts leading
                ' and trailing spaces, so " 12 " reads as 12.
                Dim noText = If(IsDBNull(rs.Fields("Sec_No").Value), "", Convert.ToString(rs.Fields("Sec_No").Value))
                Dim ad = If(IsDBNull(rs.Fields("Sec_Ad").Value), "", Convert.ToString(rs.Fields("Sec_Ad").Value))

                If diller.ContainsKey(kod) AndAlso Integer.TryParse(noText, no) AndAlso
                   no >= 1 AndAlso no <= 999 AndAlso
                   Not String.IsNullOrWhiteSpace(ad) AndAlso ad <> "***" Then
                    diller(kod)(no) = ad
                End If

                rs.MoveNext()
            End While
        Finally
            If rs IsNot Nothing Then rs.Close()
            If db IsNot Nothing Then db.Close()
        End Try

        Return diller
    End Function

    ''' <summary>
    ''' Merges texts from several Access files into SQLite in one transaction and returns the number
    ''' of rows inserted. "001" and "002" come from every file, while "003" comes from a single
    ''' source file. Every file is read and checked before SQLite is touched, so a missing file or a
    ''' "003" conflict throws with the database left as it was.
    ''' </summary>
    Public Shared Function DosyalardanBirlestir(yollar As IEnumerable(Of String), Optional ucuncuDilKaynakDosyasi As String = Nothing) As Integer
        If yollar Is Nothing Then Throw New ArgumentNullException(NameOf(yollar))

        Dim kaynaklar As New List(Of Tuple(Of String, Dictionary(Of String, Dictionary(Of Integer, String))))
        ' Keeps the given order after removing blanks and case-insensitive duplicates. That order
        ' decides which file wins on conflicts and which file becomes the default "003" source.
        For Each yol In yollar.Where(Function(s) Not String.IsNullOrWhiteSpace(s)).Distinct(StringComparer.OrdinalIgnoreCase)
            ' Throws on a missing file, whereas AccessDosyalariniAktar skips it, so nothing is
            ' merged when any listed file is absent.
            If Not IO.File.Exists(yol) Then Throw New IO.FileNotFoundException("Access dosyasi bulunamadi", yol)
            kaynaklar.Add(Tuple.Create(yol, KaynakDilleriOku(yol)))
        Next

        ' Keeps the files that have at least one usable "003" row, because only these can supply
        ' the third language.
        Dim ucDilDosyalari = kaynaklar.Where(Function(s) s.Item2("003").Count > 0).ToList()
        ' Checks for conflicts only when the caller named no source and more than one file carries
        ' "003" texts.
        If ucDilDosyalari.Count > 1 AndAlso String.IsNullOrWhiteSpace(ucuncuDilKaynakDosyasi) Then
            Dim farkli = False
            ' Records the first text seen for each number. Example: if file A has "003"/5 = "x"
            ' and file B has "003"/5 = "y", the check fails. If B has only "003"/6, there is no
            ' conflict and the merge goes ahead.
            Dim ilkMetinler = New Dictionary(Of Integer, String)
            For Each k In ucDilDosyalari
                For Each satir In k.Item2("003")
                    If ilkMetinler.ContainsKey(satir.Key) AndAlso
                       Not String.Equals(ilkMetinler(satir.Key), satir.Value, StringComparison.Ordinal) Then
                        farkli = True
                    End If
                    ' Stores a number only the first time it appears, so later files are always
                    ' compared against the earliest text and not against each other.
                    If Not ilkMetinler.ContainsKey(satir.Key) Then ilkMetinler(satir.Key) = satir.Value
                Next
            Next
            If farkli Then
                ' Throws before any write, and the caller must then pass ucuncuDilKaynakDosyasi to
                ' choose which file's "003" texts to use.
                Throw New InvalidOperationException("Secilen dosyalarda farkli ucuncu dil metinleri var. Ucuncu dil icin kaynak dosyayi secin.")
            End If
        End If

        ' Requires a named source to be one of the files carrying "003" rows. The comparison is on
        ' the path string, ignoring case, so the same file given in another form, such as relative
        ' against absolute, does not match.
        If Not String.IsNullOrWhiteSpace(ucuncuDilKaynakDosyasi) AndAlso
           Not ucDilDosyalari.Any(Function(x) String.Equals(x.Item1, ucuncuDilKaynakDosyasi, StringComparison.OrdinalIgnoreCase)) Then
            Throw New ArgumentException("Secilen ucuncu dil kaynak dosyasi bulunamadi veya bu dosyada ucuncu dil yok.", NameOf(ucuncuDilKaynakDosyasi))
        End If
        ' Defaults to the first file that has "003" rows. When no file has any, the value stays
        ' blank and the "003" pass below just walks empty dictionaries.
        If String.IsNullOrWhiteSpace(ucuncuDilKaynakDosyasi) AndAlso ucDilDosyalari.Count > 0 Then ucuncuDilKaynakDosyasi = ucDilDosyalari(0).Item1

        ' Runs setup only after every check has passed, so a rejected merge neither creates the
        ' database nor seeds it.
        IlkKurulumuHazirla()
        Dim aktarilan = 0
        Using cn = Baglanti()
            cn.Open()
            ' Uses one transaction for every file and language, so an exception before the commit
            ' discards all rows from this call.
            Using tx = cn.BeginTransaction()
                Using c As New SQLiteCommand(
                    "INSERT OR IGNORE INTO Diller(Sec_Kod,Sec_No,Sec_Ad) VALUES(@k,@n,@v)", cn, tx)
                    Dim pK = c.Parameters.Add("@k", DbType.String)
                    Dim pN = c.Parameters.Add("@n", DbType.String)
                    Dim pV = c.Parameters.Add("@v", DbType.String)

                    For Each kaynak In kaynaklar
                        For Each kod In {"001", "002", "003"}
                            ' Skips "003" for every file other than the chosen source, so only one
                            ' file's third-language texts are offered to SQLite.
                            If kod = "003" AndAlso
                               Not String.IsNullOrWhiteSpace(ucuncuDilKaynakDosyasi) AndAlso
                               Not String.Equals(kaynak.Item1, ucuncuDilKaynakDosyasi, StringComparison.OrdinalIgnoreCase) Then
                                Continue For
                            End If

                            ' For "001" and "002", an earlier file wins over a later one because
                            ' of OR IGNORE. Rows already in SQLite, including the built-in seeds,
                            ' win over every file. Example: seeded "001"/"008" already exists, so
                            ' a file's text for 8 adds 0 to the count.
                            For Each satir In kaynak.Item2(kod)
                                pK.Value = kod
                                pN.Value = satir.Key.ToString("D3")
                                pV.Value = satir.Value
                                aktarilan += c.ExecuteNonQuery()
                            Next
                        Next
                    Next
                End Using
                ' Commits once, after all files. Rows counted in aktarilan are persisted only if
                ' this point is reached.
                tx.Commit()
            End Using
        End Using

        Return aktarilan
    End Function

End Class
