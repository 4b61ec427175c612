' Scores a whole batch of exam answer sheets for the current exam, SinavNo. After the user picks a
' text file, the holding table OSGECICI is emptied and the transferD dialog is shown. Every row
' then in that table is scored against the answer keys in Cevap, using settings from the sabit row
' and, when per-question scoring is on, weights from PuanTablo. When a sheet names no valid
' booklet, each of the eight keys A to H is tried and the one giving the most right answers is
' kept. One result row per sheet goes into the table named oss plus the exam number, which is
' created when missing, and every exit path runs the cleanup at Cikis.
Imports DAO
Imports GemBox.Document
Imports GemBox.Document.Tables
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports System.Data.SQLite
Imports System.IO.Compression
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography

Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works row by row over rsOss: it reads the exam settings, picks the booklet key, counts right
    ''' and wrong answers per lesson, works out net and points, and appends one result row to
    ''' rsOssSinav.
    ''' </summary>
    Private Sub gDegerToplu()
        Dim db As Integer
        ' Any failing statement is skipped and execution goes on, which is why several variables
        ' below are preset just before a field is read: a failed read then leaves that known
        ' default in place.
        On Error Resume Next
        Dim AlanBir As String
        Dim ToplamPuan As Single
        Dim DersPuan(12), DersNet(12), DersDogru(12), DersYanlis(12) As Single
        Dim OgrCevap(12), DogruCevap(12) As String
        Dim DogruYanlis, Sayac, DersNo, KitapNo As Integer
        Dim OncekiSoru As Integer
        Dim Bulunamayan, Kitapcik, EKitapcik As String
        Dim Durum As Integer
        Dim Aciklama As String
        Dim SoruSayisi As Integer
        Dim DersAdi As String
        Dim Tarih As Date
        Dim SNo, TabloAdi As String
        Dim TabloVar As Boolean
        Dim AlanAdi As String
        Dim KitapSayisi As Integer
        Dim EnIyiDogruCevap(12), EnIyiOgrCevap(12) As String
        Dim EnIyiDogru(12), EnIyiYanlis(12), EnIyiPuan(12) As Single
        Dim EnIyiKitapcik As String
        Dim ToplamDogru, EnIyiToplamDogru, ToplamYanlis As Single
        ' PuanTablosu is indexed by question number within the exam (1 to 250) and booklet column
        ' (1 to 6). Index 0 of each dimension is never filled.
        Dim Alanlar(500) As String
        Dim PuanTablosu(250, 6) As Single
        Aciklama = ""
        Bulunamayan = ""
        problem = 0
        staLabel.Text = ""
        staLabel.Refresh()
        rsSabit = Nothing
        ' Single quotes in the exam number are doubled so they cannot end the SQL string literal
        ' early.
        rsSabit = dbsOss.OpenRecordset("select * from sabit where S_NO='" + Replace(CStr(SinavNo), "'", "''") + "'")
        HerKitapAyri = True
        OpenFileDialog1.FileName = "*.txt"
        DosyaAdi = ""
        DosyaAdi = OpenFileDialog1.ShowDialog()
        ' When the dialog is cancelled, FileName keeps the "*.txt" pattern set above, and the
        ' second branch below treats that as nothing chosen.
        DosyaAdi = OpenFileDialog1.FileName
        If DosyaAdi = "" Then
        ElseIf DosyaAdi = "*.txt" Then
        ElseIf Dir(DosyaAdi, FileAttribute.Normal) = "" Then
            ' The file name was given but Dir finds no such file.
            MsgBox(DosyaAdi & " " & DilKarsiligi(158))
        Else
            Err.Clear()
            Cursor.Current = Cursors.WaitCursor
            staLabel.Text = DilKarsiligi(165)
            staLabel.Refresh()
            rsOss = Nothing
            ' Every row of OSGECICI is deleted first, so rows left from an earlier batch are not
            ' scored again.
            rsOss = dbsOss.OpenRecordset("OSGECICI")
            Dim rsPuan As Recordset
            With rsOss
                If Not (.EOF And .BOF) Then
                    .MoveFirst()
                    Do Until .EOF
                        .Delete()
                        .MoveNext()
                    Loop
                End If
            End With
            DosAdisi = DosyaAdi
            If DosAdisi = "*.txt" Or DosAdisi = "" Then
                staLabel.Text = DilKarsiligi(166)
            Else
                ' DosAdisi is tested again after the dialog returns, and an empty value there
                ' stops the run with the same status text as a cancelled pick.
                My.Forms.transferD.ShowDialog()
                Cursor.Current = Cursors.WaitCursor
                staLabel.Text = DilKarsiligi(167)
                staLabel.Refresh()
                If DosAdisi = "" Then
                    staLabel.Text = DilKarsiligi(166)
                    staLabel.Refresh()
                Else
                    ' Durum becomes 0 only when rsOss holds at least one row. The loop below just
                    ' walks to the end, and the scoring loop later moves back to the first row.
                    Durum = 1
                    If rsOss IsNot Nothing Then
                        With rsOss
                            If Not (.EOF And .BOF) Then
                                .MoveFirst()
                                Durum = 0
                                Do Until .EOF
                                    .MoveNext()
                                Loop
                            End If
                        End With
                    End If
                    If Durum = 0 Then
                        ' The rows of whatever recordset rsOssSinav holds at this point are
                        ' deleted before any new result rows are added.
                        With rsOssSinav
                            If Not (.EOF And .BOF) Then
                                .MoveFirst()
                                Do Until .EOF
                                    .Delete()
                                    .MoveNext()
                                Loop
                            End If
                        End With
                        With rsOss
                            ' The progress counter goes up once per sheet, and ilerleme is called
                            ' each time.
                            YuzdeMaks = Sayacimsi
                            YuzdeSayac = 0
                            YuzdeSifir()
                            .MoveFirst()
                            Err.Clear()
                            Do Until .EOF
                                YuzdeSayac = YuzdeSayac + 1
                                ilerleme()
                                Dim ToplamNet As Single
                                ' The settings row is read again for every sheet, so the
                                ' per-question point table is also reloaded for each sheet when
                                ' Puanlama is 1.
                                With rsSabit
                                    If Not (.EOF And .BOF) Then
                                        .MoveFirst()
                                        BarajOlsun = 0
                                        SNo = .Fields("S_NO").Value
                                        ' Preset so a failed field read under On Error Resume Next
                                        ' leaves this value. DersAdi, dy and SoruSayisi below
                                        ' follow the same pattern.
                                        Tarih = CDate("01.01.1900")
                                        Tarih = .Fields("TARIH").Value
                                        DersAdi = ""
                                        DersAdi = .Fields("DER_ADI").Value
                                        dy = 0
                                        dy = .Fields("DY").Value
                                        db = .Fields("B").Value
                                        SoruSayisi = 0
                                        SoruSayisi = SaySoru
                                        HerKitapAyri = True
                                        If .Fields("Puanlama").Value = 1 Then
                                            AyriAyri = True
                                            rsPuan = dbsOss.OpenRecordset("PuanTablo")
                                            With rsPuan
                                                ' Each booklet column 1 to 6 has its own index named
                                                ' by a letter A to F. Seek looks up (exam number,
                                                ' question number), and a missing row or a null Puan
                                                ' gives 0 points.
                                                For Sayac = 1 To 6
                                                    .Index = Chr(64 + Sayac)
                                                    .MoveFirst()
                                                    For SoruNo As Integer = 1 To 250
                                                        .Seek("=", SinavNo, SoruNo)
                                                        If .NoMatch Then
                                                            PuanTablosu(SoruNo, Sayac) = 0
                                                        ElseIf DBNull.Value.Equals(.Fields("Puan").Value) Then
                                                            PuanTablosu(SoruNo, Sayac) = 0
                                                        Else
                                                            PuanTablosu(SoruNo, Sayac) = .Fields("Puan").Value
                                                        End If
                                                    Next
                                                Next
                                            End With
                                        Else
                                            AyriAyri = False
                                        End If
                                    Else
                                        MsgBox(DilKarsiligi(156) & CarR & DilKarsiligi(157))
                                        problem = 1
                                    End If
                                End With
                                ' Without a settings row the settings screen is opened and the
                                ' whole batch ends through Cikis.
                                If problem = 1 Then
                                    sabit_Click(sabit, New EventArgs())
                                    GoTo Cikis
                                End If
                                TabloAdi = "oss" + SinavNo
                                Err.Clear()
                                TabloVar = False
                                ' The exam table is looked up by trimmed name among all table
                                ' definitions. When it is not found, CreateTableDefX creates it
                                ' before it is opened.
                                For Sayac = 0 To dbsOss.TableDefs.Count - 1
                                    If Trim(TabloAdi) = Trim(dbsOss.TableDefs(Sayac).Name) Then
                                        TabloVar = True
                                        Exit For
                                    End If
                                Next
                                rsOssSinav = Nothing
                                If TabloVar Then
                                    rsOssSinav = dbsOss.OpenRecordset(TabloAdi)
                                Else
                                    CreateTableDefX((TabloAdi))
                                    rsOssSinav = dbsOss.OpenRecordset(TabloAdi)
                                End If
                                rsCevap = Nothing
                                rsCevap = dbsOss.OpenRecordset("Cevap")
                                With rsCevap
                                    ' Durum is reused here to record whether a key row exists for
                                    ' the exam: 1 when Cevap is empty or Seek finds no match.
                                    Durum = 0
                                    If Not (.EOF And .BOF) Then
                                        .Index = "S_No"
                                        .MoveFirst()
                                        .Seek("=", SinavNo)
                                        If .NoMatch Then
                                            Durum = 1
                                        End If
                                    Else
                                        Durum = 1
                                    End If
                                End With
                                Kitapcik = ""
                                ' EKitapcik keeps the booklet exactly as read from the sheet,
                                ' because Kitapcik is overwritten below when every booklet is
                                ' tried.
                                Kitapcik = .Fields("Kitapcik").Value
                                EKitapcik = Kitapcik
                                AlanBir = .Fields("ALAN01").Value
                                Bulunamayan = "Bulunamayan => " & AlanBir & CarR
                                KitapSayisi = 1
                                ' A single booklet letter A to H means only that booklet is
                                ' checked. An empty booklet value, or a value such as a space,
                                ' fails the test, and all eight booklets A to H are tried.
                                If Kitapcik <> "" AndAlso InStr("ABCDEFGH", UCase(Kitapcik)) > 0 Then
                                    HerKitapAyri = False
                                Else
                                    HerKitapAyri = True
                                    KitapSayisi = 8
                                End If
                                ' A sheet where no booklet ever beats the best total keeps the
                                ' letter A, because the branch for sheets with no right answers
                                ' copies the counts but does not change this letter.
                                EnIyiKitapcik = "A"
                                For Sayac = 1 To 12
                                    EnIyiDogruCevap(Sayac) = ""
                                    EnIyiDogru(Sayac) = 0
                                    EnIyiYanlis(Sayac) = 0
                                    EnIyiOgrCevap(Sayac) = ""
                                    EnIyiPuan(Sayac) = 0
                                Next
                                For KitapNo = 1 To KitapSayisi
                                    If HerKitapAyri Then
                                        ' KitapNo 1 to 8 gives letters A to H. With a single valid
                                        ' booklet the sheet's own letter is kept.
                                        Kitapcik = Chr(64 + KitapNo)
                                    End If
                                    For Sayac = 1 To 12
                                        AlanAdi = "Sozel"
                                        If Sayac < 10 Then
                                            AlanAdi = "Sozel0"
                                        End If
                                        ' Builds key field names such as Sozel03_B for lesson 3,
                                        ' booklet B, or Sozel11_B for lesson 11.
                                        AlanAdi = AlanAdi & Trim(Str(Sayac)) & "_" & Kitapcik
                                        ' A null or blank key counts as all spaces, so every
                                        ' question of that lesson is left unscored.
                                        If DBNull.Value.Equals(rsCevap.Fields(AlanAdi).Value) Then
                                            DogruCevap(Sayac) = Space(Dersimiz(2, Sayac))
                                        ElseIf Trim(rsCevap.Fields(AlanAdi).Value) = "" Then
                                            DogruCevap(Sayac) = Space(Dersimiz(2, Sayac))
                                        Else
                                            DogruCevap(Sayac) = rsCevap.Fields(AlanAdi).Value
                                        End If
                                        ' The key is forced to exactly Dersimiz(2, lesson)
                                        ' characters. For example, a 38-character key for a
                                        ' 40-question lesson gets two trailing spaces, and those
                                        ' two questions are not scored.
                                        If Len(DogruCevap(Sayac)) < Dersimiz(2, Sayac) Then
                                            DogruCevap(Sayac) = DogruCevap(Sayac) & Space(Dersimiz(2, Sayac) - Len(DogruCevap(Sayac)))
                                        End If
                                        If Len(DogruCevap(Sayac)) > Dersimiz(2, Sayac) Then
                                            DogruCevap(Sayac) = Mid(DogruCevap(Sayac), 1, Dersimiz(2, Sayac))
                                        End If
                                        DersDogru(Sayac) = 0
                                        DersYanlis(Sayac) = 0
                                        DersPuan(Sayac) = 0
                                        OgrCevap(Sayac) = ""
                                    Next
                                    ' OncekiSoru holds the number of questions in the lessons
                                    ' already processed. It turns a question's place within its
                                    ' lesson into its number within the exam.
                                    OncekiSoru = 0
                                    ' Only the first db lessons are counted. The rest keep the
                                    ' zero counts set just above.
                                    For DersNo = 1 To db
                                        For Sayac = 1 To Dersimiz(2, DersNo)
                                            AlanAdi = "CEVAP" & Trim(Str(DersNo))
                                            If Mid(DogruCevap(DersNo), Sayac, 1) = "" Then
                                                AlanBir = ""
                                            End If
                                            ' A key character X counts as right whatever the
                                            ' student marked, blank included, and adds that
                                            ' question's points when per-question scoring is on.
                                            If Mid(DogruCevap(DersNo), Sayac, 1) = "X" Then
                                                DersDogru(DersNo) = DersDogru(DersNo) + 1
                                                OgrCevap(DersNo) = OgrCevap(DersNo) & Mid(.Fields(AlanAdi).Value, Sayac, 1)
                                                If AyriAyri Then
                                                    ' The point lookup uses the question's number
                                                    ' within the exam together with the booklet
                                                    ' number taken from the letter (A = 1).
                                                    DersPuan(DersNo) = DersPuan(DersNo) + PuanTablosu(OncekiSoru + Sayac, Asc(UCase(Kitapcik)) - 64)
                                                End If
                                            ElseIf Mid(DogruCevap(DersNo), Sayac, 1) <> " " Then
                                                ' A blank student answer to a scored question counts
                                                ' as neither right nor wrong and is stored in lower
                                                ' case.
                                                If Trim(Mid(.Fields(AlanAdi).Value, Sayac, 1)) <> "" Then
                                                    ' DogruBul returns 1 for right and 2 for wrong. A
                                                    ' return of 0 shows a message naming the lesson and
                                                    ' question and ends the batch, and result rows
                                                    ' already saved with Update stay in the table.
                                                    DogruYanlis = DogruBul(Mid(DogruCevap(DersNo), Sayac, 1), Mid(.Fields(AlanAdi).Value, Sayac, 1))
                                                    Select Case DogruYanlis
                                                        Case 0
                                                            MsgBox(DilKarsiligi(159) & " " & DersNo.ToString() & " - " & Sayac.ToString() & CarR & DilKarsiligi(160))
                                                            GoTo Cikis
                                                        Case 1
                                                            DersDogru(DersNo) = DersDogru(DersNo) + 1
                                                            OgrCevap(DersNo) = OgrCevap(DersNo) & Mid(.Fields(AlanAdi).Value, Sayac, 1)
                                                            If AyriAyri Then
                                                                DersPuan(DersNo) = DersPuan(DersNo) + PuanTablosu(OncekiSoru + Sayac, Asc(UCase(Kitapcik)) - 64)
                                                            End If
                                                        Case 2
                                                            DersYanlis(DersNo) = DersYanlis(DersNo) + 1
                                                            ' Wrong answers are stored in lower case and right
                                                            ' ones as marked, so the stored answer string shows
                                                            ' which questions were right.
                                                            OgrCevap(DersNo) = OgrCevap(DersNo) & LCase(Mid(.Fields(AlanAdi).Value, Sayac, 1))
                                                    End Select
                                                Else
                                                    OgrCevap(DersNo) = OgrCevap(DersNo) & LCase(Mid(.Fields(AlanAdi).Value, Sayac, 1))
                                                End If
                                            Else
                                                ' A space in the key leaves the question unscored,
                                                ' and the student's mark is kept in lower case.
                                                OgrCevap(DersNo) = OgrCevap(DersNo) & LCase(Mid(.Fields(AlanAdi).Value, Sayac, 1))
                                            End If
                                        Next
                                        ' For example, if lesson 1 has 40 questions, then question
                                        ' 3 of lesson 2 reads row 43 of the point table.
                                        OncekiSoru = OncekiSoru + Dersimiz(2, DersNo)
                                    Next
                                    ' The best total is summed again from the best slot for each
                                    ' booklet, over the same db lessons.
                                    ToplamDogru = 0
                                    EnIyiToplamDogru = 0
                                    ToplamYanlis = 0
                                    For Sayac = 1 To db
                                        ToplamDogru = ToplamDogru + DersDogru(Sayac)
                                        EnIyiToplamDogru = EnIyiToplamDogru + EnIyiDogru(Sayac)
                                        ToplamYanlis = ToplamYanlis + DersYanlis(Sayac)
                                    Next
                                    ' When a booklet gives no right answers the strict test
                                    ' below can never pass. This branch still fills the best
                                    ' slot from a booklet that has wrong answers, while no
                                    ' booklet so far has right answers. A later such booklet
                                    ' overwrites an earlier one.
                                    If ToplamDogru = 0 And ToplamYanlis > 0 And EnIyiToplamDogru = 0 Then
                                        For Sayac = 1 To db
                                            EnIyiDogruCevap(Sayac) = DogruCevap(Sayac)
                                            EnIyiDogru(Sayac) = DersDogru(Sayac)
                                            EnIyiYanlis(Sayac) = DersYanlis(Sayac)
                                            EnIyiOgrCevap(Sayac) = OgrCevap(Sayac)
                                            EnIyiPuan(Sayac) = DersPuan(Sayac)
                                        Next
                                    End If
                                    ' The test is strictly greater, so on a tie the earlier
                                    ' booklet wins. If A and B both give 30 right answers, A is
                                    ' kept.
                                    If ToplamDogru > EnIyiToplamDogru Then
                                        For Sayac = 1 To db
                                            EnIyiDogruCevap(Sayac) = DogruCevap(Sayac)
                                            EnIyiDogru(Sayac) = DersDogru(Sayac)
                                            EnIyiYanlis(Sayac) = DersYanlis(Sayac)
                                            EnIyiOgrCevap(Sayac) = OgrCevap(Sayac)
                                            EnIyiPuan(Sayac) = DersPuan(Sayac)
                                        Next
                                        EnIyiKitapcik = Kitapcik
                                    End If
                                Next
                                ' The best booklet's key, counts, answers and points replace the
                                ' working arrays before the result row is written.
                                For Sayac = 1 To db
                                    DogruCevap(Sayac) = EnIyiDogruCevap(Sayac)
                                    DersDogru(Sayac) = EnIyiDogru(Sayac)
                                    DersYanlis(Sayac) = EnIyiYanlis(Sayac)
                                    OgrCevap(Sayac) = EnIyiOgrCevap(Sayac)
                                    DersPuan(Sayac) = EnIyiPuan(Sayac)
                                Next
                                Kitapcik = EnIyiKitapcik
                                rsOssSinav.AddNew()
                                ToplamPuan = 0
                                rsOssSinav.Fields("s_no").Value = SinavNo
                                ' ALAN01 to ALAN24 are copied unchanged from the sheet row into
                                ' the result row.
                                For Sayac = 1 To 24
                                    If Sayac < 10 Then
                                        AlanAdi = "ALAN0" & Trim(Str(Sayac))
                                    Else
                                        AlanAdi = "ALAN" & Trim(Str(Sayac))
                                    End If
                                    rsOssSinav.Fields(AlanAdi).Value = .Fields(AlanAdi).Value
                                Next
                                ToplamNet = 0
                                For Sayac = 1 To 12
                                    AlanAdi = "Dogru" & Trim(Str(Sayac))
                                    ' An empty string is stored as a single space.
                                    If DogruCevap(Sayac) = "" Then
                                        DogruCevap(Sayac) = " "
                                    End If
                                    rsOssSinav.Fields(AlanAdi).Value = DogruCevap(Sayac)
                                    AlanAdi = "OgrCev" & Trim(Str(Sayac))
                                    If OgrCevap(Sayac) = "" Then
                                        OgrCevap(Sayac) = " "
                                    End If
                                    rsOssSinav.Fields(AlanAdi).Value = OgrCevap(Sayac)
                                    AlanAdi = "DersDog" & Trim(Str(Sayac))
                                    rsOssSinav.Fields(AlanAdi).Value = DersDogru(Sayac)
                                    AlanAdi = "DersYan" & Trim(Str(Sayac))
                                    rsOssSinav.Fields(AlanAdi).Value = DersYanlis(Sayac)
                                    ' Net turns the right and wrong counts into the lesson's net,
                                    ' and the nets are summed for the total.
                                    DersNet(Sayac) = Net(DersDogru(Sayac), DersYanlis(Sayac))
                                    ToplamNet = ToplamNet + DersNet(Sayac)
                                    AlanAdi = "DersNet" & Trim(Str(Sayac))
                                    rsOssSinav.Fields(AlanAdi).Value = DersNet(Sayac)
                                    ' When points are not set per question: with dy = 0, each
                                    ' right answer earns Dersimiz(0) and each wrong one loses the
                                    ' absolute value of Dersimiz(3). For example, 30 right and 8
                                    ' wrong at 4 and -1 give 120 - 8 = 112. Otherwise the net is
                                    ' multiplied by Dersimiz(0).
                                    If Not AyriAyri Then
                                        If dy = 0 Then
                                            DersPuan(Sayac) = DersDogru(Sayac) * Dersimiz(0, Sayac) - DersYanlis(Sayac) * Math.Abs(Dersimiz(3, Sayac))
                                        Else
                                            DersPuan(Sayac) = DersNet(Sayac) * Dersimiz(0, Sayac)
                                        End If
                                    Else
                                        ' With per-question points, the points gathered for right
                                        ' answers lose the absolute value of Dersimiz(3) for each
                                        ' wrong answer.
                                        DersPuan(Sayac) = DersPuan(Sayac) - DersYanlis(Sayac) * Math.Abs(Dersimiz(3, Sayac))
                                    End If
                                    ' The total is summed before any rounding below, so tt can
                                    ' differ from the sum of the stored lesson points. For
                                    ' example, two lessons at 10.4 give a total of 20.8 but store
                                    ' 10 and 10.
                                    ToplamPuan = ToplamPuan + DersPuan(Sayac)
                                    AlanAdi = "DersPuan" & Trim(Str(Sayac))
                                    If TamSayiOlsun Then
                                        ' Int(x + 0.5) rounds halves upward: 12.5 gives 13, and
                                        ' -2.5 gives -2.
                                        DersPuan(Sayac) = Int(DersPuan(Sayac) + 0.5)
                                    End If
                                    rsOssSinav.Fields(AlanAdi).Value = DersPuan(Sayac)
                                Next
                                ' Replaces the ALAN24 value copied above with the total net as
                                ' text.
                                rsOssSinav.Fields("Alan24").Value = ToplamNet.ToString()
                                ' For a blank booklet on the sheet, the chosen booklet A to H is
                                ' stored as K to R, so an inferred booklet differs from one read
                                ' from the sheet. A non-blank booklet is stored as read.
                                If Trim(EKitapcik) = "" Then
                                    EKitapcik = Kitapcik
                                    Select Case EnIyiKitapcik
                                        Case "A"
                                            EKitapcik = "K"
                                        Case "B"
                                            EKitapcik = "L"
                                        Case "C"
                                            EKitapcik = "M"
                                        Case "D"
                                            EKitapcik = "N"
                                        Case "E"
                                            EKitapcik = "O"
                                        Case "F"
                                            EKitapcik = "P"
                                        Case "G"
                                            EKitapcik = "Q"
                                        Case "H"
                                            EKitapcik = "R"
                                    End Select
                                End If
                                rsOssSinav.Fields("E_KT").Value = EKitapcik
                                rsOssSinav.Fields("tt").Value = ToplamPuan
                                rsOssSinav.Update()
                                ' The next sheet is read only after Update has saved this result
                                ' row.
                                .MoveNext()
                            Loop
                        End With
                        staLabel.Text = DilKarsiligi(168)
                        staLabel.Refresh()
                    Else
                        ' The holding table had no rows to score.
                        MsgBox(DilKarsiligi(160))
                    End If
                End If
            End If
        End If
' Reached both at the normal end and by GoTo. It releases the result recordset, restores the
' cursor and menu, and hides Frame5.
Cikis:
        rsOssSinav = Nothing
        Cursor.Current = Cursors.Default
        menuGel()
        Frame5.Visible = False
    End Sub
End Class
