Imports System.Data.SQLite
Imports System.IO

Partial Public Class Baba
    Inherits System.Windows.Forms.Form

    Private Function DegerlendirmePilotuCalistir() As Integer
        ' Scores every answer-sheet row of the current exam, one DegerlendirmeDers row per course
        ' and per student, then rebuilds the per-student totals and both list views, and returns
        ' how many course rows it wrote. All settings, keys and point tables are read and checked
        ' before the transaction opens, so bad configuration throws before anything already stored
        ' is deleted. Opening the same local database file each time keeps the settings reads, the
        ' checks and the writes on one connection.
        Dim dbPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
        Dim sinavKodu = Convert.ToString(SinavNo).Trim()
        Dim islemSayisi As Integer = 0
        ' Holds the rows skipped for a bad booklet or a missing key from this run only, so it is
        ' emptied before any reading starts.
        eksikKitapcikSatirlari.Clear()
        Using conn = New SQLiteConnection($"Data Source={dbPath};Version=3;")
            conn.Open()
            ' Runs before any query below, which reads tables and columns this call may need to
            ' set up.
            DegerlendirmeSemasiniGuncelle(conn)

            Dim digerKatsayi As Double = 0
            Dim kitapcikGoz As Boolean
            Dim ayriPuan As Boolean
            Dim cevrim As Boolean
            Using cmd = New SQLiteCommand("SELECT KitapcikDikkateAlma,AyriPuan,Cevrim,DY FROM Sinavlar WHERE SinavNo=@exam", conn)
                cmd.Parameters.AddWithValue("@exam", sinavKodu)
                Using r = cmd.ExecuteReader()
                    ' Without the exam's settings row no scoring mode can be chosen, so the whole
                    ' run stops here.
                    If Not r.Read() Then Throw New InvalidDataException("Sinav ayarlari bulunamadi.")
                    kitapcikGoz = Convert.ToInt32(r("KitapcikDikkateAlma")) <> 0
                    ayriPuan = Convert.ToInt32(r("AyriPuan")) <> 0
                    cevrim = Convert.ToInt32(r("Cevrim")) <> 0
                    digerKatsayi = KatsayiOku(r("DY"), "DY")
                    ' A negative DY value is treated as 0, which later selects the plain
                    ' correct-minus-wrong formula instead of the net-based one.
                    If digerKatsayi < 0 Then digerKatsayi = 0
                End Using
            End Using

            ' Keys look like "course:booklet:question", for example "3:B:12", with the booklet
            ' upper-cased and case ignored on lookup. A duplicate row overwrites the earlier one.
            Dim ozelPuanlar = New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
            If ayriPuan Then
                Using cmd = New SQLiteCommand("SELECT DersNo,Kitapcik,SoruNo,Puan FROM DegerlendirmeOzelPuanlar WHERE SinavNo=@exam", conn)
                    cmd.Parameters.AddWithValue("@exam", sinavKodu)
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            Dim kitap = Convert.ToString(r("Kitapcik")).Trim().ToUpperInvariant()
                            Dim dersNo = Convert.ToInt32(r("DersNo"))
                            Dim soruNo = Convert.ToInt32(r("SoruNo"))
                            Dim puan = KatsayiOku(r("Puan"), "Ozel puan")
                            ' When AyriPuan is on, each question's own point value replaces the
                            ' course's correct-answer coefficient in the score.
                            ozelPuanlar(dersNo.ToString() & ":" & kitap & ":" & soruNo.ToString()) = puan
                        End While
                    End Using
                End Using
            End If

            ' Maps a rounded net, used as a whole-number key, to the final score. The table is
            ' read only when conversion is on, and a later duplicate key overwrites an earlier
            ' one.
            Dim cevrimPuanlari = New Dictionary(Of Integer, Double)()
            If cevrim Then
                Using cmd = New SQLiteCommand("SELECT NetAnahtari,Puan FROM DegerlendirmeCevrim WHERE SinavNo=@exam", conn)
                    cmd.Parameters.AddWithValue("@exam", sinavKodu)
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            Dim netAnahtari = Convert.ToInt32(r("NetAnahtari"))
                            cevrimPuanlari(netAnahtari) = KatsayiOku(r("Puan"), "Cevrim puani")
                        End While
                    End Using
                End Using

                ' With conversion on, every score comes from this table, so an empty table would
                ' fail on every row and is rejected up front.
                If cevrimPuanlari.Count = 0 Then Throw New InvalidDataException(D(317, "Çevrim puan tablosu boş olamaz. Sabitlerdeki çevrim puanını doldurduktan sonra tekrar deneyin."))
            End If

            Dim dersler As New List(Of KeyValuePair(Of Integer, Integer))()
            Dim dersKatsayilari As New Dictionary(Of Integer, Double())()
            Dim coklular As New HashSet(Of Integer)
            ' ORDER BY DersNo fixes the course order used for the CEVAPn source columns and for
            ' the rows written later.
            Using cmd = New SQLiteCommand("SELECT DersNo,SoruSayisi,CokluCevap,DogruKatsayisi,YanlisKatsayisi FROM SinavDersleri WHERE SinavNo=@exam ORDER BY DersNo", conn)
                cmd.Parameters.AddWithValue("@exam", sinavKodu)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim dersNo = Convert.ToInt32(r("DersNo"))
                        Dim soruSayisi = Convert.ToInt32(r("SoruSayisi"))
                        If Convert.ToInt32(r("CokluCevap")) <> 0 Then coklular.Add(dersNo)
                        ' Course numbers must be 1 to 50 and question counts 1 to 500. A row
                        ' outside these limits stops the whole run.
                        If dersNo < 1 OrElse dersNo > 50 OrElse soruSayisi < 1 OrElse soruSayisi > 500 Then Throw New InvalidDataException(String.Format(D(318, "Ders #{0} tablo sinirlarina uymuyor."), dersNo))
                        Dim dogruKatsayi = KatsayiOku(r("DogruKatsayisi"), dersNo.ToString() & ". ders dogru katsayisi")
                        Dim yanlisKatsayi = KatsayiOku(r("YanlisKatsayisi"), dersNo.ToString() & ". ders yanlis katsayisi")
                        If dogruKatsayi < 0 Then Throw New InvalidDataException(dersNo.ToString() & ". ders dogru katsayisi negatif olamaz.")
                        ' Index 0 holds the correct-answer coefficient and index 1 the
                        ' wrong-answer penalty. The penalty is stored as an absolute value so it
                        ' is always subtracted, whatever its sign in the table. A repeated course
                        ' number throws here because Add rejects duplicate keys.
                        dersKatsayilari.Add(dersNo, New Double() {dogruKatsayi, Math.Abs(yanlisKatsayi)})
                        dersler.Add(New KeyValuePair(Of Integer, Integer)(dersNo, soruSayisi))
                    End While
                End Using
            End Using
            If dersler.Count = 0 Then Throw New InvalidDataException(D(319, "Degerlendirme icin once sinav dersleri tanimlanmali."))

            ' This is true when separate points are switched on but no point rows exist. In that
            ' case every score is forced to 0 below, so each course's correct-answer coefficient
            ' must also be 0.
            Dim birlesikDigerAnahtariEksik = ayriPuan AndAlso ozelPuanlar.Count = 0
            If birlesikDigerAnahtariEksik Then
                For Each anahtar In dersKatsayilari
                    If anahtar.Value(0) <> 0 Then Throw New InvalidDataException(String.Format(D(323, ""), anahtar.Key))
                Next
            End If

            Dim cevapAnahtari = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using cmd = New SQLiteCommand("SELECT DersNo,Kitapcik,Cevaplar FROM CevapAnahtarlari WHERE SinavNo=@exam", conn)
                cmd.Parameters.AddWithValue("@exam", sinavKodu)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim dersNo = Convert.ToInt32(r("DersNo"))
                        Dim kitap = Convert.ToString(r("Kitapcik")).Trim().ToUpperInvariant()
                        ' Only single letters A to P are valid booklet codes, both here and for
                        ' student rows below.
                        If kitap.Length <> 1 OrElse "ABCDEFGHIJKLMNOP".IndexOf(kitap, StringComparison.Ordinal) < 0 Then Throw New InvalidDataException(String.Format(D(313, ""), kitap))
                        ' Keyed "course:booklet", for example "2:C". Each answer string is
                        ' upper-cased so it can be compared directly with the upper-cased sheet
                        ' answers.
                        cevapAnahtari(dersNo.ToString() & ":" & kitap) = Convert.ToString(r("Cevaplar")).ToUpperInvariant()
                    End While
                End Using
            End Using

            ' Nothing can be scored without sheet rows, so this is checked before the old results
            ' are deleted.
            Using kontrol = New SQLiteCommand("SELECT COUNT(*) FROM TransferGecici WHERE SinavNo=@exam", conn)
                kontrol.Parameters.AddWithValue("@exam", sinavKodu)
                If Convert.ToInt32(kontrol.ExecuteScalar()) = 0 Then Throw New InvalidDataException(D(320, "Degerlendirme icin TransferGecici kayitlari bulunamadi."))
            End Using

            ' Every delete, insert and view rebuild below commits together. If any step throws,
            ' Finally rolls back and the earlier results stay in place.
            Using trx = conn.BeginTransaction()
                Dim tamamlandi = False
                Try
                    ' The course-level list view joins sheet rows to per-course results on exam
                    ' and row number. It is dropped and rebuilt inside the same transaction as the
                    ' data.
                    Using cmd = New SQLiteCommand("DROP VIEW IF EXISTS DegerlendirmeListe;CREATE VIEW DegerlendirmeListe AS SELECT g.*,p.DersNo,p.Kitapcik AS DegerlendirilenKitapcik,p.Dogru,p.Yanlis,p.Bos,p.Iptal,p.Net,p.Puan FROM TransferGecici AS g INNER JOIN DegerlendirmeDers AS p ON g.SinavNo=p.SinavNo AND g.SatirNo=p.SatirNo;", conn, trx)
                        cmd.ExecuteNonQuery()
                    End Using
                    Using cmd = New SQLiteCommand("DELETE FROM DegerlendirmeDers WHERE SinavNo=@exam", conn, trx)
                        cmd.Parameters.AddWithValue("@exam", sinavKodu)
                        cmd.ExecuteNonQuery()
                    End Using

                    ' Reads only the row number, the booklet and one CEVAPn column per configured
                    ' course. For courses 1 and 3 that gives SatirNo,Kitapcik,CEVAP1,CEVAP3.
                    Dim kaynakKolonlar As New List(Of String) From {"SatirNo", "Kitapcik"}
                    For Each ders In dersler
                        kaynakKolonlar.Add("CEVAP" & ders.Key.ToString())
                    Next

                    Using readCmd = New SQLiteCommand("SELECT " & String.Join(",", kaynakKolonlar) & " FROM TransferGecici WHERE SinavNo=@exam ORDER BY SatirNo", conn, trx)
                        readCmd.Parameters.AddWithValue("@exam", sinavKodu)
                        Using okumaReader = readCmd.ExecuteReader()

                            ' One prepared insert is reused for every row. Its parameters are
                            ' created once with DBNull and only their values change inside the
                            ' loop.
                            Using writeCmd = New SQLiteCommand("INSERT INTO DegerlendirmeDers (SinavNo,SatirNo,DersNo,Kitapcik,Dogru,Yanlis,Bos,Iptal,Net,Puan) VALUES (@exam,@satir,@ders,@kit,@dogru,@yanlis,@bos,@iptal,@net,@puan)", conn, trx)
                                writeCmd.Parameters.AddWithValue("@exam", sinavKodu)
                                For Each parametre In New String() {"@satir", "@ders", "@kit", "@dogru", "@yanlis", "@bos", "@iptal", "@net", "@puan"}
                                    writeCmd.Parameters.AddWithValue(parametre, DBNull.Value)
                                Next

                                Dim okunanSatir As Integer = 0
                                While okumaReader.Read()
                                    ' When Demomu is 1, reading stops after the first ten rows in
                                    ' SatirNo order.
                                    If Demomu = 1 AndAlso Not (okunanSatir < 10) Then
                                        Exit While
                                    End If
                                    okunanSatir += 1
                                    Dim satirNo = Convert.ToInt32(okumaReader("SatirNo"))
                                    ' When KitapcikDikkateAlma is non-zero, every row is scored
                                    ' with booklet A and the sheet's own booklet column is
                                    ' ignored.
                                    Dim kitap = If(kitapcikGoz, "A", Convert.ToString(okumaReader("Kitapcik")).Trim().ToUpperInvariant())
                                    Dim eksikBilgiler = New List(Of String)()
                                    Dim gecersizKitapcik = kitap.Length <> 1 OrElse "ABCDEFGHIJKLMNOP".IndexOf(kitap, StringComparison.Ordinal) < 0
                                    If gecersizKitapcik Then
                                        eksikBilgiler.Add("Geçersiz kitapçık: " & If(kitap.Length = 0, "(boş)", kitap))
                                    End If
                                    ' Ayni kitapciktaki eksik anahtarlarin tamamini tek seferde bulmak icin once taramayi yap.
                                    For Each ders In dersler
                                        If Not cevapAnahtari.ContainsKey(ders.Key.ToString() & ":" & kitap) Then
                                            eksikBilgiler.Add("Ders " & ders.Key.ToString() & " anahtarı eksik")
                                        End If
                                    Next
                                    Dim eksikVarMi = eksikBilgiler.Count > 0
                                    If eksikVarMi Then
                                        ' Each problem row gets one message keyed by its row
                                        ' number, for example "Z — Geçersiz kitapçık: Z, Ders 1
                                        ' anahtarı eksik, …". An invalid booklet also lists every
                                        ' course key as missing.
                                        eksikKitapcikSatirlari(satirNo) = kitap & " — " & String.Join(", ", eksikBilgiler)
                                    End If

                                    For Each ders In dersler
                                        Dim anahtarKey = ders.Key.ToString() & ":" & kitap
                                        ' A row with any problem gets an all-zero row for every
                                        ' course, even courses whose key exists. This keeps the
                                        ' totals and the views complete, and these rows are also
                                        ' counted in the return value.
                                        If eksikVarMi Then
                                            ' Anahtari olmayan kitapcik için bu ogrenci icin yine de benzersiz bir ozet satiri olusturulur.
                                            writeCmd.Parameters("@satir").Value = satirNo
                                            writeCmd.Parameters("@ders").Value = ders.Key
                                            writeCmd.Parameters("@kit").Value = kitap
                                            writeCmd.Parameters("@dogru").Value = 0
                                            writeCmd.Parameters("@yanlis").Value = 0
                                            writeCmd.Parameters("@bos").Value = 0
                                            writeCmd.Parameters("@iptal").Value = 0
                                            writeCmd.Parameters("@net").Value = 0.0R
                                            writeCmd.Parameters("@puan").Value = 0.0R
                                            writeCmd.ExecuteNonQuery()
                                            islemSayisi += 1
                                            Continue For
                                        End If

                                        Dim anahtar = cevapAnahtari(anahtarKey)
                                        Dim coklu = coklular.Contains(ders.Key)
                                        ' For single-answer courses the key is cut or padded with
                                        ' spaces to exactly the question count. With 5 questions,
                                        ' "ABC" becomes "ABC  ", and the two trailing questions
                                        ' are then skipped as having no key.
                                        If Not coklu Then anahtar = If(anahtar.Length > ders.Value, anahtar.Substring(0, ders.Value), anahtar.PadRight(ders.Value, " "c))
                                        Dim okunanCevap = Convert.ToString(okumaReader("CEVAP" & ders.Key.ToString())).ToUpperInvariant()
                                        Dim anahtarSecenekleri As String() = Nothing
                                        Dim okuyucuSecenekleri As String() = Nothing
                                        If coklu Then
                                            ' Multi-answer courses are split into one option
                                            ' string per question, for both the key and the
                                            ' student's sheet, and indexed by question below.
                                            anahtarSecenekleri = CokluAnahtarCoz(anahtar, ders.Value, ders.Key)
                                            okuyucuSecenekleri = CokluOgrenciCoz(okunanCevap, ders.Value, satirNo, ders.Key)
                                        Else
                                            ' Tek cevapta okuyucudan gelen bosluklar bos cevap kabul edilir.
                                            okunanCevap = If(okunanCevap.Length > ders.Value, okunanCevap.Substring(0, ders.Value), okunanCevap.PadRight(ders.Value, " "c))
                                        End If
                                        ' This check runs inside the course loop, so the first
                                        ' multi-answer course met under separate points throws and
                                        ' rolls back the whole run.
                                        If ayriPuan AndAlso Not birlesikDigerAnahtariEksik AndAlso coklu Then
                                            Throw New NotSupportedException(String.Format(D(324, "Ayri puanli sinavlarda {0}. ders coklu cevap degerlendirmesi desteklenmez."), ders.Key))
                                        End If
                                        Dim cevapBazliPuan As Double = 0
                                        ' Ayri puanlarin kendi katsayilari sonradan net*katsayi tekrarini onlemek icin haric tutulur.
                                        If ayriPuan AndAlso Not birlesikDigerAnahtariEksik Then
                                            ' Every question of this course and booklet needs its
                                            ' own point value before scoring starts. A single
                                            ' missing one stops the run.
                                            For soruIndex = 1 To ders.Value
                                                Dim ozelAnahtar = ders.Key.ToString() & ":" & kitap & ":" & soruIndex.ToString()
                                                If Not ozelPuanlar.ContainsKey(ozelAnahtar) Then Throw New InvalidDataException(String.Format(D(322, ""), ozelAnahtar))
                                            Next
                                        End If

                                        ' Correct is a Double because multi-answer partial credit
                                        ' can add fractions. The other counters are whole numbers.
                                        Dim dogru As Double = 0
                                        Dim yanlis As Integer = 0
                                        Dim bos As Integer = 0
                                        Dim iptal As Integer = 0
                                        For soruIndex = 0 To ders.Value - 1
                                            If coklu Then
                                                Dim anahtarCevabi = anahtarSecenekleri(soruIndex)
                                                Dim okuyucuCevabi = okuyucuSecenekleri(soruIndex)
                                                ' A key of "X" cancels the question: it counts as
                                                ' correct and as cancelled whatever the student
                                                ' marked. An empty key option leaves the question
                                                ' out of every count.
                                                If anahtarCevabi = "X" Then
                                                    dogru += 1
                                                    iptal += 1
                                                ElseIf anahtarCevabi.Length <> 0 Then
                                                    If okuyucuCevabi.Length = 0 Then
                                                        bos += 1
                                                    Else
                                                        dogru += CokluBasariPuani(anahtarCevabi, okuyucuCevabi, yanlis)
                                                    End If
                                                End If
                                                Continue For
                                            End If

                                            ' Single-answer scoring compares the key character and
                                            ' the sheet character at the same position. A space on
                                            ' the sheet counts as blank.
                                            Dim cevap = anahtar(soruIndex)
                                            Dim okunan = okunanCevap(soruIndex)
                                            If cevap = "X"c Then
                                                dogru += 1
                                                iptal += 1
                                                ' A cancelled question also earns its own point
                                                ' value under separate points, for example key
                                                ' "1:A:4" for course 1, booklet A, question 4.
                                                If ayriPuan AndAlso Not birlesikDigerAnahtariEksik Then cevapBazliPuan += ozelPuanlar(ders.Key.ToString() & ":" & kitap & ":" & (soruIndex + 1).ToString())
                                            ElseIf cevap = " "c Then
                                                ' A space in the key means the question is not
                                                ' scored at all. It adds to none of correct, wrong,
                                                ' blank or cancelled.
                                                Continue For
                                            Else
                                                ' The student's mark counts as correct when it is
                                                ' one of the accepted answers for this key
                                                ' character, which can allow more than one letter
                                                ' per key.
                                                Dim kabulEdilen = KabulEdilenCevaplar(cevap)
                                                If okunan = " "c Then
                                                    bos += 1
                                                ElseIf kabulEdilen.IndexOf(okunan) >= 0 Then
                                                    dogru += 1
                                                    If ayriPuan AndAlso Not birlesikDigerAnahtariEksik Then cevapBazliPuan += ozelPuanlar(ders.Key.ToString() & ":" & kitap & ":" & (soruIndex + 1).ToString())
                                                Else
                                                    yanlis += 1
                                                End If
                                            End If
                                        Next
                                        writeCmd.Parameters("@satir").Value = satirNo
                                        writeCmd.Parameters("@ders").Value = ders.Key
                                        writeCmd.Parameters("@kit").Value = kitap
                                        writeCmd.Parameters("@dogru").Value = dogru
                                        writeCmd.Parameters("@yanlis").Value = yanlis
                                        writeCmd.Parameters("@bos").Value = bos
                                        writeCmd.Parameters("@iptal").Value = iptal
                                        ' The net always uses the exam-wide DY value, and it is
                                        ' stored even when the score comes from another formula.
                                        Dim net = NetHesapla(dogru, yanlis, digerKatsayi)
                                        Dim katsayilar = dersKatsayilari(ders.Key)
                                        ' There are four ways to get the score. If separate points
                                        ' are on but no point rows exist, the score is 0. With
                                        ' separate points, it is the sum of per-question points
                                        ' minus wrong times the penalty. With DY equal to 0, it is
                                        ' correct times the coefficient minus wrong times the
                                        ' penalty, for example 8×2.5−2×0.5=19. Otherwise it is net
                                        ' times the coefficient.
                                        Dim puan = If(birlesikDigerAnahtariEksik, 0.0R, If(ayriPuan, cevapBazliPuan - yanlis * katsayilar(1), If(digerKatsayi = 0.0R, dogru * katsayilar(0) - yanlis * katsayilar(1), net * katsayilar(0))))
                                        If cevrim Then
                                            ' Rounds half up before the table lookup: a net of
                                            ' 12.5 gives 13, 12.49 gives 12, and −0.5 gives 0. The
                                            ' conversion score then replaces whatever formula
                                            ' result was computed above.
                                            Dim netAnahtari = CInt(Math.Floor(net + 0.5R))
                                            ' Any net that is not in the conversion table stops
                                            ' the whole run. The table must therefore cover every
                                            ' rounded net that can occur.
                                            If Not cevrimPuanlari.ContainsKey(netAnahtari) Then Throw New InvalidDataException(String.Format(D(325, ""), netAnahtari, ders.Key))
                                            puan = cevrimPuanlari(netAnahtari)
                                        End If
                                        writeCmd.Parameters("@net").Value = net
                                        writeCmd.Parameters("@puan").Value = puan
                                        writeCmd.ExecuteNonQuery()
                                        islemSayisi += 1
                                    Next
                                End While
                            End Using
                        End Using
                    End Using
                    ' Totals are rebuilt only after every course row is written, because they are
                    ' computed from DegerlendirmeDers.
                    Using cmd = New SQLiteCommand("DELETE FROM DegerlendirmeToplam WHERE SinavNo=@exam", conn, trx)
                        cmd.Parameters.AddWithValue("@exam", sinavKodu)
                        cmd.ExecuteNonQuery()
                    End Using
                    ' Each student's totals are the sums of that student's course rows, including
                    ' the all-zero rows written for booklet or key problems.
                    Using cmd = New SQLiteCommand("INSERT INTO DegerlendirmeToplam (SinavNo,SatirNo,ToplamDogru,ToplamYanlis,ToplamBos,ToplamIptal,ToplamNet,ToplamPuan) SELECT SinavNo,SatirNo,SUM(Dogru),SUM(Yanlis),SUM(Bos),SUM(Iptal),SUM(Net),SUM(Puan) FROM DegerlendirmeDers WHERE SinavNo=@exam GROUP BY SinavNo,SatirNo;", conn, trx)
                        cmd.Parameters.AddWithValue("@exam", sinavKodu)
                        cmd.ExecuteNonQuery()
                    End Using
                    Using cmd = New SQLiteCommand("DROP VIEW IF EXISTS DegerlendirmeToplamListe;CREATE VIEW DegerlendirmeToplamListe AS SELECT g.*,t.ToplamDogru,t.ToplamYanlis,t.ToplamBos,t.ToplamIptal,t.ToplamNet,t.ToplamPuan FROM TransferGecici AS g INNER JOIN DegerlendirmeToplam AS t ON g.SinavNo=t.SinavNo AND g.SatirNo=t.SatirNo;", conn, trx)
                        cmd.ExecuteNonQuery()
                    End Using
                    ' Setting the flag only after Commit succeeds means any failure before or
                    ' during Commit leads to a rollback in Finally.
                    trx.Commit()
                    tamamlandi = True
                Finally
                    If Not tamamlandi Then trx.Rollback()
                End Try
            End Using
        End Using
        Return islemSayisi
    End Function

    ''' <summary>
    ''' Runs when an embedded child form closes and, once that close finishes, moves the main window
    ''' back to its welcome page.
    ''' </summary>
    Private Sub EmbeddedChild_FormClosed(sender As Object, e As FormClosedEventArgs)
        ' Child form kapaninca sayfa durumu welcome olsa bile menu gorunumu tekrar kok sayfaya dondurulur.
        If Not Object.ReferenceEquals(sender, currentChild) Then Exit Sub
        Dim kapanan = CStr(currentPage)
        currentChild = Nothing
        If (kapanan = "optik" OrElse kapanan = "sabitler" OrElse kapanan = "konumadde" OrElse kapanan = "listeal" OrElse kapanan = "ogrenciler") AndAlso
           Not IsDisposed Then
            ' Alt form kapaniyorsa menu bar tekrar gorunur olmalidir.
            pnlTop.Visible = True
        End If

        If IsDisposed OrElse Not IsHandleCreated Then Exit Sub
        ' BeginInvoke defers the welcome page until the close event has finished. Skipping this
        ' when the form is disposed or has no handle avoids posting to a window that cannot
        ' receive the call.
        BeginInvoke(CType(AddressOf ShowWelcome, MethodInvoker))
    End Sub

    ''' <summary>
    ''' Returns True when no child is open or when the child ended up disposed. Returns False when
    ''' the child stays open, for example because its closing was cancelled, or when Close threw. In
    ''' both False cases currentChild is put back.
    ''' </summary>
    Private Function CloseCurrentChild() As Boolean
        Dim child = currentChild
        If child Is Nothing Then
            pnlTop.Visible = True
            Return True
        End If

        Try
            ' Cleared before Close, so its FormClosed does not send the next page to the welcome page.
            currentChild = Nothing
            If Not child.IsDisposed Then
                child.Close()
            End If
            If child.IsDisposed Then
                pnlTop.Visible = True
                Return True
            End If

            ' Close returned without disposing the child, so it is still open and remains the
            ' current page.
            currentChild = child
            Return False
        Catch ex As Exception
            currentChild = child
            MessageBox.Show(D(289, "Açık çalışma sayfası kapatılamadı.") & Environment.NewLine & ex.Message, D(9, "Hata"))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Does nothing when the open child refuses to close, so the user stays on that page.
    ''' </summary>
    Private Sub ShowWelcome()
        If Not CloseCurrentChild() Then
            Exit Sub
        End If

        pnlTop.Visible = True

        HideTransfer()

        grpOrnek.Visible = False
        pnlWelcome.Visible = True
        pnlWelcome.BringToFront()

        ' The page is marked as welcome before the theme images are prepared, because the image
        ' and timer code only shows and starts on the welcome page.
        currentPage = "welcome"
        TemaIlkResmiHazirla()

        lblTitle.Text = D(1, "Sınav Değerlendirme ve Basım Sistemi")
        lblSubtitle.Text = String.Empty
        currentPage = "welcome"
        SelectMenu(btnAnaSayfa)
    End Sub

    Private Sub TemaAyarlariYukle()
        ' Eski programin sinav.ini tema satirlari okunur; eksik satirlarda anlamli acik mod degerleri kullanilir.
        Try
            Dim iniYolu = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sinav.ini")
            Dim satirlar = If(IO.File.Exists(iniYolu), IO.File.ReadAllLines(iniYolu, System.Text.Encoding.Default), Array.Empty(Of String)())
            Dim r = 238
            Dim g = 245
            Dim b = 253
            If satirlar.Length >= 7 Then
                Integer.TryParse(satirlar(3).Trim(), r)
                Integer.TryParse(satirlar(4).Trim(), g)
                Integer.TryParse(satirlar(5).Trim(), b)
                ' Each component is clamped to 0–255, so 300 becomes 255 and −5 becomes 0 before
                ' Color.FromArgb, which would otherwise throw.
                r = Math.Max(0, Math.Min(255, r))
                g = Math.Max(0, Math.Min(255, g))
                b = Math.Max(0, Math.Min(255, b))
                temaArka = Color.FromArgb(r, g, b)

                Dim yaziKodu As Integer
                Integer.TryParse(satirlar(6).Trim(), yaziKodu)
                ' Codes 0 to 4 pick a fixed text colour. Any other value, and an unparsable line
                ' that TryParse turns into 0, are handled by this Select: 0 gives white and
                ' anything outside 0–4 gives black.
                Select Case yaziKodu
                    Case 0
                        temaYazi = Color.White
                    Case 1
                        temaYazi = Color.Black
                    Case 2
                        temaYazi = Color.Yellow
                    Case 3
                        temaYazi = Color.Blue
                    Case 4
                        temaYazi = Color.Red
                    Case Else
                        temaYazi = Color.Black
                End Select
            End If
            Dim saatAcik As Integer = 0
            ' Rotation is on only when line index 2 holds a non-zero number. A missing file or a
            ' short file leaves it off.
            If satirlar.Length >= 3 Then Integer.TryParse(satirlar(2).Trim(), saatAcik)
            temaAktif = saatAcik <> 0

            pnlWorkspace.BackColor = temaArka
            pnlHost.BackColor = temaArka
            pnlWelcome.BackColor = temaArka
            lblStatus.ForeColor = temaYazi
            lblWelcome.ForeColor = temaYazi
            lblWelcomeInfo.ForeColor = temaYazi
            pnlTop.BackColor = temaArka
            lblTitle.ForeColor = temaYazi
            lblSubtitle.ForeColor = temaYazi
            YeniBaslikTemalariniYenile()
            ' Only an open child of one of these four form types gets its header recoloured
            ' immediately.
            Dim aktifFrm = TryCast(currentChild, frmOptikFormModern_SQLite_V46)
            If aktifFrm IsNot Nothing AndAlso Not aktifFrm.IsDisposed Then aktifFrm.BaslikTemasiniYenile(temaArka, temaYazi)
            Dim aktifSabitler = TryCast(currentChild, frmSabitlerModernOnizleme)
            If aktifSabitler IsNot Nothing AndAlso Not aktifSabitler.IsDisposed Then aktifSabitler.BaslikTemasiniYenile(temaArka, temaYazi)
            Dim aktifKonuMadde = TryCast(currentChild, frmKonuMaddeModern)
            If aktifKonuMadde IsNot Nothing AndAlso Not aktifKonuMadde.IsDisposed Then aktifKonuMadde.BaslikTemasiniYenile(temaArka, temaYazi)
            Dim aktifListeAl = TryCast(currentChild, frmListeAlModern)
            If aktifListeAl IsNot Nothing AndAlso Not aktifListeAl.IsDisposed Then aktifListeAl.BaslikTemasiniYenile(temaArka, temaYazi)
            ' Rescans the image folder and starts from the first image, so a changed setting takes
            ' effect at once.
            TemaDosyalariniYenile(True)
        Catch ex As Exception
            ' Any failure while loading turns rotation off and stops the timer. The colours
            ' already applied are kept.
            temaAktif = False
            temaSaat.Stop()
            System.Diagnostics.Debug.WriteLine("Tema ayarlari: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the full-window image box on the welcome panel once. The early exit also keeps the
    ''' Tick and FormClosed handlers from being attached more than once.
    ''' </summary>
    Private Sub TemaResimKontrolunuHazirla()
        If temaResim IsNot Nothing Then
            Exit Sub
        End If

        temaResim = New PictureBox With {
            .Name = "picAnaTema",
            .Dock = DockStyle.Fill,
            .SizeMode = PictureBoxSizeMode.Zoom,
            .BackColor = temaArka,
            .Visible = False,
            .TabStop = False
        }
        pnlWelcome.Controls.Add(temaResim)
        temaResim.BringToFront()

        ' 300000 ms is five minutes between image changes.
        temaSaat.Interval = 300000
        AddHandler temaSaat.Tick, AddressOf TemaSaatTik
        AddHandler FormClosed, AddressOf TemaKapat
    End Sub

    ''' <summary>
    ''' Rescans the Temalar folder for images, and stops and hides the rotation when it is off, when
    ''' the folder does not exist or when the folder holds no images. With basaDon True, the
    ''' rotation index is reset to before the first file.
    ''' </summary>
    Private Sub TemaDosyalariniYenile(basaDon As Boolean)
        TemaResimKontrolunuHazirla()
        temaKlasoru = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Temalar")
        If Not temaAktif OrElse Not IO.Directory.Exists(temaKlasoru) Then
            temaSaat.Stop()
            TemaResminiKapat()
            Exit Sub
        End If

        Dim uzantilar() As String = {".jpg", ".jpeg", ".png", ".bmp", ".gif"}
        ' Only files in the folder itself with these extensions are taken, whatever their letter
        ' case. Sorting by name, ignoring case, gives the same rotation order on every scan.
        temaDosyalari = IO.Directory.GetFiles(temaKlasoru, "*", IO.SearchOption.TopDirectoryOnly).
            Where(Function(f) uzantilar.Contains(IO.Path.GetExtension(f), StringComparer.OrdinalIgnoreCase)).
            OrderBy(Function(f) IO.Path.GetFileName(f), StringComparer.CurrentCultureIgnoreCase).ToArray()
        If basaDon Then temaIndex = -1

        If temaDosyalari.Length = 0 Then
            temaSaat.Stop()
            TemaResminiKapat()
            Exit Sub
        End If

        ' On other pages the list is refreshed but nothing is shown and the timer is not started.
        ' A new image is only loaded when restarting or when none is loaded yet.
        If currentPage = "welcome" Then
            If basaDon OrElse temaResim.Image Is Nothing Then TemaSonrakiResim()
            temaSaat.Start()
        End If
    End Sub

    ''' <summary>
    ''' Called when the welcome page opens. It reuses the image already loaded, or does a full
    ''' rescan when the image box or the file list is not ready yet.
    ''' </summary>
    Private Sub TemaIlkResmiHazirla()
        If Not temaAktif Then
            Exit Sub
        End If

        If temaResim Is Nothing OrElse temaDosyalari.Length = 0 Then
            TemaDosyalariniYenile(True)
            Exit Sub
        End If

        ' The image box is shown only when it actually has an image, so an empty box never covers
        ' the welcome panel.
        temaResim.Visible = temaResim.Image IsNot Nothing
        If temaResim.Visible Then temaResim.BringToFront()
        temaSaat.Start()
    End Sub

    ''' <summary>
    ''' Each tick is ignored away from the welcome page. Otherwise it rescans without resetting the
    ''' index, so files added or removed since the last tick are picked up before moving to the next
    ''' image.
    ''' </summary>
    Private Sub TemaSaatTik(sender As Object, e As EventArgs)
        If currentPage <> "welcome" Then
            Exit Sub
        End If

        TemaDosyalariniYenile(False)
        TemaSonrakiResim()
    End Sub

End Class
