' Scores an exam identified by SinavNo. It first reads the exam's settings row from sabit, plus
' optional net-to-score conversion rows from Cevrim and per-question point values from PuanTablo.
' It then asks for a text file, rebuilds the result table "oss"+SinavNo, empties OSGECICI and
' shows transferD. Answer keys from Cevap are cached by attachment code, section and booklet, and
' each OSGECICI row is marked against the key picked by its booklet and attachment fields.
' Correct, wrong, net and point totals per section are written as one result row per student, and
' every exit path ends at seKWXz.
Imports System.IO

Partial Friend Class Ana
	Inherits System.Windows.Forms.Form
	
	Private Sub gDeger()
        ' Any statement that fails, such as reading a field the recordset lacks, is skipped and
        ' execution continues with the values the variables already held.
        On Error Resume Next
		
		Dim CevapSekli As String
		Dim SnDgr, SnYnl As Single
		
		Dim tdo As Single
		' All indexed by section 1..12: gercekler counts correct answers, yanlislar wrong ones,
		' netler nets, and dogrular holds the section's points.
		Dim netler(12), gercekler(12), dogrular(12) As Single
		Dim yanlislar(12) As Single
		
		Dim gelen(12), Ogrcev(12) As String
		
		' tcv(attachment slot 0..255, section 1..12, booklet 1..8) caches answer-key strings from
		' Cevap; slot 0 is the fallback key used when no attachment applies.
		Dim tcv(255, 12, 8) As String
		Dim cokluOlsun(12) As Boolean
		Dim cokluVar As Boolean
        Dim Kitapcigi, eKitapcik As String
        Dim nk As Integer
        Dim kab1 As String
        Dim eklentiadi As Integer
        Dim Dzn As String
        Dim TtHhp1 As Date
        Dim Sinav_No As String
        Dim Bulunamayan As String
        Dim sayfaadi, seksiz As String
        Dim aSayi As Integer

        Dim Yeniden As Integer

        ' Buffers holding the best booklet pass found so far for the current student.
        Dim DogruCmpTmp(12) As String
        Dim YanlisCmpTmp(12) As Single
        Dim GrkDLTemp(12) As Single
        Dim OgrcevTemp(12) As String
        Dim NetTemp(12) As Single, TemKtpk As String
        Dim Netlik, TmNt, TmDgr As Single

        ' puant(row, 0) is a rounded net to match and puant(row, 1) the score it converts to; rows
        ' 0..300 allow 301 conversion rows, and unfilled rows hold 0 in both columns.
        Dim puant(300, 1) As Single
        ' puanTablosu(question 1..250, section 1..12, booklet 1..6) holds per-question point
        ' values used when AyriAyri is set.
        Dim puanTablosu(250, 12, 6) As Single
		
        kab1 = ""
        Bulunamayan = ""

        problem = 0

        staLabel.Text = ""
        staLabel.Refresh()

        rsSabit = Nothing
        Dim mySec As DAO.Recordset

        ' Doubling single quotes lets SinavNo sit inside the SQL literal; only the first matching
        ' settings row is read.
        rsSabit = dbsOss.OpenRecordset("select * from sabit where S_NO='" + Replace(SinavNo, "'", "''") + "'")
        HerKitapAyri = True
        With rsSabit
            If Not (.EOF And .BOF) Then
                .MoveFirst()
                BarajOlsun = 0
                Sinav_No = .Fields("S_NO").Value
                TtHhp1 = "01.01.1900"
                If Not IsDBNull(.Fields("TARIH").Value) Then TtHhp1 = CDate(.Fields("TARIH").Value)
                Dzn = ""
                If Not IsDBNull(.Fields("DER_ADI").Value) Then Dzn = .Fields("DER_ADI").Value
                dy = 0
                If Not IsDBNull(.Fields("DY").Value) Then dy = .Fields("DY").Value
                ' aSayi is the number of sections actually marked, since the marking loops run
                ' 1..aSayi; it defaults to 1 when B is null.
                aSayi = 1
                If Not IsDBNull(.Fields("B").Value) Then aSayi = .Fields("B").Value
                Dim nn As Integer
                nn = 0
                nn = SaySoru
                For xx As Integer = 1 To 12
                    ' A nonzero cokluN flag sends section N through DogruBul1, which can grade a
                    ' question as wrong, half correct or fully correct.
                    cokluOlsun(xx) = .Fields("coklu" & Trim(Str(xx))).Value
                    If .Fields("coklu" & Trim(Str(xx))).Value <> 0 Then cokluVar = True
                Next
                HerKitapAyri = True
				
				
                Dim sk2 As Integer
                sk2 = 0
                If Not IsDBNull(.Fields("DegerSekil").Value) Then sk2 = .Fields("DegerSekil").Value
                ' DegerSekil = 1 turns on table conversion: after scoring, each section's rounded
                ' net is looked up in puant and replaced by its mapped score.
                If sk2 = 1 Then
                    CevrimKullanilsin = True
                    mySec = dbsOss.OpenRecordset("Cevrim")
                    With mySec
                        .MoveFirst()
                        Dim muslukbasi As Integer
                        muslukbasi = 0
                        Do Until .EOF
                            puant(muslukbasi, 0) = .Fields("Sec_Kod").Value
                            puant(muslukbasi, 1) = .Fields("Sec_Ad").Value
                            .MoveNext()
                            muslukbasi = muslukbasi + 1
                            ' Stops once index 300 has been filled so the array bound is not
                            ' passed; further Cevrim rows are ignored.
                            If muslukbasi > 300 Then Exit Do
                        Loop
                    End With
                Else
                    CevrimKullanilsin = False
                End If
                mySec = Nothing

                sk2 = 0
                If Not IsDBNull(.Fields("Puanlama").Value) Then sk2 = .Fields("Puanlama").Value
                ' Puanlama = 1 switches to per-question points, so a correct answer adds its own
                ' value from PuanTablo instead of a flat section weight.
                If sk2 = 1 Then
                    AyriAyri = True
                    mySec = dbsOss.OpenRecordset("PuanTablo")
                    With mySec
                        For mdx As Integer = 1 To 12
                            If mdx = 2 Then AyriAyri = True
                            For xkx As Integer = 1 To 6
                                ' Indexes A1 to F1 are used in turn, one per booklet, so only
                                ' booklets A to F get table points; each seek key is exam number,
                                ' section number as text and question number. Example: xkx = 3
                                ' selects "C1" and fills puanTablosu(q, section, 3).
                                mySec.Index = Chr(64 + xkx) & "1"
                                .MoveFirst()
                                For jdx As Integer = 1 To 250
                                    .Seek("=", SinavNo, Trim(Str(mdx)), jdx)
                                    ' Missing or null entries store 0, so that question adds
                                    ' nothing when answered correctly.
                                    If .NoMatch Then
                                        puanTablosu(jdx, mdx, xkx) = 0
                                    Else
                                        If IsDBNull(.Fields("Puan").Value) Then
                                            puanTablosu(jdx, mdx, xkx) = 0
                                        Else
                                            puanTablosu(jdx, mdx, xkx) = .Fields("Puan").Value
                                        End If
                                    End If
                                Next
                            Next

                        Next
                    End With
                    mySec = Nothing

                Else
                    AyriAyri = False
                End If

            Else
                ' Without a settings row, problem = 1 makes the routine open the settings screen
                ' through sabit_Click instead of scoring.
                MsgBox(DilKarsiligi(156) & CarR & DilKarsiligi(157))
                problem = 1
            End If
        End With
        If problem = 1 Then
            sabit_Click(sabit, New System.EventArgs())
        Else
            ' Presetting the pattern lets a cancelled dialog be detected, because FileName then
            ' still reads "*.txt"; the DialogResult assigned on the next line is overwritten
            ' straight away.
            OpenFileDialog1.FileName = "*.txt"
			DosyaAdi = ""
			DosyaAdi = OpenFileDialog1.ShowDialog
			DosyaAdi = OpenFileDialog1.FileName
			If DosyaAdi = "" Then GoTo seKWXz
			If DosyaAdi = "*.txt" Then GoTo seKWXz
            ' Dir returns an empty string when the path does not exist, which ends the run.
            If Dir(DosyaAdi) = "" Then
                MsgBox(DosyaAdi & " " & DilKarsiligi(158))
				GoTo seKWXz
			End If
			Err.Clear()
            Dim blmAdi As String

            ' Results go to "oss" plus the exam number; an existing table of that name is dropped
            ' and rebuilt by CreateTableDefX, so each run starts from a fresh structure.
            blmAdi = "oss" & SinavNo

            Err.Clear()

            ''************** Tablo Varmı dönguüsü başı... ***********
            Dim ktblncmpsv As Boolean

            ktblncmpsv = False
            For xx As Integer = 0 To dbsOss.TableDefs.Count - 1
                If Trim(blmAdi) = Trim(dbsOss.TableDefs(xx).Name) Then ktblncmpsv = True : Exit For
            Next

            rsOssSinav = Nothing
            If ktblncmpsv = True Then
                'önceki tabloyu siliyoruz
                dbsOss.TableDefs.Delete(blmAdi)
            Else
            End If
            'Şimdi tabloyu oluşturuyoruz.
            CreateTableDefX(blmAdi)
            'Daha sonrada boş tablomuzu açıyoruz.
            rsOssSinav = dbsOss.OpenRecordset(blmAdi)
            '************** Tablo Varmı dönguüsü sonu... ***********

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            staLabel.Text = DilKarsiligi(165)
            staLabel.Refresh()
            DosAdisi = DosyaAdi
			If DosAdisi = "*.txt" Or DosAdisi = "" Then
                staLabel.Text = DilKarsiligi(166)
				GoTo seKWXz
			End If
            ' The chosen file's folder is saved in the fmt field of the exam's settings row; if
            ' the S_NO seek finds nothing, no write happens.
            rsOss = dbsOss.OpenRecordset("sabit")
            With rsOss
                If Not (.EOF And .BOF) Then
                    .MoveFirst()
                    .Index = "S_NO"
                    .Seek("=", SinavNo)
                    If .NoMatch Then
                    Else
                        .Edit()
                        .Fields("fmt").Value = Path.GetDirectoryName(DosAdisi)
                        .Update()
                    End If
                End If
            End With
            rsOss = Nothing
            ' OSGECICI is emptied before transferD is shown; this same recordset rsOss is later
            ' walked row by row as the list of students to score.
            rsOss = dbsOss.OpenRecordset("OSGECICI")
            With rsOss
                If Not (.EOF And .BOF) Then .MoveFirst()
                Do While Not rsOss.EOF
                    .Delete()
                    .MoveNext()
                Loop
            End With
            transferD.ShowDialog()
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            staLabel.Text = DilKarsiligi(167)
            staLabel.Refresh()
            ' DosAdisi is checked again after the dialog, so leaving it empty there cancels
            ' scoring.
            If DosAdisi = "" Then
                staLabel.Text = DilKarsiligi(166)
                staLabel.Refresh()
                GoTo seKWXz
            End If

            rsCevap = Nothing

            Dim alan30 As Boolean

            alan30 = False
            ' Alan30U on the exam type's Kod_001 row decides whether the eklenti value splits
            ' answer keys; when it is 0, every Cevap row is cached in slot 0 and later rows
            ' overwrite earlier ones.
            rsCevap = dbsOss.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")
            If Not rsCevap Is Nothing Then
                With rsCevap
                    If Not (.EOF And .BOF) Then
                        .MoveFirst()
                        If Val(.Fields("Alan30U").Value) <> 0 Then alan30 = True
                    End If
                End With
            End If

            Dim rsOCob As DAO.Recordset
            rsOCob = dbsOss.OpenRecordset("Cevap")
            ' rsOCob is seeked with exam number, group value and attachment code when Coklumu is
            ' set.
            rsOCob.Index = "testkodu"

            'Dersler için Cevapları okuyoruz.
            ''************************************************************
            ''Coklu blok okumaları başı...
            If Coklumu > 0 Then GoTo Cooklum
            rsCevap = dbsOss.OpenRecordset("Select * from Cevap where S_No='" & Replace(SinavNo, "'", "''") & "' order by eklenti")
            If Not rsCevap Is Nothing Then
                With rsCevap
                    eklentiadi = 0
                    If Not (.EOF And .BOF) Then
                        .MoveFirst()
                        Dim eklentiad As Integer
                        '''eklentili olduğunu test ediyoruz.
                        Do While Not rsCevap.EOF
                            If alan30 = True Then
                                If Not IsDBNull(.Fields("eklenti").Value) Then
                                    Dim eklenti As String
                                    eklenti = .Fields("eklenti").Value
                                    ' Digits and letters map to separate ranges: "0" gives 1, "9"
                                    ' gives 10, "A" gives 1 and "C" gives 3, so a digit and a
                                    ' letter can share a slot, e.g. "0" and "A".
                                    If Asc(eklenti) < 58 Then
                                        eklentiad = Asc(eklenti) - 47
                                    Else
                                        eklentiad = Asc(eklenti) - 64
                                    End If
                                Else
                                    eklentiad = 0
                                End If
                            Else
                                eklentiad = 0
                            End If
                            ' Characters below "0" would give a negative slot, so they fall back
                            ' to 0.
                            If eklentiad < 0 Then eklentiad = 0
                            For xx As Integer = 1 To 12
                                'şimdi seksiyonları alıyoruz.
                                seksiz = "Sozel"
                                ' Names are padded to two digits: section 3 booklet B reads
                                ' "Sozel03_B", and section 11 booklet A reads "Sozel11_A".
                                If xx < 10 Then seksiz = "Sozel0"
                                For xxx As Integer = 1 To 8
                                    Kitapcigi = Chr(64 + xxx)
                                    sayfaadi = seksiz & Trim(Str(xx)) & "_" & Kitapcigi
                                    If IsDBNull(rsCevap.Fields(sayfaadi).Value) Then
                                        ' A null or blank key becomes spaces of the section's
                                        ' question count Dersimiz(2, xx); spaces are later treated
                                        ' as unscored questions.
                                        tcv(eklentiad, xx, xxx) = Space(Dersimiz(2, xx))
                                    Else
                                        If Trim(rsCevap.Fields(sayfaadi).Value) = "" Then
                                            tcv(eklentiad, xx, xxx) = Space(Dersimiz(2, xx))
                                        Else
                                            tcv(eklentiad, xx, xxx) = rsCevap.Fields(sayfaadi).Value
                                        End If
                                    End If
                                Next
                            Next
                            rsCevap.MoveNext()
                        Loop
                    Else
                        ' eklentiadi = 1 records that the exam has no key rows, and it stops the
                        ' run before any student is scored.
                        eklentiadi = 1
                    End If
                End With
            End If
Cooklum:
            ''Coklu blok okumaları sonu...
            ''************************************************************

            Dim rsEcevap As Microsoft.Office.Interop.Access.Dao.Recordset
            ' The exam type's Kod_003 row gives per-field codes in KodDosyalari; code "3" or "4"
            ' marks the ALAN field holding the student's attachment code.
            rsEcevap = dbsOss.OpenRecordset("Kod_003")
            ' Entries 16..30 stay "0" because only positions 1..15 are copied from Kod_003 below.
            For xx As Integer = 1 To 30
                KodDosyalari(xx) = "0"
            Next

            If eklentiadi <> 0 Then
                rsEcevap.Close()
                rsOCob.Close()
                MsgBox(DilKarsiligi(160))
                GoTo seKWXz
            End If

            ' Removes any rows from the new result table before appending.
            With rsOssSinav
                If Not (.EOF And .BOF) Then
                    .MoveFirst()
                    Do While Not rsOssSinav.EOF
                        .Delete()
                        .MoveNext()
                    Loop
                End If
            End With
            'Bir sonraki adımda harcayacağımız cevap tablosunu sıfırlıyoruz.
            ''''**************************************************


            With rsOss

                YuzdeMaks = Sayacimsi
                YuzdeSayac = 0
                YuzdeSifir()
                .MoveFirst()
                On Error Resume Next
                Err.Clear()
                Do Until .EOF

                    ' KodDosyalari is reloaded for each student, which also undoes the per-student
                    ' switch-off applied further down.
                    With rsEcevap
                        .Index = "Sec_Kod"
                        .MoveFirst()
                        .Seek("=", SinavTipNo)
                        If .NoMatch Then
                        Else
                            Dim sdik As Integer, adidd As String
                            For sdik = 1 To 15
                                Dim kldg As Integer
                                adidd = ""
								kldg = sdik
                                ' Fields are read by position, so Kod_003's column order matters:
                                ' columns 1..15 land in KodDosyalari(1..15).
                                adidd = .Fields(kldg).Value
                                KodDosyalari(sdik) = adidd
                            Next
                        End If
                    End With
                    YuzdeSayac = YuzdeSayac + 1
                    ilerleme()
                    If IsDBNull(.Fields("Kitapcik").Value) Then Kitapcigi = "" Else Kitapcigi = .Fields("Kitapcik").Value
                    ' Booklet is forced to A when Coklumu is set or KitapcikDikkateAlinmasin says
                    ' booklets are ignored; eKitapcik keeps this value for E_KT.
                    If Coklumu > 0 Then Kitapcigi = "A"
                    If KitapcikDikkateAlinmasin Then Kitapcigi = "A" 'İSTENİRSE KETAPÇIK DİKKATE ALINMAZ.
                    eKitapcik = Kitapcigi
                    If IsDBNull(.Fields("ALAN01").Value) Then CevapSekli = "" Else CevapSekli = .Fields("ALAN01").Value
                    Bulunamayan = "Bulunamayan => " & CevapSekli & CarR
                    Yeniden = 1
                    ' A booklet letter A..H gives a single pass with that booklet. An empty value,
                    ' "*" or anything else sets Yeniden = 8, so all eight booklets are tried and
                    ' the one with the most correct answers is kept.
                    If Kitapcigi <> "" AndAlso InStr("ABCDEFGH", UCase(Kitapcigi)) > 0 Then
                        HerKitapAyri = False
                    Else
                        'kitapcik varsa
                        If InStr(Kitapcigi, "*") > 0 Then
                            HerKitapAyri = True
                        End If
                        HerKitapAyri = True
                        Yeniden = 8
                    End If

                    ' Best-pass buffers start at zero for every student, and TemKtpk defaults to
                    ' A.
                    TemKtpk = "A"
                    For jXX As Integer = 1 To 12
                        DogruCmpTmp(jXX) = ""
                        GrkDLTemp(jXX) = 0
                        YanlisCmpTmp(jXX) = 0
                        OgrcevTemp(jXX) = ""
                        NetTemp(jXX) = 0.0#
                    Next
                    Dim puanSaver As Boolean = False

                    For mx As Integer = 1 To Yeniden
                        If HerKitapAyri Then Kitapcigi = Chr(64 + mx)

                        For xxx As Integer = 1 To 12
                            Dim kym As Integer
                            ' kym turns the booklet letter into 1..8; any other value falls back
                            ' to booklet A's key.
                            kym = Asc(UCase(Kitapcigi)) - 64
                            If kym > 8 Or kym < 1 Then kym = 1
                            gelen(xxx) = tcv(0, xxx, kym)
                            ' Only the first field coded "3" or "4" is used, because Exit For ends
                            ' the search after it.
                            For XXXY As Integer = 1 To 30
                                If KodDosyalari(XXXY) = "3" Or KodDosyalari(XXXY) = "4" Then
                                    nk = XXXY
                                    ' Names below 10 get a leading zero, so nk = 7 gives "Alan07";
                                    ' a null value counts as attachment "A".
                                    If nk < 10 Then
                                        sayfaadi = "Alan0" & Trim(Str(nk))
                                    Else
                                        sayfaadi = "Alan" & Trim(Str(nk))
                                    End If
                                    If IsDBNull(.Fields(sayfaadi).Value) Then
                                        kab1 = "A"
                                    Else
                                        kab1 = .Fields(sayfaadi).Value
                                    End If
                                    If Coklumu > 0 Then
                                        Dim teth As String
                                        Dim tetx As String
                                        teth = ""
                                        tetx = "Alan"
                                        ' The Coklumu-th ALAN field supplies the group value for
                                        ' the seek, e.g. Coklumu = 4 reads "Alan04"; null gives
                                        ' "0".
                                        If Coklumu >= 10 Then
                                            tetx = tetx & Trim(Str(Coklumu))
                                        Else
                                            tetx = tetx & "0" & Trim(Str(Coklumu))
                                        End If
                                        If IsDBNull(.Fields(tetx).Value) Then
                                            teth = "0"
                                        Else
                                            teth = .Fields(tetx).Value
                                        End If
                                        ' Blank or "*" attachment codes are looked up as "Z".
                                        If Trim(kab1) = "" Or kab1 = "*" Then
                                            kab1 = "Z"
                                        End If
                                        With rsOCob
                                            If Not (.EOF And .BOF) Then
                                                .MoveFirst()
                                                .Seek("=", SinavNo, teth, kab1)
                                                If Not .NoMatch Then
                                                    ' Cevap columns are read by position in blocks of
                                                    ' eight per section, starting at (xxx - 1) * 8 + 1;
                                                    ' section 3 reads column 17. A null column keeps the
                                                    ' default key.
                                                    If Not IsDBNull(.Fields((xxx - 1) * 8 + 1).Value) Then
                                                        ' With aSayi 7 at section 5, or aSayi 5 at section
                                                        ' 2, a code "3" field is switched to "0", so later
                                                        ' sections of this student skip it and keep the
                                                        ' default key.
                                                        If ((aSayi = 7 And xxx = 5) Or (aSayi = 5 And xxx = 2)) And KodDosyalari(XXXY) = "3" Then KodDosyalari(XXXY) = "0"
                                                        gelen(xxx) = .Fields((xxx - 1) * 8 + 1).Value
                                                    End If
                                                End If
                                            End If
                                        End With
                                    Else
                                        Dim vk As Integer = 0
                                        ' Uses the same slot mapping as the key cache, so "2"
                                        ' gives 3 and "B" gives 2; an empty slot falls back to
                                        ' slot 0.
                                        If kab1 <> "" Then vk = Asc(kab1) - If(Asc(kab1) < 58, 47, 64)
                                        If vk < 0 Then vk = 0
                                        gelen(xxx) = tcv(vk, xxx, kym)
                                        If gelen(xxx) Is Nothing Then gelen(xxx) = tcv(0, xxx, kym)
                                    End If
                                    Exit For
                                End If
                            Next

                            ' Counters are reset for all 12 sections, so sections beyond aSayi are
                            ' written with zero counts.
                            gercekler(xxx) = 0
                            yanlislar(xxx) = 0
                            dogrular(xxx) = 0
                            Ogrcev(xxx) = ""
                        Next

                        ' Answers for section ss come from field CEVAPss, and each position xxx is
                        ' compared with the same position of the key.
                        For ss As Integer = 1 To aSayi
                            If ss = 4 Then sayfaadi = ""
                            For xxx As Integer = 1 To Dersimiz(2, ss)
                                sayfaadi = "CEVAP" & Trim(Str(ss))
                                If Mid(gelen(ss), xxx, 1) = "" Then CevapSekli = ""
                                ' DogruBul1 scores multi-answer sections: 0 counts as wrong, 1
                                ' adds half a correct and 2 a full correct. The student's text
                                ' from CokluOgrenci is joined with ";" between questions.
                                If cokluOlsun(ss) Then
                                    xxx = xxx
                                    CokluOgrenci = ""
                                    Select Case DogruBul1(gelen(ss), .Fields(sayfaadi).Value, xxx)
                                        Case 0
                                            yanlislar(ss) = yanlislar(ss) + 1
                                        Case 1
                                            gercekler(ss) = gercekler(ss) + 0.5
                                        Case 2
                                            gercekler(ss) = gercekler(ss) + 1
                                    End Select
                                    Ogrcev(ss) = Ogrcev(ss) & CokluOgrenci
                                    If xxx <> Dersimiz(2, ss) Then Ogrcev(ss) = Ogrcev(ss) & ";"
                                ElseIf Mid(gelen(ss), xxx, 1) = "X" Then
                                    gercekler(ss) = gercekler(ss) + 1
                                    Ogrcev(ss) = Ogrcev(ss) & Mid(.Fields(sayfaadi).Value, xxx, 1)
                                    If AyriAyri Then dogrular(ss) = dogrular(ss) + puanTablosu(xxx, ss, Asc(UCase(Kitapcigi)) - 64)
                                ElseIf Mid(gelen(ss), xxx, 1) = " " Or Mid(gelen(ss), xxx, 1) = "" Then
                                    Ogrcev(ss) = Ogrcev(ss) & LCase(Mid(.Fields(sayfaadi).Value, xxx, 1))
                                Else
                                    If Trim(Mid(.Fields(sayfaadi).Value, xxx, 1)) <> "" Then
                                        ' DogruBul compares key and answer: 1 means correct (upper
                                        ' case kept), 2 wrong (lower case), and 0 ends the whole
                                        ' run with a message naming the section and question.
                                        Select Case DogruBul(Mid(gelen(ss), xxx, 1), Mid(.Fields(sayfaadi).Value, xxx, 1))
                                            Case 0
                                                MsgBox(DilKarsiligi(159) & " " & CStr(ss) & " - " & CStr(xxx) & CarR & DilKarsiligi(160))
                                                rsEcevap.Close()
                                                rsOCob.Close()
                                                GoTo seKWXz
                                            Case 1
                                                gercekler(ss) = gercekler(ss) + 1
                                                Ogrcev(ss) = Ogrcev(ss) & Mid(.Fields(sayfaadi).Value, xxx, 1)
                                                If AyriAyri Then dogrular(ss) = dogrular(ss) + puanTablosu(xxx, ss, Asc(UCase(Kitapcigi)) - 64)
                                            Case 2
                                                yanlislar(ss) = yanlislar(ss) + 1
                                                Ogrcev(ss) = Ogrcev(ss) & LCase(Mid(.Fields(sayfaadi).Value, xxx, 1))
                                        End Select
                                    Else
                                        ' An empty answer counts as neither correct nor wrong.
                                        Ogrcev(ss) = Ogrcev(ss) & LCase(Mid(.Fields(sayfaadi).Value, xxx, 1))
                                    End If
                                End If
                            Next

                        Next
                        Netlik = 0.0#
                        TmNt = 0.0#
                        TmDgr = 0.0#
                        For xx As Integer = 1 To aSayi
                            Netlik = Netlik + gercekler(xx)
                            TmNt = TmNt + GrkDLTemp(xx)
                            TmDgr = TmDgr + yanlislar(xx)
                        Next

                        ' The strict comparison keeps the earlier booklet on ties; e.g. if A and C
                        ' both give 30 correct, A stays. If no pass has any correct answer,
                        ' nothing is saved and the last pass's values remain.
                        If Netlik > TmNt Then
                            puanSaver = True

                            For xx As Integer = 1 To aSayi
                                DogruCmpTmp(xx) = gelen(xx)
                                GrkDLTemp(xx) = gercekler(xx)
                                YanlisCmpTmp(xx) = yanlislar(xx)
                                OgrcevTemp(xx) = Ogrcev(xx)
                                NetTemp(xx) = dogrular(xx)
                            Next
                            TemKtpk = Kitapcigi
                        End If
                    Next

                    ' Restores the best pass's values for sections 1..aSayi; with a single pass it
                    ' copies back the same values.
                    If puanSaver = True Then
                        For xx As Integer = 1 To aSayi
                            gelen(xx) = DogruCmpTmp(xx)
                            gercekler(xx) = GrkDLTemp(xx)
                            yanlislar(xx) = YanlisCmpTmp(xx)
                            Ogrcev(xx) = OgrcevTemp(xx)
                            dogrular(xx) = NetTemp(xx)
                        Next
                        Kitapcigi = TemKtpk
                    End If
                    rsOssSinav.AddNew()
                    SnDgr = 0
                    SnYnl = 0
                    tdo = 0
                    rsOssSinav.Fields("s_no").Value = SinavNo
                    ' ALAN01..ALAN24 are copied from the student row; Alan24 is overwritten below
                    ' with the total net.
                    For ss As Integer = 1 To 24
                        If ss < 10 Then
                            sayfaadi = "ALAN0" & Trim(Str(ss))
                        Else
                            sayfaadi = "ALAN" & Trim(Str(ss))
                        End If
                        rsOssSinav.Fields(sayfaadi).Value = .Fields(sayfaadi).Value
                    Next
                    Dim TerNet As Single
                    TerNet = 0
                    For ss As Integer = 1 To 12
                        sayfaadi = "Dogru" & Trim(Str(ss))
                        If gelen(ss) = "" Then gelen(ss) = " "
                        rsOssSinav.Fields(sayfaadi).Value = gelen(ss)
                        sayfaadi = "OgrCev" & Trim(Str(ss))
                        If Ogrcev(ss) = "" Then Ogrcev(ss) = " "
                        rsOssSinav.Fields(sayfaadi).Value = Ogrcev(ss)
                        sayfaadi = "DersDog" & Trim(Str(ss))
                        rsOssSinav.Fields(sayfaadi).Value = gercekler(ss)
                        sayfaadi = "DersYan" & Trim(Str(ss))
                        rsOssSinav.Fields(sayfaadi).Value = yanlislar(ss)
                        ' Net combines the section's correct and wrong counts, and TerNet sums the
                        ' nets over all 12 sections.
                        netler(ss) = Net(gercekler(ss), yanlislar(ss))
                        TerNet = TerNet + netler(ss)

                        sayfaadi = "DersNet" & Trim(Str(ss))
                        rsOssSinav.Fields(sayfaadi).Value = netler(ss)
                        ' Without the point table and with dy = 0, the score is correct ×
                        ' Dersimiz(0) minus wrong × |Dersimiz(3)|; e.g. 20 correct, 5 wrong,
                        ' weight 4 and penalty 1 give 80 − 5 = 75. Otherwise it is net × weight.
                        If Not AyriAyri Then
                            If dy = 0 Then
                                dogrular(ss) = (gercekler(ss) * Dersimiz(0, ss)) - (yanlislar(ss) * Math.Abs(Dersimiz(3, ss)))
                            Else
                                dogrular(ss) = netler(ss) * Dersimiz(0, ss)
                            End If
                        Else
                            ' With the point table, the summed question values are reduced by the
                            ' same wrong-answer penalty.
                            dogrular(ss) = dogrular(ss) - (yanlislar(ss) * Math.Abs(Dersimiz(3, ss)))
                        End If
                        sayfaadi = "DersPuan" & Trim(Str(ss))
                        ' Int(x + 0.5) rounds halves up for positive scores, so 74.5 becomes 75.
                        If TamSayiOlsun = True Then dogrular(ss) = Int(dogrular(ss) + 0.5)


                        ' Conversion runs after rounding and takes the first puant row whose code
                        ' equals the rounded net, e.g. net 12.6 looks for 13; with no match, the
                        ' computed score stays.
                        If CevrimKullanilsin Then
                            For zx As Integer = 0 To 300
                                If Int(netler(ss) + 0.5) = puant(zx, 0) Then
                                    dogrular(ss) = puant(zx, 1)
                                    Exit For
                                End If
                            Next
                        End If


                        SnDgr = SnDgr + dogrular(ss)
                        tdo = tdo + gercekler(ss)
                        SnYnl = SnYnl + yanlislar(ss)
                        rsOssSinav.Fields(sayfaadi).Value = dogrular(ss)
                    Next
                    rsOssSinav.Fields("Alan24").Value = TerNet.ToString
                    ' When the student row had no booklet, E_KT records the best pass's booklet
                    ' shifted to K..R. TemKtpk is A when no pass scored, which gives K.
                    If Trim(eKitapcik) = "" Then
                        eKitapcik = Kitapcigi
                        Select Case TemKtpk
                            Case "A" : eKitapcik = "K"
                            Case "B" : eKitapcik = "L"
                            Case "C" : eKitapcik = "M"
                            Case "D" : eKitapcik = "N"
                            Case "E" : eKitapcik = "O"
                            Case "F" : eKitapcik = "P"
                            Case "G" : eKitapcik = "Q"
                            Case "H" : eKitapcik = "R"
                        End Select
                    End If
                    rsOssSinav.Fields("E_KT").Value = eKitapcik
                    rsOssSinav.Fields("tt").Value = SnDgr
                    rsOssSinav.Fields("TDogru").Value = tdo
                    rsOssSinav.Fields("Tyanlis").Value = SnYnl
                    rsOssSinav.Update(1, False)
                    .MoveNext()
                Loop

            End With

            rsEcevap.Close()
            rsOCob.Close()
            staLabel.Text = DilKarsiligi(168)
            staLabel.Refresh()
        End If

' Every early exit jumps here, so the cleanup below runs whether or not scoring took place.
seKWXz:
        rsOssSinav = Nothing
        ' rsSabit and rsCevap held queries above; Sınav Sil seeks on them as the tables.
        rsSabit = dbsOss.OpenRecordset("sabit")
        rsCevap = dbsOss.OpenRecordset("Cevap")

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Restores the menu and hides Frame5 on every path.
        menuGel()
        Frame5.Visible = False

    End Sub
End Class
