Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

#Region "Diğer kodlar"
    ''' <summary>
    ''' Makes sure the exam database holds Kod_105, Ogrenciler and Diller, then seeds Diller with
    ''' 264 texts under language codes 002 and 001. A table is created only when no table of that
    ''' name exists. DilKarsiligi must accept indexes up to 265.
    ''' </summary>
    Private Sub DilTablosuEkle()
        Dim tdf As Microsoft.Office.Interop.Access.Dao.TableDef
        Dim idx As DAO.Index
        Dim i As Integer
        Dim VeriBulundu As Boolean
        VeriBulundu = False
        Dim db As Microsoft.Office.Interop.Access.Dao.Database = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Dim rcs As DAO.Recordset
        ' No Catch follows, so an error in any step leaves this method after the Finally block
        ' runs. Ana_Load calls it under On Error Resume Next, so startup goes on with its next
        ' call and the remaining tables or rows are not set up on that run.
        Try

        ' Linear scan by name. Both sides are trimmed, so stray spaces in a stored name do not
        ' hide a match.
        For i = 0 To db.TableDefs.Count - 1
            If Trim("Kod_105") = Trim(db.TableDefs(i).Name) Then
                VeriBulundu = True
                Exit For
            End If
        Next
        ' An existing Kod_105 is left exactly as it is. Its fields and indexes are not checked.
        If VeriBulundu Then
        Else
            ' Sec_Kod is 30 characters wide and Sec_Ad 255, the same sizes the Ogrenciler table
            ' uses for these two names below.
            tdf = db.CreateTableDef("Kod_105")
            With tdf
                .Fields.Append(.CreateField("Sec_Kod", DAO.DataTypeEnum.dbText, 30))
                .Fields.Append(.CreateField("Sec_Ad", DAO.DataTypeEnum.dbText, 255))
            End With
            ' The index is built only after the table has been appended, so it is added to the
            ' stored table and not just to the unsaved definition.
            db.TableDefs.Append(tdf)
            With tdf
                ' The index leaves Unique and Primary at their DAO defaults, so it does not reject
                ' duplicate codes.
                idx = .CreateIndex("Sec_Kod")
                ' The index field is found by name, so this string must match the column created
                ' above.
                idx.Fields.Append(.CreateField("Sec_Kod"))
                .Indexes.Append(idx)
                .Indexes.Refresh()
            End With
            ' Resets the Err object, so a number left from these DAO calls is not seen by later
            ' Err.Number checks.
            Err.Clear()
            ' The references are dropped so the next block starts with fresh tdf and idx objects.
            idx = Nothing
            tdf = Nothing
        End If

        ' The flag must be reset here. Otherwise the result of the Kod_105 check would carry over,
        ' and a missing Ogrenciler would be taken as present.
        VeriBulundu = False
        For i = 0 To db.TableDefs.Count - 1
            If Trim("Ogrenciler") = Trim(db.TableDefs(i).Name) Then
                VeriBulundu = True
                Exit For
            End If
        Next
        If VeriBulundu Then
            ' This branch works through the db opened above and adds Sec_Grup only when the
            ' table does not have it yet.
            tdf = db.TableDefs("Ogrenciler")
            With tdf
                Dim GrupVar As Boolean = False
                For i = 0 To .Fields.Count - 1
                    ' The field check ignores case, unlike the table-name scan, so a column named
                    ' sec_grup already counts as present.
                    If String.Equals(.Fields(i).Name, "Sec_Grup", StringComparison.OrdinalIgnoreCase) Then GrupVar = True
                Next
                ' Appending to the Fields of a stored TableDef adds the column to the existing
                ' table at once. No index is made for Sec_Grup on this path.
                If Not GrupVar Then .Fields.Append(.CreateField("Sec_Grup", DAO.DataTypeEnum.dbText, 255))
            End With
            ' Refreshing the collection lets the Diller scan below see the current set of tables.
            db.TableDefs.Refresh()
        Else
            ' A new Ogrenciler gets five text columns. Sec_Grup is already among them, so the
            ' field check in the other branch is needed only for older tables.
            tdf = db.CreateTableDef("Ogrenciler")
            With tdf
                .Fields.Append(.CreateField("Sec_Kod", DAO.DataTypeEnum.dbText, 30))
                .Fields.Append(.CreateField("Sec_Ad", DAO.DataTypeEnum.dbText, 255))
                .Fields.Append(.CreateField("Sec_Soyad", DAO.DataTypeEnum.dbText, 255))
                .Fields.Append(.CreateField("Sec_AdSoyad", DAO.DataTypeEnum.dbText, 255))
                .Fields.Append(.CreateField("Sec_Grup", DAO.DataTypeEnum.dbText, 255))
            End With
            db.TableDefs.Append(tdf)
            With tdf
                ' Three separate one-field indexes are made, on code, surname and full name. None
                ' of them is set unique, and Sec_Ad and Sec_Grup get no index.
                idx = .CreateIndex("Sec_Kod")
                idx.Fields.Append(.CreateField("Sec_Kod"))
                .Indexes.Append(idx)

                idx = .CreateIndex("Sec_Soyad")
                idx.Fields.Append(.CreateField("Sec_Soyad"))
                .Indexes.Append(idx)

                idx = .CreateIndex("Sec_AdSoyad")
                idx.Fields.Append(.CreateField("Sec_AdSoyad"))
                .Indexes.Append(idx)

                .Indexes.Refresh()
            End With
            Err.Clear()
            idx = Nothing
            tdf = Nothing
        End If

        VeriBulundu = False
        ' Same trimmed name scan as for the first two tables, after the flag has been reset.
        For i = 0 To db.TableDefs.Count - 1
            If Trim("Diller") = Trim(db.TableDefs(i).Name) Then
                VeriBulundu = True
                Exit For
            End If
        Next
        If VeriBulundu Then
        Else
            tdf = db.CreateTableDef("Diller")
            With tdf
                ' Sec_Kod and Sec_No are three characters wide, matching the zero-padded language
                ' codes and text numbers written below.
                .Fields.Append(.CreateField("Sec_Kod", DAO.DataTypeEnum.dbText, 3))
                .Fields.Append(.CreateField("Sec_Ad", DAO.DataTypeEnum.dbText, 255))
                .Fields.Append(.CreateField("Sec_No", DAO.DataTypeEnum.dbText, 3))
            End With
            ' As with the other tables, the two-field index is added after the append.
            db.TableDefs.Append(tdf)
            With tdf
                ' A single index named Sec_Kod spans Sec_Kod and then Sec_No. Seek must therefore
                ' pass the language code first and the text number second.
                idx = .CreateIndex("Sec_Kod")
                idx.Fields.Append(.CreateField("Sec_Kod"))
                idx.Fields.Append(.CreateField("Sec_No"))
                .Indexes.Append(idx)
                .Indexes.Refresh()
            End With
            Err.Clear()
            idx = Nothing
            tdf = Nothing
        End If
        ' With no type given, a local table opens as a table-type recordset, which the Index
        ' property and Seek require.
        rcs = db.OpenRecordset("Diller")
        rcs.Index = "Sec_Kod"
        ' From here on the flag means that text 001 of language 002 is already stored.
        VeriBulundu = False
        With rcs
            ' MoveFirst raises an error on an empty recordset. On an empty table the seek is
            ' skipped and the flag stays False.
            If Not (.EOF And .BOF) Then
                .MoveFirst()
                ' Only the first text of language 002 serves as the marker. If that row exists, no
                ' 002 rows are added, so a partly filled language is not completed.
                .Seek("=", "002", "001")
                ' When no match is found, the current record is left undefined. That is why
                ' MoveFirst is called again before the second Seek.
                If .NoMatch Then
                Else
                    VeriBulundu = True
                End If
            End If
            ' The 002 rows are written from the built-in English texts, before the assignments
            ' below.
            If VeriBulundu = False Then
                ' The loop below stores whatever this call leaves in DilKarsiligi 1 to 264. The
                ' 001 assignments come after it, so they cannot leak into the 002 rows.
                dilkarsiligisub(1)
                ' Exactly 264 rows are written, numbered 001 to 264.
                For i = 1 To 264
                    .AddNew()
                    .Fields("Sec_Kod").Value = "002"
                    ' D3 pads the counter to three digits: 7 becomes "007" and 264 stays "264". A
                    ' count above 999 would not fit the 3-character Sec_No field.
                    .Fields("Sec_No").Value = i.ToString("D3")
                    ' Sec_Ad holds at most 255 characters. The longest text assigned here is well
                    ' under that.
                    .Fields("Sec_Ad").Value = DilKarsiligi(i)
                    ' 1 is dbUpdateRegular, and False leaves Force off.
                    .Update(1, False)
                Next
            End If
            ' The numbering here fixes each Sec_No in the 001 rows. Moving a text to another index
            ' changes which number it is stored under.
            DilKarsiligi(1) = "Sınav"
            ' These entries hold the labels of the main menu items.
            DilKarsiligi(2) = "Genel Sabitler"
            DilKarsiligi(3) = "Kod bilgi Girişi"
            DilKarsiligi(4) = "Dosya Düzenleme"
            DilKarsiligi(5) = "Sınav No Değiştir"
            DilKarsiligi(6) = "Sınav Sil"
            DilKarsiligi(7) = "Yorumlar"
            DilKarsiligi(8) = "Çıkış"

            ' This block holds the captions of the tab pages.
            DilKarsiligi(9) = "Bilgi"
            DilKarsiligi(10) = "Sabit Bilgiler"
            DilKarsiligi(11) = "Optik Okuyucu"
            DilKarsiligi(12) = "Değerlendirme"
            DilKarsiligi(13) = "Sıralama"
            DilKarsiligi(14) = "Raporlar"
            DilKarsiligi(15) = "Listeler"

            DilKarsiligi(16) = "Sınav No"
            DilKarsiligi(17) = "Sıralama Şekli"
            DilKarsiligi(18) = "Tarihe Göre"
            DilKarsiligi(19) = "Numaraya Göre"

            ' Index 27 explains that a length of -1 pulls data from Excel, for at most three
            ' fields. Indexes 147 to 149 name those three fields.
            DilKarsiligi(20) = "Optik Form Bildirimi"
            DilKarsiligi(21) = "Optik Form Çeşidi"
            DilKarsiligi(22) = "Kitapçık türü ve Cevaplar buradan seçilmeyecek"
            DilKarsiligi(23) = "Optik Form Adı"
            DilKarsiligi(24) = "Alan Adı"
            DilKarsiligi(25) = "Uzunluk"
            DilKarsiligi(26) = "Kod Dosyası"
            DilKarsiligi(27) = "Değerlendirme esnasında Excel'den veri almak isterseniz Uzunluk bölümüne -1 yazınız (Maksimum 3 alan)."
            DilKarsiligi(28) = "Kaydet"
            DilKarsiligi(29) = "Çıkış"
            DilKarsiligi(30) = "Kod Dosyalarını Boşalt"

            DilKarsiligi(31) = "Liste Tanımlama"
            DilKarsiligi(32) = "Sabitler"
            DilKarsiligi(33) = "Tarih"
            DilKarsiligi(34) = "Kurum Adı"
            ' This is the caption for the wrong-answer divisor. Net in Ana.Acilis uses such a
            ' divisor as dy, so with 4 wrong answers per correct one, 10 wrong cost 2.5.
            DilKarsiligi(35) = "Kaç Yanlış 1 Doğruyu Götürsün?"
            DilKarsiligi(36) = "Ders Sayısı"
            DilKarsiligi(37) = "Sınav Açıklaması"
            DilKarsiligi(38) = "Ders Adı"
            ' There are twelve lesson captions, Ders 01 to Ders 12.
            DilKarsiligi(39) = "Ders 01"
            DilKarsiligi(40) = "Ders 02"
            DilKarsiligi(41) = "Ders 03"
            DilKarsiligi(42) = "Ders 04"
            DilKarsiligi(43) = "Ders 05"
            DilKarsiligi(44) = "Ders 06"
            DilKarsiligi(45) = "Ders 07"
            DilKarsiligi(46) = "Ders 08"
            DilKarsiligi(47) = "Ders 09"
            DilKarsiligi(48) = "Ders 10"
            DilKarsiligi(49) = "Ders 11"
            DilKarsiligi(50) = "Ders 12"
            DilKarsiligi(51) = "Puanlama ayrı ayrı yapılsın"
            DilKarsiligi(52) = "Diğer Sınav Bilgilerini Kopyala"
            DilKarsiligi(53) = "Tablo"
            DilKarsiligi(54) = "Sınav Tipine Göre Alanlar"
            DilKarsiligi(55) = "Hatalı Sorular için"
            DilKarsiligi(56) = "boşluk"
            DilKarsiligi(57) = "Soru İptal"
            ' These ten texts give the same ten letter pairs that CevapDog in Ana_Load stores from
            ' index 23. CevapDog puts the A-B pair last, while here it comes first.
            DilKarsiligi(58) = "Hem A hem B doğru"
            DilKarsiligi(59) = "Hem A hem C doğru"
            DilKarsiligi(60) = "Hem A hem D doğru"
            DilKarsiligi(61) = "Hem A hem E doğru"
            DilKarsiligi(62) = "Hem B hem C doğru"
            DilKarsiligi(63) = "Hem B hem D doğru"
            DilKarsiligi(64) = "Hem B hem E doğru"
            DilKarsiligi(65) = "Hem C hem D doğru"
            DilKarsiligi(66) = "Hem C hem E doğru"
            DilKarsiligi(67) = "Hem D hem E doğru"
            DilKarsiligi(68) = "Bütün şıklar doğru"

            DilKarsiligi(69) = "Cevap Kaydet"
            DilKarsiligi(70) = "Hesapla"
            ' Button6 uses index 71 as the question-count heading of each report card.
            DilKarsiligi(71) = "Soru Sayısı"
            DilKarsiligi(72) = "Doğru Katsayı"
            DilKarsiligi(73) = "Yanlış Katsayı"
            ' Button6 uses index 74 to label the student's answer row on each card.
            DilKarsiligi(74) = "Cevaplar"
            DilKarsiligi(75) = "Baraj"
            DilKarsiligi(76) = "Çoklu"

            DilKarsiligi(77) = "Dosya Adı"
            DilKarsiligi(78) = "Kayıt Numarası"
            DilKarsiligi(79) = "Optik Form Sırası"
            DilKarsiligi(80) = "İlk Kayıt"
            DilKarsiligi(81) = "Son Kayıt"
            DilKarsiligi(82) = "Önceki"
            DilKarsiligi(83) = "Sonraki"
            DilKarsiligi(84) = "Kitapçık"
            DilKarsiligi(85) = "Başlangıç"
            DilKarsiligi(86) = "Bitiş"
            DilKarsiligi(87) = "Örnek"
            DilKarsiligi(88) = "Değerlendir"
            DilKarsiligi(89) = "Cevap Anahtarı Olarak Ata"
            DilKarsiligi(90) = "Liste Seçenekleri"
            DilKarsiligi(91) = "Sıralama Şeklini Seçin"
            DilKarsiligi(92) = "Cevap Anahtarları olmasın"
            DilKarsiligi(93) = "Çizgi olmasın"
            DilKarsiligi(94) = "Ortalama satırı olsun"
            DilKarsiligi(95) = "Liste (Excel)"
            DilKarsiligi(96) = "Özel Liste (Excel)"
            DilKarsiligi(97) = "Hızlı (Excel)"
            DilKarsiligi(98) = "Font Boyu"
            DilKarsiligi(99) = "Cevap Font"
            DilKarsiligi(100) = "Renk 1"
            DilKarsiligi(101) = "Renk 2"
            DilKarsiligi(102) = "Dur"
            DilKarsiligi(103) = "Aralık"
            DilKarsiligi(104) = "Karne (Excel)"
            DilKarsiligi(105) = "Soru Analizi"
            ' Button4 puts index 106 after xAciklama in the title cell of the answer-key workbook.
            DilKarsiligi(106) = "Cevap Anahtarları"
            DilKarsiligi(107) = "Grup Ortalamaları"
            DilKarsiligi(108) = "Kapat"
            DilKarsiligi(109) = "Durum"
            DilKarsiligi(110) = "Küçükten Büyüğe"
            DilKarsiligi(111) = "Büyükten Küçüğe"
            DilKarsiligi(112) = "Sabitler & Cevaplar"
            DilKarsiligi(113) = "Resimler"
            DilKarsiligi(114) = "Önceki Boyut"
            DilKarsiligi(115) = "Puanlar tamsayıya yuvarlansın"
            DilKarsiligi(116) = "Tema kullanılsın"
            DilKarsiligi(117) = "Tema İndir"
            DilKarsiligi(118) = "Menü Rengi"
            DilKarsiligi(119) = "Yeni Seçim"
            DilKarsiligi(120) = "ÖRNEK"
            ' Indexes 121 to 125 name white, black, yellow, navy and red. This is the same order
            ' as text colour codes 0 to 4 in Ana_Load.
            DilKarsiligi(121) = "Beyaz"
            DilKarsiligi(122) = "Siyah"
            DilKarsiligi(123) = "Sarı"
            DilKarsiligi(124) = "Lacivert"
            DilKarsiligi(125) = "Kırmızı"

            DilKarsiligi(126) = "Yardım"
            DilKarsiligi(127) = "Tamam"
            DilKarsiligi(128) = "Sil"

            DilKarsiligi(129) = "Kullanıcı Girişi"
            DilKarsiligi(130) = "Kullanıcı Adı"
            DilKarsiligi(131) = "Şifre"
            DilKarsiligi(132) = "Şifre Değiştir"
            DilKarsiligi(133) = "İptal"
            DilKarsiligi(134) = "Yeni Şifre"
            DilKarsiligi(135) = "Yeni Şifre Tekrar"
            DilKarsiligi(136) = "Diller"
            DilKarsiligi(137) = "Diğer"
            DilKarsiligi(138) = "alanına göre"
            DilKarsiligi(139) = "Sürüm tarihi:"
            DilKarsiligi(140) = "Lisans tarihi:"
            DilKarsiligi(141) = "Sürüm"
            DilKarsiligi(142) = "Sınav no girilmedi"

            DilKarsiligi(143) = "KİTAPÇIK TÜRÜNÜ DEĞİŞTİRMEDEN ÖNCE CEVAP KAYDET TUŞUNA BASMAYI UNUTMAYIN.     ->"
            DilKarsiligi(144) = "Excel aktarımı"
            DilKarsiligi(145) = "Optik Form'dan"
            DilKarsiligi(146) = "Excel'den"
            DilKarsiligi(147) = "1. Alan"
            DilKarsiligi(148) = "2. Alan"
            DilKarsiligi(149) = "3. Alan"
            ' Indexes 150 to 153, together with 265, are the messages for characters an exam
            ' number must not contain.
            DilKarsiligi(150) = "Sınav numarası içinde 'nokta' olmamalıdır"
            DilKarsiligi(151) = "Sınav numarası içinde 'ünlem' olmamalıdır"
            DilKarsiligi(152) = "Sınav numarası içinde 'köşeli parantez' olmamalıdır"
            DilKarsiligi(153) = "Sınav numarası içinde 'tire' olmamalıdır"
            ' Ana_Load shows index 154 and ends the program when OSSGENEL cannot be opened after
            ' it is rebuilt.
            DilKarsiligi(154) = "Önemli bir dosyaya ulaşılamıyor"
            DilKarsiligi(155) = "Optik Okuyucu Programı bulunamadı."
            DilKarsiligi(156) = "Bu sınava ait sabit değerler girilmemiş"
            DilKarsiligi(157) = "Bilgileri girdikten sonra tekrar değerlendirin."
            DilKarsiligi(158) = "isimli dosya bulunamadı"
            DilKarsiligi(159) = "Cevap anahtarında hatalı giriş."
            ' Button4 shows index 160 when no answer-key record exists for the current exam.
            DilKarsiligi(160) = "Lütfen cevap anahtarlarını kontrol edin. Tekrar değerlendirin."

            DilKarsiligi(161) = "Dosya Düzenleme işlemi yapılıyor..."
            DilKarsiligi(162) = "Dosya Düzenleme işlemi tamamlandı."
            DilKarsiligi(163) = "Soru Analizi yapılıyor..."
            DilKarsiligi(164) = "Soru Analizi yapıldı."
            DilKarsiligi(165) = "Okunan kağıtlar transfer ediliyor..."
            DilKarsiligi(166) = "Değerlendirilmeden çıkıldı."
            DilKarsiligi(167) = "Değerlendiriliyor...."
            DilKarsiligi(168) = "Değerlendirme işlemi tamamlandı. "
            DilKarsiligi(169) = "Yüzdeler hesaplanıyor..."

            ' Button6 shows index 170 when the oss table of the exam cannot be opened.
            DilKarsiligi(170) = "Bu sınav değerlendirilmemiş"
            DilKarsiligi(171) = "Sistem tarihini kontrol ediniz"
            DilKarsiligi(172) = "Karşı Şifre Yanlış"
            DilKarsiligi(173) = "Lütfen Satıcınızla görüşün"
            DilKarsiligi(174) = "Şu an aktif olan dosyayı silmeye çalıştınız."
            DilKarsiligi(175) = "Sınav No Değiştirdikten sonra deneyiniz."
            ' ExcelYazModul1 shows index 176 when nothing is selected in List3.
            DilKarsiligi(176) = "Liste Seçilmedi"
            DilKarsiligi(177) = "Liste Bulunamadı"
            ' Button6 shows index 178 when SinavNo is empty.
            DilKarsiligi(178) = "Sınav seçilmedi"
            DilKarsiligi(179) = "Dosya(lar)ın kaydedildiği klasör:"
            DilKarsiligi(180) = "Internet hatası"
            DilKarsiligi(181) = "isimli dosya oluşturuldu."
            DilKarsiligi(182) = "Lütfen Karşı Şifreyi giriniz"

            DilKarsiligi(183) = "Lisans No"
            DilKarsiligi(184) = "Eski Kullanıcı"
            DilKarsiligi(185) = "Lisans girişi"
            DilKarsiligi(186) = "Okuma sırası"

            ' The trailing spaces line up the colons of these four report headings when they are
            ' printed in a fixed-width font.
            DilKarsiligi(187) = "Rapor Adı      :"
            DilKarsiligi(188) = "Tarih                :"
            DilKarsiligi(189) = "Sınav Tarihi  :"
            DilKarsiligi(190) = "Toplam Sayı :"

            DilKarsiligi(191) = "ORTALAMALAR"
            DilKarsiligi(192) = "STD. SAPMA"
            DilKarsiligi(193) = "BAĞ.DEĞ.KAT."
            DilKarsiligi(194) = "EN DÜŞÜK"
            DilKarsiligi(195) = "EN YÜKSEK"
            ' Button6 uses index 196 to label the answer-key row under each lesson.
            DilKarsiligi(196) = "CEVAP ANAHTARLARI"

            DilKarsiligi(197) = "Rapor Adı"
            ' Button6 uses index 198 as the first heading of each card's caption row. Button4 uses
            ' index 199 as the question-number heading.
            DilKarsiligi(198) = "Ders"
            DilKarsiligi(199) = "Soru No"
            DilKarsiligi(200) = "Doğru."
            DilKarsiligi(201) = "Boş"
            DilKarsiligi(202) = "Geç."

            DilKarsiligi(203) = "Zorluk Der."
            DilKarsiligi(204) = "Ayırd.İndeksi"
            DilKarsiligi(205) = "S/N"
            DilKarsiligi(206) = "Kodlanmadı"
            ' Button6 writes index 207 on the total row of each card.
            DilKarsiligi(207) = "TOPLAM"
            DilKarsiligi(208) = "Seçiniz..."
            DilKarsiligi(209) = "Açıklama"
            DilKarsiligi(210) = "Aday No"
            DilKarsiligi(211) = "Adı"
            DilKarsiligi(212) = "Adı Soyadı"
            DilKarsiligi(213) = "Alan Kodu"
            DilKarsiligi(214) = "Ana Bilim Dalı"
            DilKarsiligi(215) = "Ay"
            DilKarsiligi(216) = "Başvuru No"
            DilKarsiligi(217) = "Bayi Kodu"
            DilKarsiligi(218) = "Bölüm"
            DilKarsiligi(219) = "Branşı"
            DilKarsiligi(220) = "Cinsiyet"
            DilKarsiligi(221) = "Ders Kodu1"
            DilKarsiligi(222) = "Ders Kodu2"
            DilKarsiligi(223) = "Ders Kodu3"
            DilKarsiligi(224) = "Ders Kodu4"
            DilKarsiligi(225) = "Ders Kodu5"
            DilKarsiligi(226) = "Ders Kodu6"
            DilKarsiligi(227) = "Doğum Tarihi"
            DilKarsiligi(228) = "Dönemi"
            DilKarsiligi(229) = "Durum Kodu"
            DilKarsiligi(230) = "Eğitim Kodu"
            DilKarsiligi(231) = "Eğitim Yeri"
            DilKarsiligi(232) = "Eğitmen Kodu"
            DilKarsiligi(233) = "Girdi/ Girmedi"
            DilKarsiligi(234) = "Grup"
            DilKarsiligi(235) = "GSM No"
            DilKarsiligi(236) = "Gün"
            DilKarsiligi(237) = "İl"
            DilKarsiligi(238) = "İlçe"
            DilKarsiligi(239) = "Kod"
            DilKarsiligi(240) = "Kurum Kodu"
            DilKarsiligi(241) = "Maliyet Merkezi"
            DilKarsiligi(242) = "Numara"
            DilKarsiligi(243) = "Okul Kodu"
            DilKarsiligi(244) = "Okul Türü"
            DilKarsiligi(245) = "Oturum"
            DilKarsiligi(246) = "Öğrenci No"
            DilKarsiligi(247) = "Öğretim Türü"
            DilKarsiligi(248) = "Öğretmen Kodu"
            DilKarsiligi(249) = "Program Kodu"
            DilKarsiligi(250) = "Salon No"
            DilKarsiligi(251) = "Semt"
            DilKarsiligi(252) = "Sınav Türü"
            DilKarsiligi(253) = "Sınıf"
            DilKarsiligi(254) = "Sıra No"
            DilKarsiligi(255) = "Sicil No"
            DilKarsiligi(256) = "Soyadı"
            DilKarsiligi(257) = "Sömestr / Yarıyıl"
            DilKarsiligi(258) = "Şube"
            DilKarsiligi(259) = "Tarih"
            DilKarsiligi(260) = "TC No"
            DilKarsiligi(261) = "Telefon"
            DilKarsiligi(262) = "Test Kodu"
            DilKarsiligi(263) = "Yedek Cevap"
            DilKarsiligi(264) = "Yıl"

            ' Index 265 is filled, but both loops stop at 264, so this text is never written to
            ' Diller.
            DilKarsiligi(265) = "Sınav numarası içinde 'boşluk' olmamalıdır"
            ' The table has rows at this point: either it already had some, or the 002 block was
            ' just added.
            .MoveFirst()
            ' Same marker check as for 002: only text 001 of language 001 is looked up.
            .Seek("=", "001", "001")
            ' A match means language 001 is already stored, and none of the texts above are
            ' written. Later changes to these assignments therefore do not reach an existing
            ' database.
            If .NoMatch Then
                ' These rows take the texts assigned above, one row per index from 1 to 264.
                For i = 1 To 264
                    .AddNew()
                    .Fields("Sec_Kod").Value = "001"
                    .Fields("Sec_No").Value = i.ToString("D3")
                    .Fields("Sec_Ad").Value = DilKarsiligi(i)
                    ' Each row is saved on its own before the next AddNew starts a new one.
                    .Update(1, False)
                Next
            End If
        End With
        Finally
            ' The recordset and the database opened at the start are closed here, also when an
            ' error occurs.
            If rcs IsNot Nothing Then rcs.Close()
            rcs = Nothing
            ' The recordset is closed before the database it belongs to.
            db.Close()
            db = Nothing
        End Try
    End Sub
#End Region

End Class
