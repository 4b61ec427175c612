' Computes an item analysis for the exam named by SinavNo and stores it in the Frekans table. For
' each booklet, subject and question it records the correct answer, the counts and percentages of
' each option, blank and invalid marks, a difficulty value and a discrimination value, and it sets
' the KR-20 reliability in KR20. Hesapla first rebuilds or empties Frekans and reads the answer
' keys from cevap. It then makes one pass over the oss<SinavNo> rows, sorted by descending tt, to
' tally answers and correct counts, and a second pass over the same rows to credit the top and
' bottom 27% of each booklet. A last pass over Frekans turns the counts into percentages and
' indices.
Imports DAO

Partial Friend Class Ana
    Inherits System.Windows.Forms.Form
    Private Sub Hesapla()
        ' Any failing statement is skipped and execution continues. Failures are noticed only
        ' where Err.Number is read after a cleared Err: the table drop and the opening of the exam
        ' table.
        On Error Resume Next
        Dim i, j, k, ii As Integer
        ' Answer keys indexed by subject 1..12 and booklet column 1..8 (A..H); index 0 is unused.
        Dim cevaplar(12, 8) As String
        Dim rs2 As Recordset
        Dim rs As Recordset
        Dim cliste As String
        Dim KitapO As String
        Dim cev, ogrcev As String
        Dim zorlukE As Single
        Dim yuzde As Single
        Dim Zorluk As Single
        Dim Ayirici As Single
        Dim ortAzDanisanSayisi As Single
        ' Indexed by booklet slot 1..9, where 1..8 are A..H and 9 holds every other code.
        ' zorlukadet is the size of each 27% group, and ayiriciadet is the first rank of the lower
        ' group.
        Dim zorlukadet(10) As Short
        Dim ayiriciadet(10) As Short
        Dim A, B, C, D, E, F, G, H, BOS As Single
        Dim yanlis As Integer
        Dim hoiid As String
        Dim yuzde1 As Single
        Dim kitapadet As Integer
        ' Correct-answer count per item position across all students, for up to 300 item
        ' positions.
        Dim ysayisi(300) As Single
        ' Correct-answer total per student, indexed by the student's order in the sorted exam
        ' rows.
        Dim dizdeger(100000) As Single
        Dim totalDegisken As Single
        Dim ayiricibas As Single
        ' j1 starts at 1 and goes up once per student, so after the first pass it is one more than
        ' the student count.
        Dim j1 As Long = 1
        Dim sira(10) As Integer
        zorlukE = 0
        A = 0
        B = 0
        C = 0
        D = 0
        E = 0
        F = 0
        G = 0
        H = 0
        BOS = 0
        ' Callers can read SinavNoVar after the call. It is set back to False on each early exit.
        SinavNoVar = True
        If SinavNo = "" Then
            MsgBox(DilKarsiligi(142))
            SinavNoVar = False
            Exit Sub
        Else
            ' Clears the per-item correct counts, since they accumulate across the whole first
            ' pass.
            For i = 0 To 300
                ysayisi(i) = 0
            Next
            rs2 = Nothing
            ' Clears Err so that the check after the drop sees only a failure of the drop itself.
            Err.Clear()
            ' When the drop fails but the table opens, it is kept and emptied row by row.
            ' Otherwise CreateTableFre builds it.
            dbsOss.TableDefs.Delete("Frekans")
            If Err.Number <> 0 Then rs2 = dbsOss.OpenRecordset("Frekans")
            If Not rs2 Is Nothing Then
                With rs2
                    If (.EOF And .BOF) = True Then
                        'Bir ise bir sey yapma
                    Else
                        .MoveFirst()
                        While Not .EOF
                            .Delete()
                            .MoveNext()
                        End While
                    End If
                End With
            Else
                CreateTableFre()
            End If
            ' Single quotes in SinavNo are doubled so that the value stays one SQL string literal.
            rs = dbsOss.OpenRecordset("select * from cevap where S_No='" & Replace(SinavNo, "'", "''") & "'")
            ' With no matching key row, cevaplar stays empty, so every correct answer later
            ' becomes a blank.
            If (rs.EOF And rs.BOF) = True Then
            Else
                With rs
                    For i = 1 To 12
                        For k = 1 To 8
                            ' Builds a two-digit subject number, so that subject 3 and booklet
                            ' column 2 give the field name "Sozel03_B".
                            gecstr = Trim(Str(i))
                            If Len(gecstr) = 1 Then gecstr = "0" & gecstr
                            cliste = "Sozel" & gecstr & "_" & Chr(64 + k)
                            If IsDBNull(.Fields(cliste).Value) Then
                                ' A missing key becomes spaces. Trim later reduces it to an empty
                                ' string, and each of its questions then gets a blank correct
                                ' answer.
                                cevaplar(i, k) = Space(255)
                            Else
                                cevaplar(i, k) = .Fields(cliste).Value
                            End If
                        Next
                    Next
                End With
            End If
            rs = Nothing
            ' Clears Err so that a failure in opening the exam table is not masked by an earlier
            ' failure.
            Err.Clear()
            rs2 = dbsOss.OpenRecordset("Frekans")
            ' Seek works only with an index set on a table-type recordset. The "Kitap" index is
            ' searched with booklet, subject name and question number.
            rs2.Index = "Kitap"
            ' The second pass depends on this order. Rows come highest tt first, so counting the
            ' rows of each booklet slot gives a row's rank for the 27% groups.
            cliste = "select * from oss" & SinavNo & " order by tt DESC"
            rsOssSinav = dbsOss.OpenRecordset(cliste)
            If Err.Number <> 0 Then
                MsgBox(DilKarsiligi(170), MsgBoxStyle.OkOnly)
                GenelBayrak = True
                SinavNoVar = False
                Exit Sub
            End If
            Dim dd As Integer = 1
            With rsOssSinav
                If (.EOF And .BOF) = True Then
                Else
                    .MoveFirst()
                    ' YuzdeMaks gets the row count, so YuzdeSayac can count rows up to it during
                    ' the loop.
                    yuzde1 = .RecordCount
                    YuzdeMaks = yuzde1
                    YuzdeSayac = 0
                    YuzdeSifir()
                    A = 0
                    B = 0
                    C = 0
                    D = 0
                    E = 0
                    F = 0
                    G = 0
                    H = 0
                    BOS = 0
                    While Not .EOF
                        YuzdeSayac += 1
                        ilerleme()
                        ' A null booklet code is treated as booklet A.
                        If Not IsDBNull(.Fields("E_KT").Value) Then
                            KitapO = .Fields("E_KT").Value
                        Else
                            KitapO = "A"
                        End If
                        ' Codes K..R are folded onto A..H, so each pair shares one set of Frekans
                        ' rows and one student count. Other codes are kept as they are.
                        Select Case KitapO
                            Case "K"
                                KitapO = "A"
                            Case "L"
                                KitapO = "B"
                            Case "M"
                                KitapO = "C"
                            Case "N"
                                KitapO = "D"
                            Case "O"
                                KitapO = "E"
                            Case "P"
                                KitapO = "F"
                            Case "Q"
                                KitapO = "G"
                            Case "R"
                                KitapO = "H"
                        End Select
                        ' Counts students per booklet. BOS gathers every code outside A..H,
                        ' including codes outside K..R that are left unmapped.
                        Select Case KitapO
                            Case "A"
                                A += 1
                            Case "B"
                                B += 1
                            Case "C"
                                C += 1
                            Case "D"
                                D += 1
                            Case "E"
                                E += 1
                            Case "F"
                                F += 1
                            Case "G"
                                G += 1
                            Case "H"
                                H += 1
                            Case Else
                                BOS += 1
                        End Select
                        kitapadet = 0
                        If Val(SaySoru) > kitapadet Then kitapadet = Val(SaySoru)
                        ' dd is reset for each student, so each question gets the same position
                        ' every time. With subjects of 40 and 30 questions, positions run 1..40
                        ' and then 41..70.
                        dd = 1
                        For ii = 1 To ToplamDersSay
                            ' Dersimiz(2, ii) gives the number of questions in subject ii, and
                            ' Dersimiz(1, ii) gives its name. A blank name becomes "Ders n", and
                            ' that text is part of the Frekans key.
                            For j = 1 To Dersimiz(2, ii)
                                If KitapO = " " Then KitapO = "A"
                                If KitapO = "" Then KitapO = "A"
                                hoiid = ""
                                hoiid = Trim(Dersimiz(1, ii))
                                If hoiid = "" Then
                                    hoiid = "Ders " & Trim(Str(ii))
                                End If
                                If Not KitapO = " " Then
                                    rs2.Index = "Kitap"
                                    ' The first student to reach a booklet/subject/question
                                    ' combination creates its row with zeroed counters. Later
                                    ' students edit the same row.
                                    rs2.Seek("=", KitapO, hoiid, j)
                                    If rs2.NoMatch Then
                                        rs2.AddNew()
                                        rs2.Fields("ZorUst").Value = 0
                                        rs2.Fields("AyiriciUstAlt").Value = 0
                                        rs2.Fields("AyiriciUstUst").Value = 0
                                        rs2.Fields("A").Value = 0
                                        rs2.Fields("B").Value = 0
                                        rs2.Fields("C").Value = 0
                                        rs2.Fields("D").Value = 0
                                        rs2.Fields("E").Value = 0
                                        rs2.Fields("bos").Value = 0
                                        rs2.Fields("gecersiz").Value = 0
                                    Else
                                        rs2.Edit()
                                    End If
                                    rs2.Fields("Kitap").Value = KitapO
                                    rs2.Fields("soruno").Value = j
                                    rs2.Fields("sozelsayisal").Value = hoiid
                                    cev = " "
                                    ' Codes past "H" have no key column, so their correct answer
                                    ' stays blank. For "C", Asc gives 67, which selects column 3.
                                    If Asc(KitapO) > 72 Then
                                    Else
                                        cev = Mid(Trim(cevaplar(ii, Asc(KitapO) - 64)), j, 1)
                                    End If
                                    If cev = "" Then cev = " "
                                    rs2.Fields("dogru").Value = cev

                                    gecstr = Trim(Str(ii))
                                    ogrcev = " "
                                    ' The student's answers for a subject come from field
                                    ' OgrCev<subject number> as one string, with one character per
                                    ' question. A null field records nothing for that student and
                                    ' leaves ogrcev blank.
                                    If IsDBNull(.Fields("OgrCev" & gecstr).Value) Then
                                        'bos izin sorun yok
                                    Else
                                        ogrcev = ""
                                        ogrcev = UCase(Mid(.Fields("OgrCev" & gecstr).Value, j, 1))
                                        ' A string shorter than the question number gives an empty
                                        ' character, which is counted as blank.
                                        If ogrcev = "" Then ogrcev = " "
                                        Select Case ogrcev
                                            Case "A"
                                                If IsDBNull(rs2.Fields("A").Value) Then
                                                    rs2.Fields("A").Value = 1
                                                Else
                                                    rs2.Fields("A").Value = rs2.Fields("A").Value + 1
                                                End If
                                            Case "B"
                                                If IsDBNull(rs2.Fields("B").Value) Then
                                                    rs2.Fields("B").Value = 1
                                                Else
                                                    rs2.Fields("B").Value = rs2.Fields("B").Value + 1
                                                End If
                                            Case "C"
                                                If IsDBNull(rs2.Fields("C").Value) Then
                                                    rs2.Fields("C").Value = 1
                                                Else
                                                    rs2.Fields("C").Value = rs2.Fields("C").Value + 1
                                                End If
                                            Case "D"
                                                If IsDBNull(rs2.Fields("D").Value) Then
                                                    rs2.Fields("D").Value = 1
                                                Else
                                                    rs2.Fields("D").Value = rs2.Fields("D").Value + 1
                                                End If
                                            Case "E"
                                                If IsDBNull(rs2.Fields("E").Value) Then
                                                    rs2.Fields("E").Value = 1
                                                Else
                                                    rs2.Fields("E").Value = rs2.Fields("E").Value + 1
                                                End If
                                            Case " "
                                                If IsDBNull(rs2.Fields("bos").Value) Then
                                                    rs2.Fields("bos").Value = 1
                                                Else
                                                    rs2.Fields("bos").Value = rs2.Fields("bos").Value + 1
                                                End If
                                            ' "*" is counted as an invalid mark. Any other
                                            ' character is not tallied at all.
                                            Case "*"
                                                If IsDBNull(rs2.Fields("gecersiz").Value) Then
                                                    rs2.Fields("gecersiz").Value = 1
                                                Else
                                                    rs2.Fields("gecersiz").Value = rs2.Fields("gecersiz").Value + 1
                                                End If
                                        End Select
                                    End If
                                    ' A blank answer never counts as correct, even against a blank
                                    ' key.
                                    If Not ogrcev = " " Then
                                        If cev = ogrcev Then
                                            ' Adds one to the item's correct count across students
                                            ' and one to this student's total score. Both feed
                                            ' KR-20.
                                            ysayisi(dd) += 1
                                            dizdeger(j1) += 1
                                        End If
                                    End If
                                    dd += 1
                                    ' Type 1 asks DAO for a regular update, and False means the
                                    ' write is not forced over changes made by other users.
                                    rs2.Update(1, False)
                                End If

                            Next
                        Next
                        j1 = j1 + 1
                        .MoveNext()
                    End While
                End If
            End With
            Dim hafıza1 As Single
            Dim hafıza2 As Single
            hafıza1 = 0
            ' j1 now equals the number of students read.
            j1 = j1 - 1
            For i = 1 To j1
                hafıza1 += dizdeger(i)
            Next
            ' Mean score over all students.
            hafıza1 = hafıza1 / j1
            ' Each score is replaced in place by its squared deviation from the mean.
            For i = 1 To j1
                hafıza2 = dizdeger(i) - hafıza1
                dizdeger(i) = hafıza2 * hafıza2
            Next
            hafıza1 = 0
            For i = 1 To j1
                hafıza1 += dizdeger(i)
            Next
            ' Sample variance of the total scores, dividing by n−1.
            totalDegisken = hafıza1 / (j1 - 1)
            ' dd ended one past the last item position, so it now equals the item count.
            dd = dd - 1
            ayiricibas = 0
            For i = 1 To dd
                ' Turns each item's correct count into p, the fraction of students who answered it
                ' correctly.
                ysayisi(i) = ysayisi(i) / j1
            Next
            For i = 1 To dd
                ' Sums p(1−p) over all items.
                ayiricibas += ysayisi(i) * ((1) - ysayisi(i))
            Next


            ' KR-20 = (1 − Σpq/variance) · k/(k−1). For example, with 10 items, Σpq = 2 and
            ' variance 8, it gives 0.75 · 10/9 ≈ 0.833.
            KR20 = (1 - ayiricibas / totalDegisken) * (dd / (dd - 1))
            '-------------- KR 20 formula bu kadar... Şimdi zorluk indexi
            With rsOssSinav
                If (.EOF And .BOF) = True Then
                Else
                    .MoveFirst()
                    yuzde1 = .RecordCount
                    YuzdeMaks = yuzde1
                    YuzdeSayac = 0
                    YuzdeSifir()
                    ' The upper and lower groups each take 27% of a booklet's students, rounded
                    ' down. With 30 students, zorlukadet is Int(8.1) = 8 and ayiriciadet is 23, so
                    ' ranks 1..8 form the upper group and ranks 23..30 the lower group.
                    zorlukadet(1) = Int(A * 0.27)
                    ayiriciadet(1) = A - zorlukadet(1) + 1
                    zorlukadet(2) = Int(B * 0.27)
                    ayiriciadet(2) = B - zorlukadet(2) + 1
                    zorlukadet(3) = Int(C * 0.27)
                    ayiriciadet(3) = C - zorlukadet(3) + 1
                    zorlukadet(4) = Int(D * 0.27)
                    ayiriciadet(4) = D - zorlukadet(4) + 1
                    zorlukadet(5) = Int(E * 0.27)
                    ayiriciadet(5) = E - zorlukadet(5) + 1
                    zorlukadet(6) = Int(F * 0.27)
                    ayiriciadet(6) = F - zorlukadet(6) + 1
                    zorlukadet(7) = Int(G * 0.27)
                    ayiriciadet(7) = G - zorlukadet(7) + 1
                    zorlukadet(8) = Int(H * 0.27)
                    ayiriciadet(8) = H - zorlukadet(8) + 1
                    ' Since zorlukadet is at most 0.27n, the lower group always starts after the
                    ' upper group ends, so no student is in both.
                    zorlukadet(9) = Int(BOS * 0.27)
                    ayiriciadet(9) = BOS - zorlukadet(9) + 1
                    ' yanlis is the student's rank among the rows of its booklet slot, counted in
                    ' sira, so K–R rows share the ranks of A–H.
                    yanlis = 1
                    ' The outer loop starts a new run each time the raw booklet code changes. The
                    ' inner loop works through that run.
                    While Not .EOF
                        YuzdeSayac += 1
                        ilerleme()
                        ' Holds the raw code, before folding, for the run comparison.
                        KitapO = .Fields("E_Kt").Value
                        While Not .EOF
                            ' The run ends at the first row with another code.
                            If KitapO <> .Fields("E_Kt").Value Then Exit While
                            Select Case KitapO
                                Case "K"
                                    KitapO = "A"
                                Case "L"
                                    KitapO = "B"
                                Case "M"
                                    KitapO = "C"
                                Case "N"
                                    KitapO = "D"
                                Case "O"
                                    KitapO = "E"
                                Case "P"
                                    KitapO = "F"
                                Case "Q"
                                    KitapO = "G"
                                Case "R"
                                    KitapO = "H"
                            End Select
                            Select Case KitapO
                                Case "A"
                                    zorlukE = 1
                                Case "B"
                                    zorlukE = 2
                                Case "C"
                                    zorlukE = 3
                                Case "D"
                                    zorlukE = 4
                                Case "E"
                                    zorlukE = 5
                                Case "F"
                                    zorlukE = 6
                                Case "G"
                                    zorlukE = 7
                                Case "H"
                                    zorlukE = 8
                                Case Else
                                    zorlukE = 9
                            End Select
                            ' Because the rows come in descending tt order, this per-slot counter
                            ' is the student's rank within the slot. It continues across runs, so
                            ' rows interleaved from other codes do not restart it.
                            sira(zorlukE) += 1
                            yanlis = sira(zorlukE)
                            For i = 1 To ToplamDersSay
                                For j = 1 To Dersimiz(2, i)
                                    hoiid = ""
                                    hoiid = Trim(Dersimiz(1, i))
                                    If hoiid = "" Then
                                        hoiid = "Ders " & Trim(Str(i))
                                    End If
                                    If Not KitapO = " " Then
                                        rs2.Index = "Kitap"
                                        rs2.Seek("=", KitapO, hoiid, j)
                                        ' Only rows created in the first pass are updated, and a
                                        ' combination missing from Frekans is passed over.
                                        If rs2.NoMatch Then
                                        Else
                                            rs2.Edit()
                                            rs2.Fields("Kitap").Value = KitapO
                                            rs2.Fields("soruno").Value = j
                                            rs2.Fields("sozelsayisal").Value = hoiid
                                            cev = " "
                                            If Asc(KitapO) > 72 Then
                                            Else
                                                cev = Mid(Trim(cevaplar(i, Asc(KitapO) - 64)), j, 1)
                                            End If
                                            If cev = "" Then cev = " "
                                            rs2.Fields("dogru").Value = cev
                                            'BURADAN ASAGI ZORLUK INDEKSI HESABI...
                                            gecstr = Trim(Str(i))
                                            If IsDBNull(.Fields("OgrCev" & gecstr).Value) Then
                                                'bos izin sorun yok
                                            Else
                                                ogrcev = ""
                                                ogrcev = UCase(Mid(.Fields("OgrCev" & gecstr).Value, j, 1))
                                                If ogrcev = "" Then ogrcev = " "
                                                ' Items with a blank key add nothing to either
                                                ' group.
                                                If Not cev = " " Then
                                                    If cev = ogrcev Then
                                                        'Önce Zorluk Indexini hesapla
                                                        If yanlis <= zorlukadet(zorlukE) Then
                                                            If rs2.Fields("ZorUst").Value >= 0 Then
                                                                rs2.Fields("ZorUst").Value = rs2.Fields("ZorUst").Value + 1
                                                            Else
                                                                rs2.Fields("ZorUst").Value = 1
                                                            End If
                                                            If rs2.Fields("AyiriciUstUst").Value >= 0 Then
                                                                rs2.Fields("AyiriciUstUst").Value = rs2.Fields("AyiriciUstUst").Value + 1
                                                            Else
                                                                rs2.Fields("AyiriciUstUst").Value = 1
                                                            End If
                                                        End If
                                                        ' A correct answer from the lower group adds to
                                                        ' ZorUst and AyiriciUstAlt. ZorUst therefore holds
                                                        ' the correct answers of both groups together.
                                                        If yanlis >= ayiriciadet(zorlukE) Then
                                                            If rs2.Fields("ZorUst").Value >= 0 Then
                                                                rs2.Fields("ZorUst").Value = rs2.Fields("ZorUst").Value + 1
                                                            Else
                                                                rs2.Fields("ZorUst").Value = 1
                                                            End If
                                                            If rs2.Fields("AyiriciUstAlt").Value >= 0 Then
                                                                rs2.Fields("AyiriciUstAlt").Value = rs2.Fields("AyiriciUstAlt").Value + 1
                                                            Else
                                                                rs2.Fields("AyiriciUstAlt").Value = 1
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            rs2.Update(1, False)
                                        End If
                                    End If
                                Next
                            Next
                            ' Reloads the raw code of the current row. The folding above had
                            ' replaced it with A..H, and the next comparison needs the raw value.
                            KitapO = .Fields("E_Kt").Value
                            .MoveNext()
                            yanlis += 1
                        End While
                        yanlis = 1
                    End While
                End If
            End With
            staLabel.Text = DilKarsiligi(169)
            staLabel.Refresh()
            ' The last pass visits each Frekans row and fills in percentages and indices from the
            ' counters.
            With rs2
                .MoveFirst()
                While Not .EOF
                    ' Selects the student count of the row's booklet. Rows for codes outside A..H
                    ' use BOS.
                    Select Case (.Fields("Kitap").Value)
                        Case "A"
                            yuzde = A
                        Case "B"
                            yuzde = B
                        Case "C"
                            yuzde = C
                        Case "D"
                            yuzde = D
                        Case "E"
                            yuzde = E
                        Case "F"
                            yuzde = F
                        Case "G"
                            yuzde = G
                        Case "H"
                            yuzde = H
                        Case Else
                            yuzde = BOS
                    End Select
                    .Edit()
                    ortAzDanisanSayisi = yuzde
                    ' Avoids division by zero when no students are counted for the booklet.
                    If ortAzDanisanSayisi = 0 Then ortAzDanisanSayisi = 1
                    If IsDBNull(.Fields("A").Value) Then
                        j = 0
                    Else
                        j = .Fields("A").Value
                    End If
                    ' Each option's share is count / students · 100. For example, 10 choices of B
                    ' among 40 students on booklet A give yuzdeB = 25.
                    .Fields("yuzdeA").Value = j / ortAzDanisanSayisi * 100
                    If IsDBNull(.Fields("B").Value) Then
                        j = 0
                    Else
                        j = .Fields("B").Value
                    End If
                    .Fields("yuzdeB").Value = j / ortAzDanisanSayisi * 100
                    If IsDBNull(.Fields("C").Value) Then
                        j = 0
                    Else
                        j = .Fields("C").Value
                    End If
                    .Fields("yuzdeC").Value = j / ortAzDanisanSayisi * 100
                    If IsDBNull(.Fields("D").Value) Then
                        j = 0
                    Else
                        j = .Fields("D").Value
                    End If
                    .Fields("yuzdeD").Value = j / ortAzDanisanSayisi * 100
                    If IsDBNull(.Fields("E").Value) Then
                        j = 0
                    Else
                        j = .Fields("E").Value
                    End If
                    .Fields("yuzdeE").Value = j / ortAzDanisanSayisi * 100
                    If IsDBNull(.Fields("bos").Value) Then
                        j = 0
                    Else
                        j = .Fields("bos").Value
                    End If
                    .Fields("yuzdeBos").Value = j / ortAzDanisanSayisi * 100
                    If IsDBNull(.Fields("gecersiz").Value) Then
                        j = 0
                    Else
                        j = .Fields("gecersiz").Value
                    End If
                    .Fields("yuzdeGec").Value = j / ortAzDanisanSayisi * 100
                    Zorluk = 0
                    Ayirici = 0
                    Select Case (.Fields("Kitap").Value)
                        Case "A"
                            zorlukE = 1
                        Case "B"
                            zorlukE = 2
                        Case "C"
                            zorlukE = 3
                        Case "D"
                            zorlukE = 4
                        Case "E"
                            zorlukE = 5
                        Case "F"
                            zorlukE = 6
                        Case "G"
                            zorlukE = 7
                        Case "H"
                            zorlukE = 8
                        Case Else
                            zorlukE = 9
                    End Select
                    ' With fewer than 4 students in a booklet, the group size is 0 and both
                    ' indices stay 0.
                    If zorlukadet(zorlukE) > 0 Then
                        ' Difficulty is the correct answers in both groups divided by the size of
                        ' the two groups together. With 8 per group, 6 correct in the upper and 2
                        ' in the lower, it is 8/16 = 0.5.
                        Zorluk = (.Fields("ZorUst").Value) / (zorlukadet(zorlukE) * 2)
                        ' Discrimination is the difference between the upper and lower correct
                        ' counts over the same 2n divisor. In the same example it is (6 − 2)/16 =
                        ' 0.25.
                        Ayirici = (.Fields("AyiriciUstUst").Value - .Fields("AyiriciUstAlt").Value) / (zorlukadet(zorlukE) * 2)
                    End If
                    .Fields("Zorluk").Value = Zorluk
                    .Fields("Ayirici").Value = Ayirici
                    .Update(1, False)
                    .MoveNext()
                End While
            End With
            rs2 = Nothing
        End If
    End Sub
End Class
