' Keeps a 25-row grid of start/end column ranges consistent with per-row field lengths, then uses
' those ranges to cut fixed-width records from an optical TXT file. One path takes a single sample
' record, reads its booklet letter and per-course answer strings, and writes them to
' CevapAnahtarlari. The other path stages every non-blank record into TransferGecici, then runs
' the evaluation and result-writing steps in a fixed order. Rows are laid out as field rows first,
' then one booklet-selector row, then one row per course in DersNo order. Both paths rely on the
' shared fields transferAlanBoylari, transferKonum, transferOrnekSatirIndex and the re-entry flag
' transferGridGuncelleniyor.
Imports System.IO
Imports System.Text
Imports System.Data.SQLite

Partial Public Class Baba
    Inherits Form

    ''' <summary>
    ''' Checks only the Baslangic and Bitis columns. Text that is not an integer from 0 to 100000 is
    ''' replaced with "0" in the editor rather than rejected, so e.Cancel is never set and the edit
    ''' always commits. For example, typing "-3" or "abc" commits as 0.
    ''' </summary>
    Private Sub TransferHucreDogrula(sender As Object, e As DataGridViewCellValidatingEventArgs)
        ' While the code itself is writing cells, the flag is set and the validation is skipped.
        If transferGridGuncelleniyor Then Return

        Dim kolonAd = gridTransfer.Columns(e.ColumnIndex).Name

        If kolonAd <> "Baslangic" AndAlso kolonAd <> "Bitis" Then
            Return
        End If

        Dim deger As Integer
        If Not Integer.TryParse(Convert.ToString(e.FormattedValue).Trim(), deger) OrElse deger < 0 OrElse deger > 100000 Then
            Dim duzenleme = TryCast(gridTransfer.EditingControl, TextBox)
            If duzenleme IsNot Nothing Then
                duzenleme.Text = "0"
            End If

            ' The row error is cleared on both branches, so no row is left flagged after a
            ' replaced value.
            gridTransfer.Rows(e.RowIndex).ErrorText = String.Empty
            Return
        End If

        gridTransfer.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    ''' <summary>
    ''' Recomputes the edited row's range and then repacks every later row back to back. Position
    ''' reads from the grid and the preview then pick up the new layout.
    ''' </summary>
    Private Sub TransferHucreDegisti(sender As Object, e As DataGridViewCellEventArgs)
        If transferGridGuncelleniyor OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return

        Dim kolonAd = gridTransfer.Columns(e.ColumnIndex).Name

        If kolonAd <> "Baslangic" AndAlso kolonAd <> "Bitis" Then
            Return
        End If

        Try
            ' Raised before any cell write, so the writes below do not re-enter this handler or
            ' the validator. The Finally block always clears it.
            transferGridGuncelleniyor = True

            Dim instrIndex = e.RowIndex
            Dim start = Convert.ToInt32(gridTransfer.Rows(instrIndex).Cells("Baslangic").Value)
            Dim finish = Convert.ToInt32(gridTransfer.Rows(instrIndex).Cells("Bitis").Value)
            ' Reads transferAlanBoylari by row index, and the loop below reads indices up to 24.
            ' The list must therefore hold at least 25 entries.
            Dim fieldLength = transferAlanBoylari(instrIndex)

            ' A row with no defined field is forced to 0..0 whatever was typed.
            If fieldLength <= 0 Then
                start = 0
                finish = 0
            ElseIf kolonAd = "Baslangic" Then
                If start < 1 Then Throw New InvalidDataException("Baslangic 1 veya daha buyuk olmali.")

                ' Editing the start derives the end from the field length. For example, start 5
                ' with length 3 gives end 7.
                finish = start + fieldLength - 1
            Else
                ' Editing the end keeps the typed value and only checks its order. A length
                ' mismatch is caught later by EkranKonumlariniOku.
                If start < 1 OrElse finish < start Then
                    Throw New InvalidDataException("Bitis baslangictan kucuk olamaz.")
                End If
            End If

            gridTransfer.Rows(instrIndex).Cells("Baslangic").Value = start
            gridTransfer.Rows(instrIndex).Cells("Bitis").Value = finish

            ' When this row is unused, packing resumes after the nearest positive Bitis above it,
            ' or at 1 for row 0. Otherwise it resumes right after this row's end. For example, end
            ' 7 gives next start 8.
            Dim nextStart = If(start = 0,
                               If(instrIndex = 0, 1, SonAktifBitis(instrIndex - 1) + 1),
                               finish + 1)

            ' Each later row with a field gets the next contiguous range. With lengths 2 and 4 and
            ' next start 8, those rows become 8..9 and 10..13. Rows without a field become 0..0.
            For j As Integer = instrIndex + 1 To 24
                Dim followingFieldLength = transferAlanBoylari(j)

                If followingFieldLength > 0 Then
                    gridTransfer.Rows(j).Cells("Baslangic").Value = nextStart
                    gridTransfer.Rows(j).Cells("Bitis").Value = nextStart + followingFieldLength - 1
                    nextStart += followingFieldLength
                Else
                    gridTransfer.Rows(j).Cells("Baslangic").Value = 0
                    gridTransfer.Rows(j).Cells("Bitis").Value = 0
                End If
            Next
        Catch ex As Exception
            ' Both throws above happen before any cell is written. Restoring the edited row from
            ' the last good snapshot therefore undoes the change.
            lblTransferStatus.Text = ex.Message
            If transferKonum IsNot Nothing AndAlso e.RowIndex < transferKonum.Count Then
                gridTransfer.Rows(e.RowIndex).Cells("Baslangic").Value = transferKonum(e.RowIndex).Baslangic
                gridTransfer.Rows(e.RowIndex).Cells("Bitis").Value = transferKonum(e.RowIndex).Bitis
            End If
        Finally
            transferGridGuncelleniyor = False
        End Try

        Try
            ' Reads without EndEdit because this runs inside the cell-change event. If validation
            ' fails, the previous snapshot is kept.
            transferKonum = EkranKonumlariniOku(False)
        Catch
        End Try

        TransferCanliOnizleme()
    End Sub

    ''' <summary>
    ''' Scans upward from index and returns the first positive Bitis. It returns 0 when every row
    ''' above is unused, which makes the caller start at 1.
    ''' </summary>
    Private Function SonAktifBitis(index As Integer) As Integer
        For i As Integer = index To 0 Step -1
            Dim bitis = Convert.ToInt32(gridTransfer.Rows(i).Cells("Bitis").Value)
            If bitis > 0 Then Return bitis
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Turns the grid into 25 Konum values and throws on the first row that breaks a rule. Passing
    ''' commit False skips EndEdit, for use from inside grid events.
    ''' </summary>
    Private Function EkranKonumlariniOku(Optional commit As Boolean = True) As List(Of TransferMotor.Konum)
        If commit AndAlso Not gridTransfer.EndEdit() Then
            Throw New InvalidDataException("Grid degerleri okunamadi.")
        End If

        ' Later code indexes rows 0 to 24 directly, so any other row count is rejected.
        If gridTransfer.Rows.Count <> 25 Then
            Throw New InvalidDataException("25 konum satiri hazir degil.")
        End If

        Dim sonuc As New List(Of TransferMotor.Konum)

        For i As Integer = 0 To 24
            Dim satir = gridTransfer.Rows(i)
            Dim start As Integer
            Dim finish As Integer

            If Not Integer.TryParse(Convert.ToString(satir.Cells("Baslangic").Value).Trim(), start) OrElse
               Not Integer.TryParse(Convert.ToString(satir.Cells("Bitis").Value).Trim(), finish) Then
                Throw New InvalidDataException((i + 1).ToString() & ". satirda sayisal olmayan deger var.")
            End If

            ' A row must be either 0..0 (unused) or have 1 <= start <= end. The Xor rejects a row
            ' where only one side is zero.
            If start < 0 OrElse finish < 0 OrElse (start = 0 Xor finish = 0) OrElse
               (start > 0 AndAlso finish < start) Then
                Throw New InvalidDataException((i + 1).ToString() & ". satirda gecersiz araligi var.")
            End If

            ' A missing length entry counts as 0, so that row must be 0..0.
            Dim fieldLength = If(transferAlanBoylari IsNot Nothing AndAlso i < transferAlanBoylari.Count,
                                 transferAlanBoylari(i),
                                 0)
            ' The range width must equal the field length exactly. A 3-digit field starting at 5
            ' must end at 7.
            If fieldLength > 0 AndAlso finish - start + 1 <> fieldLength Then
                Throw New InvalidDataException((i + 1).ToString() & ". satir " & fieldLength.ToString() & " haneli alani acik tutmamali.")
            End If

            If fieldLength <= 0 AndAlso (start <> 0 OrElse finish <> 0) Then
                Throw New InvalidDataException((i + 1).ToString() & ". konum seciciliyken tanimli alan bulunmalidir.")
            End If

            sonuc.Add(New TransferMotor.Konum(start, finish))
        Next

        Return sonuc
    End Function

    ''' <summary>
    ''' Builds an answer key from one sample record, chosen by transferOrnekSatirIndex among
    ''' non-blank lines. It reads the booklet letter from the selector row and one answer string per
    ''' course from the following rows. All reading and checking happens before the confirmation
    ''' dialog, and all writes happen after it, in one transaction.
    ''' </summary>
    Private Sub TransferCevapAnahtariAta(sender As Object, e As EventArgs)
        Try
            If txtTransferTxt Is Nothing OrElse Not File.Exists(txtTransferTxt.Text) Then
                Throw New FileNotFoundException("Ilgili optik edinilmis olmali!")
            End If

            Dim formNo = SeciliOptikNo()

            TransferAlanTanimlariniOku(formNo)

            Dim positions = EkranKonumlariniOku()
            ' Code page 1254 when index 1 is selected, otherwise strict UTF-8 without BOM. This
            ' encoding is used only when the remaining-records file is written.
            Dim txtEncoding = If(cmbTransferEncoding.SelectedIndex = 1,
                                 Encoding.GetEncoding(1254),
                                 New UTF8Encoding(False, True))
            Dim satirlar = TransferSatirlariOku(txtTransferTxt.Text)
            txtEncoding = If(cmbTransferEncoding.SelectedIndex = 1,
                             Encoding.GetEncoding(1254),
                             New UTF8Encoding(False, True))

            Dim kayitIndexleri As New List(Of Integer)

            ' Indices of non-blank lines let the sample index count records rather than raw lines.
            ' For lines "", "X", "Y" the list is {1, 2}.
            For i As Integer = 0 To satirlar.Length - 1
                If Not String.IsNullOrWhiteSpace(satirlar(i)) Then
                    kayitIndexleri.Add(i)
                End If
            Next

            If kayitIndexleri.Count = 0 Then
                Throw New InvalidDataException("Optik TXT dosyasinda gecerli kayit bulunamadi.")
            End If

            ' Clamps the stored sample index into the record range. For example, index 5 with 3
            ' records becomes 2.
            transferOrnekSatirIndex = Math.Max(0, Math.Min(transferOrnekSatirIndex, kayitIndexleri.Count - 1))
            Dim sourceLineIndex = kayitIndexleri(transferOrnekSatirIndex)
            Dim sampleRecord = satirlar(sourceLineIndex)
            Dim secenekIndex = 0

            ' Counts the fields with a positive length. With contiguous lengths 10, 2, 0, … the
            ' count is 2, so positions(2) is taken as the selector row.
            For Each fieldLength In TransferAlanUzunluklariOku(formNo)
                If fieldLength > 0 Then
                    secenekIndex += 1
                End If
            Next

            Dim [option] = positions(secenekIndex)

            ' The booklet selector must be exactly one column wide.
            If [option].Bitis - [option].Baslangic + 1 <> 1 Then
                Throw New InvalidDataException("Kitapcik secicisi 1 haneli secilmeli.")
            End If

            ' Padding to Bitis keeps Substring from throwing on a short record. A blank cell trims
            ' to empty and then fails the length check below.
            Dim kitapcik = sampleRecord.PadRight([option].Bitis, " "c).
                Substring([option].Baslangic - 1, 1).Trim().ToUpperInvariant()
            ' Only the letters A to P are accepted as booklet codes, after upper-casing.
            If kitapcik.Length <> 1 OrElse "ABCDEFGHIJKLMNOP".IndexOf(kitapcik, StringComparison.Ordinal) < 0 Then
                Throw New InvalidDataException("Kitapcik A-P araliginda bir harf olmali. Bulunan:" & " " & kitapcik)
            End If

            Dim sinavKodu = Convert.ToString(SinavNo).Trim()
            Dim dbYolu = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                      "GenelSinav3", "SQLiteV4", "sinav.db")
            Dim kabulSatirlari As New List(Of KeyValuePair(Of Integer, String))

            ' This connection is read-only because it only looks up the exam's courses.
            Using db As New SQLiteConnection("Data Source=" & dbYolu & ";Version=3;Read Only=True;")
                db.Open()

                Using cmd As New SQLiteCommand("SELECT DersNo,SoruSayisi,CokluCevap FROM SinavDersleri WHERE SinavNo=@exam ORDER BY DersNo", db)
                    cmd.Parameters.AddWithValue("@exam", sinavKodu)

                    Using rdr As SQLiteDataReader = cmd.ExecuteReader()
                        ' Courses consume the position rows after the selector in DersNo order.
                        ' With the selector at row 2, the first course reads row 3.
                        Dim posIndex = secenekIndex + 1

                        While rdr.Read()
                            ' There are more courses than grid rows left after the selector.
                            If posIndex >= positions.Count Then
                                Throw New InvalidDataException("Ayiklama secenekleri DegX.ini konumlariyla eslesmiyor.")
                            End If

                            Dim dersPos = positions(posIndex)
                            Dim soruSayisi = Convert.ToInt32(rdr("SoruSayisi"))

                            If dersPos.Baslangic <= 0 OrElse dersPos.Bitis < dersPos.Baslangic Then
                                Throw New InvalidDataException("Ders secici konumu seciliyken gecerli optik konumu secilmelidir.")
                            End If

                            ' Takes the course's slice of the padded record, drops trailing blanks
                            ' and upper-cases it. For range 20..24 on a 22-character record, the
                            ' record is padded to 24 and 5 characters are taken before trimming.
                            Dim rawAnswers = sampleRecord.PadRight(dersPos.Bitis, " "c).
                                Substring(dersPos.Baslangic - 1, dersPos.Bitis - dersPos.Baslangic + 1).
                                TrimEnd().ToUpperInvariant()

                            ' A multi-answer course aborts the whole step. Nothing has been
                            ' written at this point, because writes happen only after
                            ' confirmation.
                            If Convert.ToInt32(rdr("CokluCevap")) <> 0 Then
                                Throw New NotSupportedException("Iki cevap ayiklama bu adimda desteklenmiyor; iliskili ders kayitlarini tekli cevap yapiniz.")
                            End If

                            kabulSatirlari.Add(New KeyValuePair(Of Integer, String)(Convert.ToInt32(rdr("DersNo")), rawAnswers))
                            posIndex += 1
                        End While
                    End Using
                End Using
            End Using

            If kabulSatirlari.Count = 0 Then
                Throw New InvalidDataException("Atanacak cevap anahtari dersi bulunamadi.")
            End If

            ' Cancel returns before any write. Yes and No both store the key and differ only in
            ' whether the sample record is removed.
            Dim aksiyon = MessageBox.Show(kitapcik & " kitapcigi icin onayliyor musunuz?" & ControlChars.NewLine & ControlChars.NewLine &
               "Evet: Cevap anahtari atanir ve ornek kayit listeden silinir." & ControlChars.NewLine &
               "Hayir: Listede tutulur ve uyari verilir." & ControlChars.NewLine &
               "Iptal: Islem yapilmaz.",
               "Cevap Anahtari Ayiklama", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If aksiyon = DialogResult.Cancel Then Return

            Using db As New SQLiteConnection("Data Source=" & dbYolu & ";Version=3;")
                db.Open()

                ' All courses are written in one transaction, so a failure leaves none stored. A
                ' row that conflicts on the table's constraints is replaced.
                Using trans = db.BeginTransaction()
                    For Each kabul In kabulSatirlari
                        Using cmd As New SQLiteCommand(
                        "INSERT OR REPLACE INTO CevapAnahtarlari(SinavNo,DersNo,Kitapcik,Cevaplar) VALUES(@exam,@course,@book,@answers)",
                        db, trans)
                            cmd.Parameters.AddWithValue("@exam", sinavKodu)
                            cmd.Parameters.AddWithValue("@course", kabul.Key)
                            cmd.Parameters.AddWithValue("@book", kitapcik)
                            cmd.Parameters.AddWithValue("@answers", If(kabul.Value, "").ToUpperInvariant())
                            cmd.ExecuteNonQuery()
                        End Using
                    Next

                    trans.Commit()
                End Using
            End Using

            ' The original TXT file is left unchanged. A copy without the sample line goes to a
            ' new GUID-named file, which becomes the selected file.
            If aksiyon = DialogResult.Yes Then
                Dim atananlarDictionary = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                      "GenelSinav3", "CevapAnahtariAyiklama")
                Directory.CreateDirectory(atananlarDictionary)
                Dim kalanYol = Path.Combine(atananlarDictionary,
                                            "Kalan_" & sinavKodu & "_" & Guid.NewGuid().ToString("N") & ".txt")
                Dim kalan = New List(Of String)(satirlar)
                kalan.RemoveAt(sourceLineIndex)
                File.WriteAllLines(kalanYol, kalan.ToArray(), txtEncoding)
                txtTransferTxt.Text = kalanYol
                ' There is one record fewer now, so the index is clamped to the new last record.
                ' With 3 records and index 2, the index becomes 1.
                transferOrnekSatirIndex = Math.Max(0, Math.Min(transferOrnekSatirIndex, kayitIndexleri.Count - 2))

                TransferCanliOnizleme()

                lblTransferStatus.Text = kitapcik & " kitapcigi icin cevap anahtari atandi, ornek listeden silindi."
            Else
                lblTransferStatus.Text = kitapcik & " kitapcigi icin cevap anahtari atandi, ornek listede tutuluyor."
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Uyari", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the full evaluation chain in order: check the form number, file and grid, read
    ''' positions with edits committed, stage records, evaluate, write permanent results, then fill
    ''' the extra student fields. Any exception stops the chain and shows a message box. Steps that
    ''' already committed their data keep it.
    ''' </summary>
    Private Sub TransferDegerlendir(sender As Object, e As EventArgs)
        Try
            Dim formNo = SeciliOptikNo()

            If formNo < 1 OrElse formNo > 5 Then
                Throw New InvalidDataException("Optik no 1-5 arasinda olmali.")
            End If

            If txtTransferTxt Is Nothing OrElse Not File.Exists(txtTransferTxt.Text) Then
                Throw New FileNotFoundException("Ilgili optik edinilmis olmali!")
            End If

            ' Rebuilds the grid rows when they are not the expected 25, before positions are read.
            If gridTransfer.Rows.Count <> 25 Then
                TransferKonumlariGoster()
            End If

            Dim positions = EkranKonumlariniOku()
            transferKonum = positions
            TransferCanliOnizleme()
            Dim toplamKayit = TransferGeciciyeAktar(formNo, positions)
            Dim degerlendirilenKayit = DegerlendirmePilotuCalistir()
            KaliciSonuclariYazV110()
            ' v6.2.0: Degerlendirme DB yaziminda ek alanlar pencere durumuna gore doldurulur.
            Dim dbYolu = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                      "GenelSinav3", "SQLiteV4", "sinav.db")
            Dim ogrenciExtraKayit = 0
            Using db As New SQLiteConnection("Data Source=" & dbYolu & ";Version=3;")
                db.Open()
                ogrenciExtraKayit = OgrenciHariciAlanlarV62.Uygula(db, Convert.ToString(SinavNo).Trim(), formNo, Me)
            End Using

            lblTransferStatus.Text = toplamKayit.ToString("N0") & " kayit gecici tabloya aktarildi. " & degerlendirilenKayit.ToString("N0") & " kayit degerlendirilip JSON olarak kaydedildi; ogrenci ek alanlari doldurulan kayit sayisi: " & ogrenciExtraKayit.ToString("N0") & "."
            lblSubtitle.Text = "Degerlendirme ekrani hazir."

            EksikKitapcikRaporuGoster(formNo)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Uyari", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Stages every non-blank record of the selected TXT file into TransferGecici for the current
    ''' exam and returns how many were stored. All rows for the exam are replaced inside one
    ''' transaction, so a parse error, a constraint failure or an empty file rolls everything back.
    ''' </summary>
    Private Function TransferGeciciyeAktar(formNo As Integer,
                                           positions As List(Of TransferMotor.Konum)) As Integer
        Dim sinavKodu As String = Convert.ToString(SinavNo).Trim()

        If sinavKodu.Length = 0 Then Throw New InvalidDataException("Gecerli sinav secili degil.")

        Dim txtYolu As String = txtTransferTxt.Text

        If Not File.Exists(txtYolu) Then Throw New FileNotFoundException("Secilen optik txt dosyasi bulunamadi.", txtYolu)

        If positions Is Nothing Then positions = New List(Of TransferMotor.Konum)
        ' Positions are truncated or padded with 0..0 so that exactly 25 exist.
        positions = positions.Take(25).ToList()

        While positions.Count < 25
            positions.Add(New TransferMotor.Konum(0, 0))
        End While

        If transferAlanIsimleri Is Nothing Then transferAlanIsimleri = New List(Of String)
        If transferAlanBoylari Is Nothing Then transferAlanBoylari = New List(Of Integer)

        ' The shared name and length lists are reassigned here. Later handlers therefore see the
        ' 25-entry versions, with default names "Alan n" and length 0 for padded rows.
        transferAlanIsimleri = transferAlanIsimleri.Take(25).ToList()
        transferAlanBoylari = transferAlanBoylari.Take(25).ToList()

        While transferAlanIsimleri.Count < 25
            transferAlanIsimleri.Add("Alan " & (transferAlanIsimleri.Count + 1).ToString())
        End While

        While transferAlanBoylari.Count < 25
            transferAlanBoylari.Add(0)
        End While

        Dim okumaKodlamasi As Encoding, dbYolu As String

        ' With UTF-8 selected, the whole file is first read through a throwing decoder. Invalid
        ' bytes switch both this read and the combo box to code page 1254, so later steps use it
        ' too.
        If cmbTransferEncoding.SelectedIndex = 1 Then
            okumaKodlamasi = Encoding.GetEncoding(1254)
        Else
            Dim utf8 As New UTF8Encoding(False, True)

            Try
                Using okuyucu As New StreamReader(txtYolu, utf8, True)
                    Dim tampon(8191) As Char

                    While okuyucu.Read(tampon, 0, tampon.Length) > 0
                    End While
                End Using

                okumaKodlamasi = utf8
            Catch ex As DecoderFallbackException
                okumaKodlamasi = Encoding.GetEncoding(1254)
                cmbTransferEncoding.SelectedIndex = 1
            End Try
        End If

        dbYolu = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                              "GenelSinav3", "SQLiteV4", "sinav.db")

        If Not File.Exists(dbYolu) Then Throw New FileNotFoundException("SQLite veritabani bulunamadi.", dbYolu)

        Dim toplamKayit As Integer = 0

        Using conn As New SQLiteConnection("Data Source=" & dbYolu & ";Version=3;")
            conn.Open()

            Dim alanSayisi As Integer = 0
            ' The field count comes from TransferAlanUzunluklariOku for this form, counting only
            ' positive lengths.
            Dim alanUzunluklari As List(Of Integer) = TransferAlanUzunluklariOku(formNo)

            For Each uzunluk In alanUzunluklari
                If uzunluk > 0 Then alanSayisi += 1
            Next

            Dim alanlar As New List(Of Boolean)

            ' Collects one multi-answer flag per course in DersNo order, matching the course order
            ' of the position rows.
            Using cmd As New SQLiteCommand("SELECT DersNo,CokluCevap FROM SinavDersleri WHERE SinavNo=@exam ORDER BY DersNo", conn)
                cmd.Parameters.AddWithValue("@exam", sinavKodu)

                Using reader = cmd.ExecuteReader()
                    While reader.Read()
                        alanlar.Add(Convert.ToInt32(reader("CokluCevap")) <> 0)
                    End While
                End Using
            End Using

            Dim dersSayisi = alanlar.Count

            If dersSayisi < 1 OrElse dersSayisi > 50 Then
                Throw New InvalidDataException("Ders kayitlari 1-50 araliginda olmali.")
            End If

            If alanSayisi > 60 Then
                Throw New InvalidDataException("60 fiziksel alan siniri asildi.")
            End If

            ' Fields, one selector row and the courses must fit in 25 rows. For example, 10 + 1 +
            ' 14 = 25 is accepted, while 15 courses would fail.
            If alanSayisi + 1 + dersSayisi > 25 Then
                Throw New InvalidDataException("Mevcut DegX.ini 25 konumu destekliyor; bu sinavin alanlari bu siniri asiyor.")
            End If

            Dim alanDikisleri As New List(Of TransferMotor.Alan)

            For i = 0 To 24
                Dim cokluCevap = False
                ' Maps grid row i to a course index. With 3 fields, row i = 4 becomes course 0,
                ' and rows outside the course range get false.
                Dim dersIndex = i - alanSayisi - 1

                If dersIndex >= 0 AndAlso dersIndex < dersSayisi Then cokluCevap = alanlar(dersIndex)

                alanDikisleri.Add(New TransferMotor.Alan(i + 1, transferAlanIsimleri.Item(i), transferAlanBoylari.Item(i), cokluCevap))
            Next

            Using trans = conn.BeginTransaction()
                Try
                    ' Column definitions are six base columns, ALAN01 to ALAN60, Kitapcik, and
                    ' CEVAP1 to CEVAP50 capped at 5000 characters. SatirNo is unique per exam.
                    Dim triggerSql As New List(Of String) From {"KayitID INTEGER PRIMARY KEY AUTOINCREMENT", "SinavNo TEXT NOT NULL",
                        "SatirNo INTEGER NOT NULL", "KaynakSatirNo INTEGER NOT NULL", "FormNo INTEGER NOT NULL", "HamKayit TEXT NOT NULL"}

                    For i = 1 To 60
                        triggerSql.Add("ALAN" & i.ToString("00") & " TEXT")
                    Next

                    triggerSql.Add("Kitapcik TEXT")

                    For j = 1 To 50
                        triggerSql.Add("CEVAP" & j.ToString() & " TEXT CHECK(CEVAP" & j.ToString() & " IS NULL OR length(CEVAP" & j.ToString() & ")<=5000)")
                    Next

                    triggerSql.Add("UNIQUE(SinavNo,SatirNo)")

                    Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS TransferGecici (" & String.Join(",", triggerSql) & ");CREATE INDEX IF NOT EXISTS IX_TransferGecici_Sinav ON TransferGecici(SinavNo,SatirNo);", conn, trans)
                        cmd.ExecuteNonQuery()
                    End Using

                    ' Earlier staged rows for this exam are removed, so a rerun replaces them
                    ' instead of clashing on UNIQUE(SinavNo,SatirNo).
                    Using cmd As New SQLiteCommand("DELETE FROM TransferGecici WHERE SinavNo=@exam", conn, trans)
                        cmd.Parameters.AddWithValue("@exam", sinavKodu)
                        cmd.ExecuteNonQuery()
                    End Using

                    ' This column order fixes the parameter indices used below: 0–4 base, 5–64
                    ' ALAN, 65 Kitapcik, 66–115 CEVAP.
                    Dim sqlSutunlar As New List(Of String) From {"SinavNo", "SatirNo", "KaynakSatirNo", "FormNo", "HamKayit"}

                    For i = 1 To 60
                        sqlSutunlar.Add("ALAN" & i.ToString("00"))
                    Next

                    sqlSutunlar.Add("Kitapcik")

                    For j = 1 To 50
                        sqlSutunlar.Add("CEVAP" & j.ToString())
                    Next

                    Dim parametreler As New List(Of String)

                    For i = 0 To sqlSutunlar.Count - 1
                        parametreler.Add("@p" & i.ToString())
                    Next

                    Using cmd As New SQLiteCommand("INSERT INTO TransferGecici (" & String.Join(",", sqlSutunlar) & ") VALUES (" & String.Join(",", parametreler) & ")", conn, trans)
                        For i = 0 To sqlSutunlar.Count - 1
                            cmd.Parameters.Add("@p" & i.ToString(), DbType.String)
                        Next
                        Using okuyucu As New StreamReader(txtYolu, okumaKodlamasi, True)
                            Dim sinirsizSatir As Integer = 0

                            While Not okuyucu.EndOfStream
                                ' In demo mode at most 10 records are staged.
                                If Demomu = 1 AndAlso toplamKayit >= 10 Then Exit While

                                Dim satir As String = okuyucu.ReadLine()
                                sinirsizSatir += 1

                                If String.IsNullOrWhiteSpace(satir) Then Continue While

                                Dim sonuc As TransferMotor.KayitSonucu

                                Try
                                    sonuc = TransferMotor.SatirCoz(satir, alanDikisleri, positions, sinirsizSatir)
                                Catch ex As Exception
                                    ' Adds the physical line number to the parse error. The outer
                                    ' Catch then rolls back the whole transfer.
                                    Throw New InvalidDataException(sinirsizSatir & ". kayit cozulemedi: " & ex.Message, ex)
                                End Try

                                toplamKayit += 1

                                ' The command is reused, so every parameter is reset to NULL.
                                ' Columns beyond the used fields and courses stay NULL.
                                For i = 0 To sqlSutunlar.Count - 1
                                    cmd.Parameters(i).Value = DBNull.Value
                                Next

                                cmd.Parameters(0).Value = sinavKodu
                                cmd.Parameters(1).Value = toplamKayit.ToString()
                                cmd.Parameters(2).Value = sinirsizSatir.ToString()
                                cmd.Parameters(3).Value = formNo.ToString()
                                cmd.Parameters(4).Value = satir

                                ' Parsed values are ordered as the fields, then the booklet at
                                ' index alanSayisi, then the courses. Only the booklet value is
                                ' trimmed.
                                For i = 0 To alanSayisi - 1
                                    cmd.Parameters(5 + i).Value = sonuc.Alanlar.Item(i).Deger
                                Next

                                cmd.Parameters(65).Value = sonuc.Alanlar.Item(alanSayisi).Deger.Trim()

                                For i = 0 To dersSayisi - 1
                                    cmd.Parameters(66 + i).Value = sonuc.Alanlar.Item(alanSayisi + 1 + i).Deger
                                Next

                                cmd.ExecuteNonQuery()
                            End While
                        End Using
                    End Using

                    ' A file with only blank lines is rejected, and the delete above is rolled
                    ' back with it.
                    If toplamKayit = 0 Then Throw New InvalidDataException("Optik TXT dosyasinda aktarilacak kayit bulunamadi.")

                    trans.Commit()
                Catch
                    ' Undoes the delete and all inserts, then rethrows the original exception to
                    ' the caller.
                    trans.Rollback()
                    Throw
                End Try
            End Using
        End Using

        Return toplamKayit
    End Function

    ''' <summary>
    ''' Maps one answer-key character, in either case, to its accepted-answers string. Digits and
    ''' A–F map to themselves upper-cased, and G–P each map to a fixed four-character string. For
    ''' example, 'g' gives "13AC". Any other character throws.
    ''' </summary>
    Private Function KabulEdilenCevaplar(anahtar As Char) As String
        Select Case Char.ToUpperInvariant(anahtar)
            Case "0"c To "9"c
                Return anahtar.ToString()
            Case "A"c To "F"c
                Return Char.ToUpperInvariant(anahtar).ToString()
            Case "G"c
                Return "13AC"
            Case "H"c
                Return "14AD"
            Case "I"c
                Return "15AE"
            Case "J"c
                Return "23BC"
            Case "K"c
                Return "24BD"
            Case "L"c
                Return "25BE"
            Case "M"c
                Return "34CD"
            Case "N"c
                Return "35CE"
            Case "O"c
                Return "45DE"
            Case "P"c
                Return "12AB"
            Case Else
                Throw New InvalidDataException("Desteklenmeyen cevap anahtari: " & anahtar)
        End Select
    End Function

End Class
