' Builds a custom student list for the selected exam in a new Excel workbook. Button11_Click reads
' the chosen list definition from Kod_002 and maps each of its up to 99 labels to a column of the
' oss results table, through Kod_001, Kod_003 or fixed names. It then writes a header row and one
' row per student, ordered by up to two fields picked in the combo boxes. Answer fields expand
' into one column per question, so a running column shift keeps later fields and the total-score
' formula aligned. Depending on OzelListe10 and OzelListeKat, answers appear as letters, as 0/1
' marks or as per-question coefficients loaded from PuanTablo or sabit.
Imports System.Data.SqlClient
Imports System.Security
Imports Microsoft.Office
Imports MigraDoc.RtfRendering
Imports System.Data.SQLite
Imports GemBox.Document
Imports System.IO.Compression
Imports DAO

Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole export in one pass, in this order: check the selection, open the exam file,
    ''' load coefficients, map list labels to columns, write headers, write student rows, then apply
    ''' borders and column widths.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Yeni analiz prgramı
        Dim i, A, mo, is10, s As Integer
        Dim Dersane, Sinav_Tarihi, Si_Res, Belge, Deneme, Fi_Dog, SoruCev, oByr, ForMat, segili, kte As String
        ' Slot i matches list field Alan0i or Alani. Alanlar keeps the raw label, AlanAdi the
        ' header text and Degistir the results column read for that slot.
        Dim Alanlar(100) As String
        Dim AlanAdi(100) As String
        Dim Degistir(100) As String
        Dim Sec_Kod, Test_No As String
        Dim YazYer As Boolean
        Dim alan, deg, deg1, yazr As String
        Dim sat As Integer
        Dim kats, katsoc, i_ktp As String
        Dim kt, L, ikikere, sonkat, alan1 As Integer
        Dim Sabitler As Recordset
        Dim Tablo, Tablo2, rsBul As Recordset
        Dim ksbul As Recordset
        Dim dbs As Database
        Dim kb, kbt, katb, doga As String
        Dim DijitselTutucu(100) As Integer
        Dim Es10, sira10 As Integer
        ' Holds, in order, the slots whose label contains "Writing Score". The total-score formula
        ' stops reading it at the first zero entry.
        Dim Oncel10(100) As Integer
        ' The mo of each slot, so a formula finds the column a slot's field was moved to.
        Dim SutunKaymasi(100) As Integer
        ' Indexed as (question 1-250, lesson 1-12, booklet 1-6). A booklet number is its letter's
        ' position, so A is 1 and F is 6.
        Dim katsay1(250, 12, 6) As Single
        Dim Rs2 As Recordset
        Dim statsec As Integer = 1
        ' Es10 - 1 is the header row (row 2), and student rows start at row 3.
        Es10 = 3
        Dim nbk As Integer
        ' Clears every slot so that slots never filled compare as empty in the header and data
        ' loops.
        For nbk = 1 To 100
            Alanlar(nbk) = ""
            AlanAdi(nbk) = ""
            Degistir(nbk) = ""
            DijitselTutucu(nbk) = 0
        Next
        kb = ""
        kbt = ""
        katb = ""
        doga = ""

        ' A list must be selected, because its leading number picks the Kod_002 definition.
        If List3.SelectedIndex = -1 Then
            MsgBox(DilKarsiligi(176))
            Exit Sub
        End If

        ' The results table oss<SinavNo> is opened here only to confirm it can be read. It is
        ' reopened further down with the chosen ordering.
        dbs = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)

        ksbul = dbs.OpenRecordset("select * from oss" & SinavNo)

        If IsNothing(ksbul) Then
            MsgBox(DilKarsiligi(170))
            dbs.Close()
            Exit Sub
        End If

        ' The list code is the number in the first two characters of the selected entry, so an
        ' entry starting "07" gives "7".
        Sec_Kod = Trim(Str(Val(Mid(List3.Text, 1, 2))))
        Sabitler = dbs.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" & Sec_Kod & "'")
        ' In the Kod_001 and Kod_003 rows for this exam type, a field's value is a display label
        ' and the field's name is the results column it stands for.
        Tablo = dbs.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" & SinavTipNo & "'")
        Tablo2 = dbs.OpenRecordset("select * from [Kod_003] where Sec_Kod = '" & SinavTipNo & "'")

        Dim ix, yx As Integer
        Dim sx As Single
        ' With AyriAyri set, each question has its own coefficient per lesson and booklet. The
        ' index "A1" to "F1" selects the booklet, and Seek looks up exam number, lesson number as
        ' text and question number. A missing row or a null Puan gives 0.
        If AyriAyri Then
            Rs2 = dbsOss.OpenRecordset("PuanTablo")
            With Rs2
                For ix = 1 To 12
                    For i = 1 To 6
                        Rs2.Index = Chr(64 + i) & "1"
                        .MoveFirst()
                        For yx = 1 To 250
                            .Seek("=", SinavNo, Trim(Str(ix)), yx)
                            If .NoMatch Then
                                katsay1(yx, ix, i) = 0
                            Else
                                If IsDBNull(.Fields("Puan").Value) Then
                                    katsay1(yx, ix, i) = 0
                                Else
                                    katsay1(yx, ix, i) = .Fields("Puan").Value
                                End If
                            End If
                        Next yx
                    Next i
                Next ix
            End With
        Else
            ' Otherwise there is one coefficient per lesson, taken from fields Kat1 to Kat12 of
            ' the exam's sabit row and copied to all six booklets and all 250 questions. With no
            ' sabit row every coefficient stays 0.
            rsSabit = dbsOss.OpenRecordset("select * from sabit where S_NO='" + SinavNo + "'")
            With rsSabit
                If (.EOF And .BOF) = False Then
                    .MoveFirst()
                    For ix = 1 To 12
                        sx = 0
                        sx = .Fields("Kat" + ix.ToString).Value
                        For i = 1 To 6
                            For yx = 1 To 250
                                katsay1(yx, ix, i) = sx
                            Next yx
                        Next i
                    Next ix
                End If
            End With
        End If
        Rs2 = Nothing

        With Sabitler
            If (.EOF And .BOF) = False Then
                Dim Dzte As Integer = 0
                .MoveFirst()
                ' Each slot starts as "zz", for which the data loop writes nothing. It stays "zz"
                ' when the field is null, is "0" or matches no column. s ends as the last slot
                ' holding a non-null label other than "0".
                For i = 1 To 99
                    Degistir(i) = "zz"
                    Sec_Kod = Trim(Str(i))
                    If Len(Sec_Kod) = 1 Then Sec_Kod = "0" & Sec_Kod
                    Sec_Kod = "Alan" & Sec_Kod
                    If IsDBNull(.Fields(Sec_Kod).Value) Then
                    Else
                        If .Fields(Sec_Kod).Value = "0" Then
                            Continue For
                        End If
                        Alanlar(i) = .Fields(Sec_Kod).Value
                        AlanAdi(i) = Alanlar(i)
                        ' For a label such as "Ders 03 Net", katsoc is "03" and kats is "Net". The
                        ' header then shows "Net" and the column is DersNet03. When the two
                        ' characters are not a positive number, the whole label is looked up in
                        ' Kod_001 instead.
                        If Mid(Alanlar(i), 1, 5) = "Ders " Then
                            kt = 8
                            kats = Trim(Mid(Alanlar(i), kt))
                            katsoc = Trim(Mid(Alanlar(i), 6, 2))
                            If Val(katsoc) > 0 Then
                                AlanAdi(i) = kats
                                Select Case kats
                                    Case "Doğru" : Degistir(i) = "DersDog" + katsoc : DijitselTutucu(i) = 1
                                    Case "Yanlış" : Degistir(i) = "DersYan" + katsoc : DijitselTutucu(i) = 1
                                    Case "Net" : Degistir(i) = "DersNet" + katsoc : DijitselTutucu(i) = 1
                                    Case "Puan" : Degistir(i) = "DersPuan" + katsoc : DijitselTutucu(i) = 1
                                    ' Student-answer and answer-key strings are mapped to
                                    ' OgrCev/Dogru columns, which later expand into one cell per
                                    ' question.
                                    Case "Öğrenci Cevapları" : Degistir(i) = "OgrCev" + katsoc
                                    Case "Doğru Cevap" : Degistir(i) = "Dogru" + katsoc
                                    Case Else
                                        ' Field 0 is skipped, and the first field whose value
                                        ' equals the full label supplies the column name.
                                        For L = 1 To Tablo.Fields.Count - 1
                                            If Tablo.Fields(L).Value = Alanlar(i) Then
                                                Degistir(i) = Tablo.Fields(L).Name
                                                Exit For
                                            End If
                                        Next
                                End Select
                            Else
                                For L = 1 To Tablo.Fields.Count - 1
                                    If Tablo.Fields(L).Value = Alanlar(i) Then
                                        Degistir(i) = Tablo.Fields(L).Name
                                        Exit For
                                    End If
                                Next
                            End If

                        Else

                            ' The ranking scope after "Sıralama " is appended to "sira1", so
                            ' "Sıralama 2" maps to sira12.
                            If Mid(Alanlar(i), 1, 9) = "Sıralama " Then
                                kt = 10
                                kats = Trim(Mid(Alanlar(i), kt))
                                Degistir(i) = "sira1" + kats
                            Else
                                ' The code number starts at character 15, after the 13-character
                                ' prefix and a space. Every Kod_003 field is scanned without an
                                ' early exit, so the last match names the column. Matches for
                                ' codes 1 to 4 are also kept in kb, kbt, katb and doga.
                                If Mid(Alanlar(i), 1, 13) = "Kod karşılığı" Then
                                    kats = Mid(Alanlar(i), 15)
                                    For L = 1 To Tablo2.Fields.Count - 1
                                        If Tablo2.Fields(L).Value = kats Then
                                            Select Case kats
                                                Case "1" : kb = Tablo2.Fields(L).Name
                                                Case "2" : kbt = Tablo2.Fields(L).Name
                                                Case "3" : katb = Tablo2.Fields(L).Name
                                                Case "4" : doga = Tablo2.Fields(L).Name
                                            End Select
                                            Degistir(i) = Tablo2.Fields(L).Name
                                        End If
                                    Next
                                Else
                                    ' Booklet maps to column E_KT. Row number and total score get
                                    ' the markers xxSıraNo and xxtoppuan, which the data loop
                                    ' computes instead of reading from the table.
                                    If Alanlar(i) = "Kitapçık" Then
                                        Degistir(i) = "E_KT"
                                    Else
                                        If Alanlar(i) = "Sıra Numarası" Then
                                            Degistir(i) = "xxSıraNo"
                                        Else
                                            If Alanlar(i) = "Toplam Puan" Then
                                                Degistir(i) = "xxtoppuan"
                                                DijitselTutucu(i) = 1
                                            Else
                                                ' Any label containing "Writing Score" is recorded
                                                ' in Oncel10 for the total formula and still mapped
                                                ' through Kod_001 like an ordinary label.
                                                If InStr(Alanlar(i), "Writing Score") > 0 Then
                                                    DijitselTutucu(i) = 1
                                                    Dzte = Dzte + 1
                                                    Oncel10(Dzte) = i
                                                    For L = 1 To Tablo.Fields.Count - 1
                                                        If Tablo.Fields(L).Value = Alanlar(i) Then
                                                            Degistir(i) = Tablo.Fields(L).Name
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    For L = 1 To Tablo.Fields.Count - 1
                                                        If Tablo.Fields(L).Value = Alanlar(i) Then
                                                            Degistir(i) = Tablo.Fields(L).Name
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End If
                        s = i
                    End If
                Next
                kats = .Fields("ListeAdi").Value
            Else
                MsgBox(DilKarsiligi(177))
                dbs.Close()
                Exit Sub

            End If

        End With



        Dim vapp
        vapp = Nothing
        Dim exwb, extap, exrng As Object
        ' Fills Sutunlar with sheet column letters up to column 494. Columns 1-26 are A-Z, 27 is
        ' AA, 53 is BA and 494 is RZ.
        For i = 1 To 26
            Sutunlar(i) = Chr(64 + i)
            Sutunlar(i + 26) = "A" & Chr(64 + i)
            Sutunlar(i + 52) = "B" & Chr(64 + i)
            Sutunlar(i + 78) = "C" & Chr(64 + i)
            Sutunlar(i + 104) = "D" & Chr(64 + i)
            Sutunlar(i + 130) = "E" & Chr(64 + i)
            Sutunlar(i + 156) = "F" & Chr(64 + i)
            Sutunlar(i + 182) = "G" & Chr(64 + i)
            Sutunlar(i + 208) = "H" & Chr(64 + i)
            Sutunlar(i + 234) = "I" & Chr(64 + i)
            Sutunlar(i + 260) = "J" & Chr(64 + i)
            Sutunlar(i + 286) = "K" & Chr(64 + i)
            Sutunlar(i + 312) = "L" & Chr(64 + i)
            Sutunlar(i + 338) = "M" & Chr(64 + i)
            Sutunlar(i + 364) = "N" & Chr(64 + i)
            Sutunlar(i + 390) = "O" & Chr(64 + i)
            Sutunlar(i + 416) = "P" & Chr(64 + i)
            Sutunlar(i + 442) = "Q" & Chr(64 + i)
            Sutunlar(i + 468) = "R" & Chr(64 + i)
        Next

        If SinavNo = "" Then MsgBox(DilKarsiligi(178)) : dbs.Close() : Exit Sub
        Err.Clear()
        If Err.Number > 0 Then
            MsgBox(DilKarsiligi(170))
            Exit Sub
        End If


        Dersane = Dersane_Adi
        Sinav_Tarihi = SinavTarihi

        ' Excel is driven late-bound and shown while it fills, so rows appear as they are written.
        vapp = CreateObject("Excel.Application")
        vapp.Visible = True

        exwb = vapp.Workbooks.Add

        extap = exwb.ActiveSheet
        extap.Name = Dersane
        ' Page margins are given in points, 27 on each side.
        With extap.PageSetup

            .LeftMargin = 27
            .RightMargin = 27
            .TopMargin = 27
            .BottomMargin = 27

        End With
        Dim sat1 As Integer = 0
        Dim sra1 As Integer = 0
        Dim sat2 As String = ""
        Dim ss1 As Integer

        ' SutunKaymasi(i) saves mo before slot i is placed, so the total formula can find that
        ' slot's shifted column. Example: if slot 3 is a 40-question grid, columns 3 to 42 get 1
        ' to 40 in row 2, mo becomes 39, and slot 4's header lands in column 43.
        For i = 0 To s
            SutunKaymasi(i) = mo
            If Degistir(i) <> "" Then
                If Mid(Degistir(i), 1, 5) = "Dogru" Or Mid(Degistir(i), 1, 6) = "OgrCev" Then
                    L = 50
                    katsoc = Mid(Alanlar(i), 6, 2)
                    If Val(katsoc) > 0 Then
                        ' The grid width comes from Dersimiz(2, lesson number). It is 50 when the
                        ' label carries no lesson number.
                        L = Dersimiz(2, Val(katsoc))
                    End If
                    For ss1 = 1 To L
                        extap.Cells(2, i + ss1 - 1 + mo).Value = Trim(Str(ss1))
                        If i + ss1 - 1 + mo > is10 Then is10 = i + ss1 - 1 + mo
                    Next
                    mo = mo + (L - 1)
                Else
                    extap.Cells(Es10 - 1, i + mo).Value = AlanAdi(i)
                End If

            End If
        Next

        If sat2 <> "" Then
            If sra1 = 0 Then
            Else
                extap.Range(extap.Cells(Es10 - 2, sra1), extap.Cells(Es10 - 2, i - 1)).Merge()
                extap.Cells(Es10 - 2, sra1).Value = sat2
                extap.Cells(Es10 - 2, sra1).HorizontalAlignment = -4108
            End If
        End If

        A = 3
        Si_Res = ""
        Deneme = ""
        ' Each sort key is the column mapped for the slot whose label equals the combo text. If no
        ' slot matches, the key stays empty. With no first key the rows are left unordered, and
        ' the second key is used only alongside a first.
        If Combo2.Text = "" Then

        Else
            For i = 1 To 99
                If Combo2.Text = Alanlar(i) Then Si_Res = Degistir(i) : Exit For
            Next

        End If
        If ComboBox2.Text = "" Then
        Else
            For i = 1 To 99
                If ComboBox2.Text = Alanlar(i) Then Deneme = Degistir(i) : Exit For
            Next
        End If
        ksbul = dbs.OpenRecordset("select * from oss" + SinavNo)
        If Si_Res = "" Then
            ksbul = dbs.OpenRecordset("select * from oss" + SinavNo)
        Else
            If Deneme = "" Then
                If RadioButton2.Checked = True Then
                    ' In the two-key queries below, DESC follows, and so governs, only the second
                    ' key.
                    ksbul = dbs.OpenRecordset("select * from oss" + SinavNo + " order by " + Si_Res + " DESC")
                Else
                    ksbul = dbs.OpenRecordset("select * from oss" + SinavNo + " order by " + Si_Res)
                End If
            Else
                If RadioButton2.Checked = True Then
                    ksbul = dbs.OpenRecordset("select * from oss" + SinavNo + " order by " + Si_Res + ", " + Deneme + " DESC")
                Else
                    ksbul = dbs.OpenRecordset("select * from oss" + SinavNo + " order by " + Si_Res + ", " + Deneme)
                End If
            End If
        End If
        Dim rsDaggre As Recordset

        Dim B As Integer

        B = 0
        ' is10 starts at the last label slot and is raised to the rightmost answer-grid column
        ' written. It bounds the borders and the autofit.
        is10 = s
        YazYer = True
        Dim satsay As Integer = 0
        With ksbul
            If (.EOF And .BOF) = False Then
                .MoveFirst()
                Do While (.EOF = False)
                    satsay = satsay + 1

                    ' The column shift and the booklet choice are reset for each student, because
                    ' grid widths and booklet letters are read again from that record.
                    mo = 0
                    statsec = 1
                    For i = 1 To s
                        If Degistir(i) <> "" Then
                            If Degistir(i) = "E_KT" Then
                                ' A blank booklet is shown as "AB" and leaves statsec at 1.
                                If Trim(.Fields(Degistir(i)).Value) = "" Then
                                    extap.Cells(A, i + mo).Value = "AB"
                                Else
                                    deg = ""
                                    deg = .Fields(Degistir(i)).Value
                                    ' Booklet letters above J (code 74) are shown as "D-" plus the
                                    ' letter moved back by ten, so "K" prints as "D-A". Letters A
                                    ' to F set statsec to 1 for A, 2 for B and so on, and statsec
                                    ' picks the booklet's coefficient set in katsay1. Any other
                                    ' booklet keeps set 1, booklet A's.
                                    If Asc(Trim(deg)) > 74 Then
                                        deg = "D-" & Chr(Asc(Trim(deg)) - 10)
                                    Else
                                        statsec = Asc(Trim(deg)) - 64
                                        If statsec < 1 Or statsec > 6 Then statsec = 1
                                    End If
                                    extap.Cells(A, i + mo).Value = deg
                                End If
                            Else
                                ' Answer strings become one cell per question, starting at the
                                ' slot's shifted column. sonkat is the lesson used for
                                ' coefficients and defaults to 1.
                                If Mid(Degistir(i), 1, 5) = "Dogru" Or Mid(Degistir(i), 1, 6) = "OgrCev" Then
                                    alan = .Fields(Degistir(i)).Value
                                    L = 50
                                    katsoc = Mid(Alanlar(i), 6, 2)
                                    sonkat = 1
                                    If Val(katsoc) > 0 Then
                                        L = Dersimiz(2, Val(katsoc))
                                        sonkat = Val(katsoc)
                                    End If
                                    ' Short answer strings are padded with spaces to the grid
                                    ' width, so unanswered questions still get a cell.
                                    If Len(alan) < L Then alan = alan + Space(L - Len(alan))
                                    For alan1 = 1 To L
                                        ' In 0/1 mode, character codes 65 to 89 (letters A to Y)
                                        ' count as 1, and anything else, such as a space, as 0.
                                        If OzelListe10 = True Then
                                            If Asc(Mid(alan, alan1, 1)) > 64 And Asc(Mid(alan, alan1, 1)) < 90 Then
                                                extap.Cells(A, i + alan1 - 1 + mo).Value = 1
                                            Else
                                                extap.Cells(A, i + alan1 - 1 + mo).Value = 0
                                            End If
                                        Else
                                            ' In coefficient mode, a letter scores
                                            ' katsay1(position, lesson, booklet). For example, a
                                            ' letter at position 5 of lesson 2 on booklet B writes
                                            ' katsay1(5, 2, 2).
                                            If OzelListeKat = True Then
                                                If Asc(Mid(alan, alan1, 1)) > 64 And Asc(Mid(alan, alan1, 1)) < 90 Then
                                                    extap.Cells(A, i + alan1 - 1 + mo).Value = katsay1(alan1, sonkat, statsec)
                                                Else
                                                    extap.Cells(A, i + alan1 - 1 + mo).Value = 0
                                                End If
                                            Else
                                                ' With neither mode set, the answer character itself
                                                ' is written.
                                                extap.Cells(A, i + alan1 - 1 + mo).Value = Mid(alan, alan1, 1)
                                            End If
                                        End If
                                        If i + alan1 - 1 + mo > is10 Then is10 = i + alan1 - 1 + mo
                                    Next
                                    mo = mo + (L - 1)
                                Else
                                    If Mid(Alanlar(i), 1, 13) = "Kod karşılığı" Then
                                        kats = Mid(Alanlar(i), 15)

                                        ' The stored code is translated through table "Kod_10"
                                        ' plus the code number. An empty translation is replaced
                                        ' by DilKarsiligi(206).
                                        deg = Kod_Kar("Kod_10" & kats, .Fields(Degistir(i)).Value)
                                        If deg = "" Or IsNothing(deg) Then deg = DilKarsiligi(206)
                                        extap.Cells(A, i + mo).Value = deg
                                    Else
                                        If Degistir(i) = "xxSıraNo" Then
                                            ' The first student row is sheet row 3, so subtracting
                                            ' 2 numbers students from 1.
                                            extap.Cells(A, i + mo).Value = A - 2
                                        Else
                                            If Degistir(i) = "xxSıraNo" Then
                                                extap.Cells(A, i).Value = A - 6
                                            Else
                                                ' Only the exact label "Writing Score" is written
                                                ' here with two decimals. Labels that merely contain
                                                ' it fall through to the generic branch.
                                                If Alanlar(i) = "Writing Score" Then
                                                    extap.Cells(A, i + mo).Value = .Fields(Degistir(i)).Value
                                                    extap.Cells(A, i + mo).NumberFormat = "#0.00"
                                                Else
                                                    If Degistir(i) = "xxtoppuan" Then
                                                        ' Builds a formula that adds every Writing Score
                                                        ' column of this row, e.g. slots 4 and 6 on row 5
                                                        ' give "=SUM(D5+F5)", each moved right past any
                                                        ' answer grid before it. Oncel10 is read up to its
                                                        ' first zero, so with no Writing Score field no
                                                        ' formula is written.
                                                        kats = "=SUM("
                                                        For kt = 1 To 99
                                                            If Oncel10(kt) = 0 Then Exit For
                                                            kats = kats + Sutunlar(Oncel10(kt) + SutunKaymasi(Oncel10(kt))) + Trim(Str(A))
                                                            If Oncel10(kt + 1) = 0 Then
                                                                kats = kats + ")"
                                                            Else
                                                                kats = kats + "+"
                                                            End If
                                                        Next
                                                        ' The formula is written only when at least one
                                                        ' Writing Score slot contributed to it.
                                                        If kats = "=SUM(" Then

                                                        Else
                                                            extap.Cells(A, i + mo).Formula = kats
                                                            extap.Cells(A, i + mo).NumberFormat = "#0.00"
                                                        End If
                                                    Else
                                                        ' Slots left at "zz" produce a header but no data.
                                                        If Degistir(i) = "zz" Then
                                                        Else
                                                            ' The text format is applied before the value is
                                                            ' written. Score, correct, wrong and net columns
                                                            ' then replace it below.
                                                            extap.Cells(A, i + mo).NumberFormat = "@"
                                                            extap.Cells(A, i + mo).Value = .Fields(Degistir(i)).Value
                                                            ' The pass mark is Dersimiz(4, lesson), with the
                                                            ' lesson read from characters 6-7 of the label, and
                                                            ' 0 means no colouring. A score below the mark gets
                                                            ' fill colour index 3, otherwise 10. For example,
                                                            ' mark 50 and score 42 gives index 3.
                                                            If InStr(Degistir(i), "Puan") > 0 Then
                                                                extap.Cells(A, i + mo).NumberFormat = "0.00"
                                                                kats = Mid(Alanlar(i), 6, 2)
                                                                If Dersimiz(4, Val(kats)) = 0 Then
                                                                Else
                                                                    If Dersimiz(4, Val(kats)) > .Fields(Degistir(i)).Value Then
                                                                        extap.Cells(A, i + mo).Interior.ColorIndex = 3
                                                                    Else
                                                                        extap.Cells(A, i + mo).Interior.ColorIndex = 10
                                                                    End If
                                                                End If
                                                            End If
                                                            ' These substring tests run in sequence, so a column
                                                            ' name matching more than one keeps the last format
                                                            ' set.
                                                            If InStr(Degistir(i), "Dog") > 0 Then
                                                                extap.Cells(A, i + mo).NumberFormat = "0"
                                                            End If
                                                            If InStr(Degistir(i), "Yan") > 0 Then
                                                                extap.Cells(A, i + mo).NumberFormat = "0"
                                                            End If
                                                            If InStr(Degistir(i), "Net") > 0 Then
                                                                extap.Cells(A, i + mo).NumberFormat = "0.00"
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If


                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' A moves to the next sheet row after every record.
                    A = A + 1

                    ' In demo mode the loop stops once row 12 is written, which is at most ten
                    ' students.
                    If Demomu = 1 Then
                        If A > 12 Then Exit Do
                    End If
                    .MoveNext()
                Loop


            End If
        End With

        ' Borders cover the header row through the last student row, unless CheckBox1 is ticked.
        ' For example, is10 = 45 and A = 23 give range "A2:AS22".
        If CheckBox1.Checked = True Then
        Else
            extap.Range("A" & Trim(Str(Es10 - 1)) & ":" & Sutunlar(is10) & Trim(Str(A - 1))).Borders.LineStyle = 1
        End If

        ' Autofit runs one column past is10.
        extap.columns("A:" & Sutunlar(is10 + 1)).entirecolumn.autofit()

        ' With UserControl set, Excel stays open under the user once the references below are
        ' released. The workbook is left unsaved.
        vapp.Visible = True
        vapp.UserControl = True

        exrng = Nothing
        vapp = Nothing
        exwb = Nothing
        extap = Nothing

        ksbul = Nothing
        Sabitler = Nothing
        dbs.Close()

    End Sub
End Class
