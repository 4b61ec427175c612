Imports System.IO
Imports System.Data.SQLite

Partial Public Class Baba
    Inherits Form

    ''' <summary>V120.9: Katsayıları (DY, özel puan) açık kurallarla toleranslı okur.</summary>
    Private Function KatsayiOku(value As Object, tanim As String) As Double
        ' Convert.ToString gives an empty string for Nothing, which then fails to parse. Commas
        ' become dots so both "0,25" and "0.25" read as 0.25. A value with both separators, such
        ' as "1.234,5", becomes "1.234.5" and fails.
        Dim raw = Convert.ToString(value).Trim().Replace(",", ".")
        Dim number As Double
        ' NumberStyles.Float accepts a sign, a decimal point and an exponent, but not thousands
        ' separators. The invariant culture also parses "NaN" and "Infinity", so those are
        ' rejected here explicitly even when TryParse succeeds.
        If Not Double.TryParse(raw, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, number) OrElse Double.IsNaN(number) OrElse Double.IsInfinity(number) Then
            ' Only these two exact, case-sensitive names fall back to 0 on bad input; any other
            ' tanim value throws instead.
            If tanim = "DY" OrElse tanim = "Ozel puan" Then
                Debug.WriteLine("V120.9: " & tanim & " gecersiz; hesapta 0 kullanildi: " & raw)
                Return 0
            End If
            ' The exception carries both the definition name and the cleaned raw text.
            Throw New InvalidDataException(String.Format(D(314, ""), tanim, raw))
        End If
        ' DY is accepted only in the inclusive range 0 to 10. For example, 12 becomes 0, which
        ' NetHesapla treats as "no penalty for wrong answers".
        If tanim = "DY" AndAlso (number < 0 OrElse number > 10) Then
            Debug.WriteLine("V120.9: DY 0-10 disinda; hesapta 0 kullanildi: " & raw)
            Return 0
        End If
        ' Special question points have no upper bound here. Negatives are zeroed, which matches
        ' the CHECK(Puan >= 0) on DegerlendirmeOzelPuanlar.
        If tanim = "Ozel puan" AndAlso number < 0 Then
            Debug.WriteLine("V120.9: Negatif ozel soru puani; hesapta 0 kullanildi: " & raw)
            Return 0
        End If
        ' For any other definition, the parsed value is returned with no range check.
        Return number
    End Function

    ''' <summary>V120.8: DY 0 ise net doğru sayısıdır; net sıfırın altına düşmez.</summary>
    Private Shared Function NetHesapla(dogru As Double, yanlis As Integer, dy As Double) As Double
        ' With DY 4, 10 correct and 4 wrong give 10 - 4/4 = 9. With DY 0 the wrong answers cost
        ' nothing, so the net stays 10.
        If dy = 0 Then Return dogru
        If dy < 0 Then dy = 0
        ' VB's "/" divides as Double, so partial penalties are kept: 3 wrong with DY 4 subtracts
        ' 0.75. The clamp turns 1 correct and 8 wrong at DY 4 (1 - 2 = -1) into 0.
        Return Math.Max(0R, dogru - yanlis / dy)
    End Function

    ''' <summary>
    ''' Both result tables are keyed by exam and row, plus course for the per-course table. They are
    ''' filled by KaliciSonuclariYazV110. IF NOT EXISTS lets this script run against a database that
    ''' already has them.
    ''' </summary>
    Friend Const SonucTablolariSql As String = "CREATE TABLE IF NOT EXISTS SinavOgrenciSonuclari (SinavNo TEXT NOT NULL,SatirNo INTEGER NOT NULL,KaynakSatirNo INTEGER,FormNo INTEGER,Kitapcik TEXT,HamKayit TEXT,OgrenciNo TEXT,ToplamDogru REAL,ToplamYanlis REAL,ToplamBos INTEGER,ToplamIptal INTEGER,ToplamNet REAL,ToplamPuan REAL,PRIMARY KEY(SinavNo,SatirNo));CREATE TABLE IF NOT EXISTS SinavOgrenciDersSonuclari (SinavNo TEXT NOT NULL,SatirNo INTEGER NOT NULL,DersNo INTEGER NOT NULL,Kitapcik TEXT,OgrenciCevap TEXT,DogruCevap TEXT,Dogru INTEGER,Yanlis INTEGER,Bos INTEGER,Iptal INTEGER,Net REAL,Puan REAL,PRIMARY KEY(SinavNo,SatirNo,DersNo));"

    ''' <summary>
    ''' Every step either checks the current schema first or uses IF NOT EXISTS, so running this on
    ''' each open changes nothing the second time. The Sinavlar table must already exist, because
    ''' its DY column is added with ALTER TABLE.
    ''' </summary>
    Private Shared Sub DegerlendirmeSemasiniGuncelle(con As SQLiteConnection)
        Dim dyVar As Boolean = False
        Using cmd As New SQLiteCommand("PRAGMA table_info(Sinavlar)", con)
            Using dr = cmd.ExecuteReader()
                While dr.Read()
                    ' The name comparison ignores case because SQLite column names are
                    ' case-insensitive, so "dy" also counts as present.
                    If String.Equals(Convert.ToString(dr("name")), "DY", StringComparison.OrdinalIgnoreCase) Then dyVar = True
                End While
            End Using
        End Using
        If Not dyVar Then
            ' NOT NULL needs a DEFAULT for SQLite to add the column to existing rows. Older exams
            ' therefore get DY 0, meaning no wrong-answer penalty.
            Using cmd As New SQLiteCommand("ALTER TABLE Sinavlar ADD COLUMN DY REAL NOT NULL DEFAULT 0", con)
                cmd.ExecuteNonQuery()
            End Using
        End If

        ' Net and Puan are left out of this CREATE and added below, so a new table and an older
        ' one end up with the same columns.
        Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS DegerlendirmeDers (SinavNo TEXT NOT NULL,SatirNo INTEGER NOT NULL,DersNo INTEGER NOT NULL,Kitapcik TEXT NOT NULL,Dogru INTEGER NOT NULL,Yanlis INTEGER NOT NULL,Bos INTEGER NOT NULL,Iptal INTEGER NOT NULL,PRIMARY KEY(SinavNo,SatirNo,DersNo));", con)
            cmd.ExecuteNonQuery()
        End Using

        Dim eksikKolonlar As New List(Of String)
        Using cmd As New SQLiteCommand("PRAGMA table_info(DegerlendirmeDers)", con)
            Using dr = cmd.ExecuteReader()
                Dim kolonlar As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                While dr.Read()
                    kolonlar.Add(Convert.ToString(dr("name")))
                End While
                For Each col In New String() {"Net", "Puan"}
                    If Not kolonlar.Contains(col) Then eksikKolonlar.Add(col)
                Next
            End Using
        End Using
        For Each col In eksikKolonlar
            ' col only ever holds "Net" or "Puan" from the fixed list above, so only those names
            ' are built into this SQL.
            Using cmd As New SQLiteCommand("ALTER TABLE DegerlendirmeDers ADD COLUMN " & col & " REAL", con)
                cmd.ExecuteNonQuery()
            End Using
        Next

        Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS DegerlendirmeToplam (SinavNo TEXT NOT NULL,SatirNo INTEGER NOT NULL,ToplamDogru REAL NOT NULL,ToplamYanlis REAL NOT NULL,ToplamBos INTEGER NOT NULL,ToplamIptal INTEGER NOT NULL,ToplamNet REAL NOT NULL,ToplamPuan REAL NOT NULL,PRIMARY KEY(SinavNo,SatirNo));", con)
            cmd.ExecuteNonQuery()
        End Using
        ' The command text holds two statements, and SQLiteCommand runs both. A special score is
        ' limited to course 1-50, booklet A-P and question 1-500. The letter list must keep the
        ' quoted 'P', because UpgradeBookScoreTable uses that text to decide whether a table is
        ' current.
        Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS DegerlendirmeOzelPuanlar (SinavNo TEXT NOT NULL,DersNo INTEGER NOT NULL CHECK(DersNo BETWEEN 1 AND 50),Kitapcik TEXT NOT NULL CHECK(Kitapcik IN ('A','B','C','D','E','F','G','H','I','J','K','L','M','N','O','P')),SoruNo INTEGER NOT NULL CHECK(SoruNo BETWEEN 1 AND 500),Puan REAL NOT NULL CHECK(Puan >= 0),PRIMARY KEY(SinavNo,DersNo,Kitapcik,SoruNo));CREATE TABLE IF NOT EXISTS DegerlendirmeCevrim (SinavNo TEXT NOT NULL,NetAnahtari INTEGER NOT NULL,Puan REAL NOT NULL,PRIMARY KEY(SinavNo,NetAnahtari));", con)
            cmd.ExecuteNonQuery()
        End Using
        Using cmd As New SQLiteCommand(SonucTablolariSql, con)
            cmd.ExecuteNonQuery()
        End Using

        ' This runs last because CREATE IF NOT EXISTS above leaves an older
        ' DegerlendirmeOzelPuanlar untouched. A fresh database already contains 'P', so the
        ' upgrade returns at once.
        UpgradeBookScoreTable(con)
    End Sub

    ''' <summary>
    ''' P kitapçığını içermeyen eski kitapçık kısıtlı tabloyu kullanıcı verisini
    ''' silmeden A-P kitapçık listesiyle yeniden oluşturur.
    ''' </summary>
    Private Shared Sub UpgradeBookScoreTable(con As SQLiteConnection)
        Dim sql As String = String.Empty
        Using cmd As New SQLiteCommand("SELECT sql FROM sqlite_master WHERE type='table' AND name='DegerlendirmeOzelPuanlar'", con)
            ' ExecuteScalar gives Nothing when the table is missing, and Convert.ToString turns
            ' that into an empty string.
            sql = Convert.ToString(cmd.ExecuteScalar())
        End Using
        ' The test is purely textual: a missing table, or a stored CREATE text containing "'P'" in
        ' any case, counts as already upgraded.
        If sql.Length = 0 OrElse sql.IndexOf("'P'", StringComparison.OrdinalIgnoreCase) >= 0 Then Return

        ' Copy, drop and rename happen in one transaction. If any statement throws, the Using
        ' disposes tx without Commit, and the old table stays as it was.
        Using tx = con.BeginTransaction()
            ' SQLite cannot change a CHECK constraint in place, so the table is rebuilt under a
            ' temporary name, filled, and then renamed over the original. The SELECT names every
            ' column so the copy does not depend on column order.
            Dim script = "CREATE TABLE DegerlendirmeOzelPuanlar_AP (" &
                "SinavNo TEXT NOT NULL," &
                "DersNo INTEGER NOT NULL CHECK(DersNo BETWEEN 1 AND 50)," &
                "Kitapcik TEXT NOT NULL CHECK(Kitapcik IN (" & BookListSql() & "))," &
                "SoruNo INTEGER NOT NULL CHECK(SoruNo BETWEEN 1 AND 500)," &
                "Puan REAL NOT NULL CHECK(Puan>=0)," &
                "PRIMARY KEY(SinavNo,DersNo,Kitapcik,SoruNo));" &
                "INSERT INTO DegerlendirmeOzelPuanlar_AP SELECT SinavNo,DersNo,Kitapcik,SoruNo,Puan FROM DegerlendirmeOzelPuanlar;" &
                "DROP TABLE DegerlendirmeOzelPuanlar;" &
                "ALTER TABLE DegerlendirmeOzelPuanlar_AP RENAME TO DegerlendirmeOzelPuanlar;"
            Using cmd As New SQLiteCommand(script, con, tx)
                cmd.ExecuteNonQuery()
            End Using
            tx.Commit()
        End Using
    End Sub

    Private Shared Function BookListSql() As String
        Return "'A','B','C','D','E','F','G','H','I','J','K','L','M','N','O','P'"
    End Function

    ''' <summary>
    ''' Separators and quotes are stripped, then each remaining character is compared with the key
    ''' by exact character, so case matters. Key "ACD" with answer "AC" is one short with no wrong
    ''' letter and scores 0.5. "ACDB" has one wrong letter among four and also scores 0.5. "ACD"
    ''' scores 1. An empty answer scores 0 and adds one to the caller's yanlis.
    ''' </summary>
    Private Shared Function CokluBasariPuani(anahtar As String, ogrenci As String, ByRef yanlis As Integer) As Double 'Çoklu seçmeli sorularda puanlama
        Dim dogru As Integer = 0, yanlisSayi As Integer = 0
        Dim cozum As String = ogrenci.Replace(";", "").Replace(",", "").Replace(" ", "").Replace(Chr(34).ToString, "")
        For Each c As Char In cozum
            If anahtar.IndexOf(c) >= 0 Then dogru += 1 Else yanlisSayi += 1
        Next
        ' eksik is negative when the answer is longer than the key. Key "AC" with answer "ACA"
        ' gives -1, which matches no branch and scores 0.
        Dim eksik As Integer = anahtar.Length - cozum.Length
        Dim puan As Double = 0
        If yanlisSayi = 0 Then
            If eksik = 0 AndAlso dogru > 0 Then
                puan = 1
            ElseIf eksik = 1 AndAlso dogru > 0 Then
                puan = 0.5
            End If
        ElseIf yanlisSayi = 1 AndAlso cozum.Length > 1 AndAlso dogru > 0 Then
            puan = 0.5
        End If
        If puan = 0 Then yanlis += 1
        Return puan
    End Function

    ''' <summary>
    ''' The key is split on ";". One trailing empty part is allowed and dropped: "A;BC;D;" for 3
    ''' questions gives 4 parts and is cut back to 3. Any other count throws. Each part is trimmed
    ''' and upper-cased.
    ''' </summary>
    Private Shared Function CokluAnahtarCoz(raw As String, soruSayisi As Integer, dersNo As Integer) As String()
        Dim parcalar = raw.Split(";"c)
        If parcalar.Length = soruSayisi + 1 AndAlso parcalar(parcalar.Length - 1) = "" Then ReDim Preserve parcalar(soruSayisi - 1)
        If parcalar.Length <> soruSayisi Then Throw New InvalidDataException(dersNo.ToString() & ". ders coklu cevap anahtari " & soruSayisi.ToString() & " soruya ayrilamadi.")
        For i = 0 To parcalar.Length - 1
            parcalar(i) = parcalar(i).Trim().ToUpperInvariant()
        Next
        Return parcalar
    End Function

    ''' <summary>
    ''' V120.1: Çoklu cevapta ayraç boşluktur; çift tırnak içindeki metin tek cevap sayılır.
    ''' Son cevaptan sonra boşluk gerekmez.
    ''' </summary>
    Private Function CokluOgrenciCoz(raw As String, soruSayisi As Integer, satirNo As Integer, dersNo As Integer) As String()
        ' Outside quotes every space closes the current answer, so two spaces in a row produce an
        ' empty answer between them. Inside quotes, spaces are kept as part of one answer. A
        ' closing quote ends that answer.
        Dim parcalar As New List(Of String)
        Dim aktif As New Text.StringBuilder()
        Dim tirnakAcik As Boolean = False
        For Each ch In raw
            If ch = """"c Then
                tirnakAcik = Not tirnakAcik
                If Not tirnakAcik Then
                    parcalar.Add(aktif.ToString().Trim())
                    aktif.Clear()
                End If
            ElseIf ch = " "c AndAlso Not tirnakAcik Then
                parcalar.Add(aktif.ToString().Trim())
                aktif.Clear()
            Else
                aktif.Append(ch)
            End If
        Next
        ' The last answer is added only if it is non-empty. A single trailing space has already
        ' closed it, so "AB C " still gives two answers.
        If aktif.Length > 0 Then parcalar.Add(aktif.ToString().Trim())
        ' An unclosed quote is rejected the same way as a wrong answer count. The message carries
        ' the row, course and expected count.
        If tirnakAcik OrElse parcalar.Count <> soruSayisi Then
            Throw New InvalidDataException(String.Format(D(321, ""), satirNo, dersNo, soruSayisi))
        End If
        Return parcalar.ToArray()
    End Function

    Private Sub EksikKitapcikRaporuGoster(formNo As Integer)
        ' eksikKitapcikSatirlari is keyed by row number, and its value fills the fourth column.
        ' When it is empty, no database or dialog is opened.
        If eksikKitapcikSatirlari.Count = 0 Then Return
        Dim sinavNo = Convert.ToString(Module1.SinavNo).Trim()
        ' This path is also built in KaliciSonuclariYazV110; both must point to the same file.
        Dim dbPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
        Dim aliases = TransferAlanAdlariOku(formNo)
        Dim uzunluklar = TransferAlanUzunluklariOku(formNo)

        Dim numaraAlani = String.Empty
        Dim adAlani = String.Empty
        Dim soyadAlani = String.Empty
        Dim gercekAlanNo = 0
        ' Indices 0-24 cover 25 fields, and the alias keys are 1-based. Only fields with a
        ' positive length get an ALANnn name, numbered in sequence. If field 2 has length 0, field
        ' 3 is read from ALAN02.
        For i = 0 To 24
            If uzunluklar(i) <= 0 Then Continue For
            gercekAlanNo += 1
            ' Mono's invariant upper case leaves the dotless ı, which .NET makes I.
            Dim etiket = If(aliases.ContainsKey(i + 1), aliases(i + 1), String.Empty).Trim().ToUpperInvariant().Replace("ı"c, "I"c)
            Dim alanName = "ALAN" & gercekAlanNo.ToString("00")
            ' The first matching field wins each role. Both ÖĞRENCİ NO and ÖĞRENCI NO are listed
            ' because invariant upper-casing turns a typed "i" into "I", while a typed "İ" stays
            ' "İ".
            If numaraAlani.Length = 0 AndAlso (etiket.Contains("NUMARA") OrElse etiket.Contains("ADAY NO") OrElse etiket.Contains("ÖĞRENCİ NO") OrElse etiket.Contains("ÖĞRENCI NO") OrElse etiket.Contains("TC NO")) Then numaraAlani = alanName
            If adAlani.Length = 0 AndAlso (etiket.Contains("AD SOYAD") OrElse etiket.Contains("ADI SOYADI") OrElse etiket = "ADI" OrElse etiket = "AD") Then adAlani = alanName
            If soyadAlani.Length = 0 AndAlso (etiket = "SOYADI" OrElse etiket = "SOYAD") Then soyadAlani = alanName
        Next

        Dim table As New DataTable()
        table.Columns.Add(D(205, ""), GetType(Integer))
        table.Columns.Add(D(246, ""), GetType(String))
        table.Columns.Add(D(212, ""), GetType(String))
        table.Columns.Add(D(341, ""), GetType(String))

        ' The connection is read-only. The chosen ALANnn columns must exist in TransferGecici, or
        ' reading dr(...) throws.
        Using con As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;Read Only=True;")
            con.Open()
            Using cmd As New SQLiteCommand("SELECT * FROM TransferGecici WHERE SinavNo=@exam ORDER BY SatirNo", con)
                cmd.Parameters.AddWithValue("@exam", sinavNo)
                Using dr As SQLiteDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        Dim satir = Convert.ToInt32(dr("SatirNo"))
                        If Not eksikKitapcikSatirlari.ContainsKey(satir) Then Continue While
                        Dim numara = If(numaraAlani.Length > 0, Convert.ToString(dr(numaraAlani)), String.Empty)
                        Dim ad = If(adAlani.Length > 0, Convert.ToString(dr(adAlani)), String.Empty)
                        ' The Trim drops the joining space when either the given name or the
                        ' surname is empty.
                        If soyadAlani.Length > 0 Then ad = (ad & " " & Convert.ToString(dr(soyadAlani))).Trim()
                        table.Rows.Add(satir, numara, ad, eksikKitapcikSatirlari(satir))
                    End While
                End Using
            End Using
        End Using

        ' ShowDialog is modal with this form as owner, and Using disposes the dialog once it
        ' closes.
        Using f As New Form()
            f.Text = D(339, "")
            f.StartPosition = FormStartPosition.CenterParent
            f.Size = New Size(950, 610)
            f.MinimumSize = New Size(700, 420)
            Dim panel As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .RowCount = 3, .ColumnCount = 1, .Padding = New Padding(12)}
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 68))
            panel.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 55))
            panel.Controls.Add(New Label() With {.Text = D(340, ""), .Font = New Font("Segoe UI", 12, FontStyle.Bold), .Dock = DockStyle.Fill, .AutoEllipsis = True}, 0, 0)
            Dim grid As New DataGridView() With {.Dock = DockStyle.Fill, .ReadOnly = True, .RowHeadersVisible = False, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .DataSource = table, .Font = New Font("Segoe UI", 11)}
            grid.RowTemplate = New DataGridViewRow()
            With grid.RowTemplate
                .Height = 35
            End With
            panel.Controls.Add(grid, 0, 1)
            ' DialogResult OK closes the dialog on click, and AcceptButton lets Enter close it as
            ' well.
            Dim close As New Button() With {.Text = "Kapat", .Dock = DockStyle.Right, .Width = 140, .DialogResult = DialogResult.OK, .Font = New Font("Segoe UI", 11, FontStyle.Bold)}
            GenelSinavButonStili.Uygula(close, GenelSinavButonStili.Gorev.Kapat, D(108, ""))
            panel.Controls.Add(close, 0, 2)
            f.Controls.Add(panel)
            f.AcceptButton = close
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The current exam's results are copied from the working tables into the permanent result
    ''' tables. Deleting first makes a rerun replace the rows instead of colliding with the primary
    ''' keys.
    ''' </summary>
    Private Sub KaliciSonuclariYazV110()
        Dim dbPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
        Dim sinavNo = Convert.ToString(Module1.SinavNo).Trim()

        Using con As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
            con.Open()
            Using tx = con.BeginTransaction()
                Try
                    Using cmd As New SQLiteCommand("DELETE FROM SinavOgrenciDersSonuclari WHERE SinavNo=@exam;DELETE FROM SinavOgrenciSonuclari WHERE SinavNo=@exam;", con, tx)
                        cmd.Parameters.AddWithValue("@exam", sinavNo)
                        cmd.ExecuteNonQuery()
                    End Using

                    ' Only rows found in both TransferGecici and DegerlendirmeToplam are stored.
                    ' The student number is read from column ALAN02 as it stands, and NULL texts
                    ' become ''.
                    Dim ozetSql = "INSERT INTO SinavOgrenciSonuclari (SinavNo,SatirNo,KaynakSatirNo,FormNo,Kitapcik,HamKayit,OgrenciNo,ToplamDogru,ToplamYanlis,ToplamBos,ToplamIptal,ToplamNet,ToplamPuan) " &
                        "SELECT g.SinavNo,g.SatirNo,g.KaynakSatirNo,g.FormNo,COALESCE(g.Kitapcik,''),COALESCE(g.HamKayit,''),COALESCE(g.ALAN02,''),t.ToplamDogru,t.ToplamYanlis,t.ToplamBos,t.ToplamIptal,t.ToplamNet,t.ToplamPuan " &
                        "FROM TransferGecici g INNER JOIN DegerlendirmeToplam t ON t.SinavNo=g.SinavNo AND t.SatirNo=g.SatirNo WHERE g.SinavNo=@exam"
                    Using cmd As New SQLiteCommand(ozetSql, con, tx)
                        cmd.Parameters.AddWithValue("@exam", sinavNo)
                        cmd.ExecuteNonQuery()
                    End Using

                    ' The answer and key texts start as '' and are filled by the UPDATE that
                    ' follows.
                    Dim dersSql = "INSERT INTO SinavOgrenciDersSonuclari (SinavNo,SatirNo,DersNo,Kitapcik,OgrenciCevap,DogruCevap,Dogru,Yanlis,Bos,Iptal,Net,Puan) " &
                        "SELECT p.SinavNo,p.SatirNo,p.DersNo,p.Kitapcik,'','',p.Dogru,p.Yanlis,p.Bos,p.Iptal,p.Net,p.Puan FROM DegerlendirmeDers p WHERE p.SinavNo=@exam"
                    Using cmd As New SQLiteCommand(dersSql, con, tx)
                        cmd.Parameters.AddWithValue("@exam", sinavNo)
                        cmd.ExecuteNonQuery()
                    End Using
                    ' The CASE picks the CEVAPn column matching each row's DersNo. A DersNo
                    ' outside 1-50 gives NULL, which becomes ''. The key comes from
                    ' CevapAnahtarlari by exam, course and booklet, upper-cased, and is '' when
                    ' there is no match.
                    Dim detaySql = "UPDATE SinavOgrenciDersSonuclari SET OgrenciCevap=COALESCE((SELECT CASE DersNo " &
                        "WHEN 1 THEN g.CEVAP1 WHEN 2 THEN g.CEVAP2 WHEN 3 THEN g.CEVAP3 WHEN 4 THEN g.CEVAP4 WHEN 5 THEN g.CEVAP5 " &
                        "WHEN 6 THEN g.CEVAP6 WHEN 7 THEN g.CEVAP7 WHEN 8 THEN g.CEVAP8 WHEN 9 THEN g.CEVAP9 WHEN 10 THEN g.CEVAP10 " &
                        "WHEN 11 THEN g.CEVAP11 WHEN 12 THEN g.CEVAP12 WHEN 13 THEN g.CEVAP13 WHEN 14 THEN g.CEVAP14 WHEN 15 THEN g.CEVAP15 " &
                        "WHEN 16 THEN g.CEVAP16 WHEN 17 THEN g.CEVAP17 WHEN 18 THEN g.CEVAP18 WHEN 19 THEN g.CEVAP19 WHEN 20 THEN g.CEVAP20 " &
                        "WHEN 21 THEN g.CEVAP21 WHEN 22 THEN g.CEVAP22 WHEN 23 THEN g.CEVAP23 WHEN 24 THEN g.CEVAP24 WHEN 25 THEN g.CEVAP25 " &
                        "WHEN 26 THEN g.CEVAP26 WHEN 27 THEN g.CEVAP27 WHEN 28 THEN g.CEVAP28 WHEN 29 THEN g.CEVAP29 WHEN 30 THEN g.CEVAP30 " &
                        "WHEN 31 THEN g.CEVAP31 WHEN 32 THEN g.CEVAP32 WHEN 33 THEN g.CEVAP33 WHEN 34 THEN g.CEVAP34 WHEN 35 THEN g.CEVAP35 " &
                        "WHEN 36 THEN g.CEVAP36 WHEN 37 THEN g.CEVAP37 WHEN 38 THEN g.CEVAP38 WHEN 39 THEN g.CEVAP39 WHEN 40 THEN g.CEVAP40 " &
                        "WHEN 41 THEN g.CEVAP41 WHEN 42 THEN g.CEVAP42 WHEN 43 THEN g.CEVAP43 WHEN 44 THEN g.CEVAP44 WHEN 45 THEN g.CEVAP45 " &
                        "WHEN 46 THEN g.CEVAP46 WHEN 47 THEN g.CEVAP47 WHEN 48 THEN g.CEVAP48 WHEN 49 THEN g.CEVAP49 WHEN 50 THEN g.CEVAP50 END " &
                        "FROM TransferGecici g WHERE g.SinavNo=SinavOgrenciDersSonuclari.SinavNo AND g.SatirNo=SinavOgrenciDersSonuclari.SatirNo),''),DogruCevap=UPPER(COALESCE((SELECT a.Cevaplar FROM CevapAnahtarlari a WHERE a.SinavNo=SinavOgrenciDersSonuclari.SinavNo AND a.DersNo=SinavOgrenciDersSonuclari.DersNo AND a.Kitapcik=SinavOgrenciDersSonuclari.Kitapcik),'')) " &
                        "WHERE SinavNo=@exam"
                    Using cmd As New SQLiteCommand(detaySql, con, tx)
                        cmd.Parameters.AddWithValue("@exam", sinavNo)
                        cmd.ExecuteNonQuery()
                    End Using

                    tx.Commit()
                Catch
                    ' The transaction is rolled back, so earlier stored results survive a failure.
                    ' Throw then rethrows the original exception to the caller unchanged.
                    tx.Rollback()
                    Throw
                End Try
            End Using
        End Using
    End Sub

End Class
