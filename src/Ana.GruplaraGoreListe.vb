' Exports an exam's result records to a new Excel workbook, one worksheet per distinct value of a
' user-chosen grouping column. Button19_Click reads one list-definition row from Kod_002 and maps
' up to 99 captions to result-table field names or markers in parallel arrays (mxyatay, yazi,
' mxdusey), with k holding the highest mapped position. Those arrays then resolve the four
' combo-box captions into ORDER BY fields on the oss table. A first pass over the sorted records
' adds a worksheet for each change of group value. A second pass writes caption and subject-banner
' rows, one row per record, optional statistic rows and an answer-key block, and moves to the next
' worksheet whenever the group value changes.
Partial Class Ana
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in four stages: build the column map from the list definition, add one worksheet per
    ''' group, reopen the records sorted by up to four keys, then fill the sheets. Rows 1 to 4 hold
    ''' titles, row w-2 the subject banners, row w-1 the captions, and data starts at row w.
    ''' </summary>
    Private Sub Button19_Click(sender As System.Object, e As System.EventArgs) Handles Button19.Click
        ' Any failing statement is skipped and execution goes on with the next one, so a missing
        ' field or a rejected Excel call does not stop the export; variables then keep whatever
        ' value they had before.
        On Error Resume Next
        ' w is the first data row; with w = 7, captions go in row 6 and subject banners in row 5.
        ' k ends up as the last position whose Alan field held a caption.
        Dim w, i, l, k, mx, t, n As Integer
        Dim c, d, r, s, kt As String
        ' The three arrays are indexed by column position. mxyatay holds the caption from the list
        ' definition, mxdusey the result field name or a marker ("zz", "E_KT", "xxSıraNo", "tt"),
        ' and yazi the header text written to the sheet.
        Dim mxyatay(100) As String
        Dim mxdusey(100) As String
        Dim yazi(100) As String
        Dim yazi10() As Integer
        Dim yy, yx As Integer
        Dim xls As Object
        Dim wb As Object
        Dim ws As Object
        Dim wrxls As Object
        Dim db As DAO.Database
        Dim rs1, rs2, rs3, rsSoru As DAO.Recordset
        Dim xy, sr, xi, xk, xn, xp As String
        Dim xe, xo, xa, xs As String
        Dim Grup As String
        ' MrkColor(i) = 1 marks numeric columns; only these receive the AVERAGE, STDEV, ratio, MIN
        ' and MAX formulas. mxsira records, in the order found, the positions of "Puan" and
        ' Writing Score columns, and PuanSay counts them.
        Dim MrkColor(100) As Integer
        Dim mxsira(100) As Integer
        Dim PuanSay, SayfaNo As Integer
        Duracak = False
        ' The answer keys written below are the current exam's.
        rsCevap.Index = "S_No" : rsCevap.Seek("=", SinavNo)

        w = 7
        i = 1
        ' Clears slots 1 to 100 so nothing from an earlier click survives; slot 0 is never filled.
        Do
            mxyatay(i) = ""
            mxdusey(i) = ""
            yazi(i) = ""
            MrkColor(i) = 0
            mxsira(i) = 0
            i = i + 1
        Loop Until i > 100
        xi = ""
        xk = ""
        xn = ""
        xp = ""

        ' A list definition must be selected in List3, because its code picks the Kod_002 row.
        If List3.SelectedIndex = -1 Then
            MsgBox(DilKarsiligi(176))
            Exit Sub
        End If

        db = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)

        ' Opening the whole result table up front confirms that the table for this exam exists
        ' before any further work.
        rsSoru = db.OpenRecordset("select * from oss" & SinavNo)
        If IsNothing(rsSoru) Then
            MsgBox(DilKarsiligi(170))
            db.Close()
            Exit Sub
        End If

        ' The first two characters of the selected item are turned into a number and back, so an
        ' item starting "07" gives the key "7".
        r = Trim(Str(Val(Mid(List3.Text, 1, 2))))

        ' rs1 is the chosen list definition. rs2 and rs3 belong to the exam type and map caption
        ' or code values to field names through their field names; quotes in SinavTipNo are
        ' doubled for the SQL literal.
        rs1 = db.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" & r & "'")
        rs2 = db.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")
        rs3 = db.OpenRecordset("select * from [Kod_003] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")
        With rs1
            If Not (.EOF And .BOF) Then
                .MoveFirst()
                PuanSay = 0

                i = 1

                ' Reads fields Alan01 to Alan99 of the definition row, one caption per output
                ' column position.
                Do
                    ' "zz" is the default marker for a position with no usable caption or no
                    ' matching field. Its caption is still written, but no data is written under
                    ' it.
                    mxdusey(i) = "zz"
                    r = Trim(Str(i))
                    ' Pads to two digits, so i = 3 reads field "Alan03".
                    If Len(r) = 1 Then r = "0" & r
                    r = "Alan" & r
                    ' A Null or "0" caption jumps to Geri and skips the k = i update, so such
                    ' positions never raise k.
                    If IsDBNull(.Fields(r).Value) Then GoTo Geri
                    If (.Fields(r).Value = "0") Then GoTo Geri
                    mxyatay(i) = .Fields(r).Value
                    yazi(i) = mxyatay(i)
                    ' Subject captions have the form "Ders NN measure": characters 6 and 7 give
                    ' the subject number and the text from character 8 gives the measure. For
                    ' example, "Ders 03 Net" gives kt "03", s "Net" and the field "DersNet03".
                    If Mid(mxyatay(i), 1, 5) = "Ders " Then
                        l = 8
                        s = Trim(Mid(mxyatay(i), l))
                        kt = Trim(Mid(mxyatay(i), 6, 2))
                        ' xy is the subject number plus one and is used only for rank fields:
                        ' "Ders 03 Sıra 1" maps to "sira42" and "Sıra 2" to "sira43".
                        xy = (Val(kt) + 1).ToString
                        ' A subject number of 0 or non-numeric text falls through to the rs2
                        ' caption lookup below, like an ordinary caption.
                        If Val(kt) > 0 Then
                            yazi(i) = s
                            Select Case s
                                Case "Doğru"
                                    mxdusey(i) = "DersDog" & kt
                                    MrkColor(i) = 1
                                Case "Yanlış"
                                    mxdusey(i) = "DersYan" & kt
                                    MrkColor(i) = 1
                                Case "Net"
                                    mxdusey(i) = "DersNet" & kt
                                    MrkColor(i) = 1
                                ' Score columns are numeric and are also recorded in mxsira.
                                Case "Puan"
                                    mxdusey(i) = "DersPuan" & kt
                                    MrkColor(i) = 1
                                    PuanSay = PuanSay + 1
                                    mxsira(PuanSay) = i
                                Case "Sıra 1"
                                    mxdusey(i) = "sira" & xy & "2"
                                Case "Sıra 2"
                                    mxdusey(i) = "sira" & xy & "3"
                                Case "Öğrenci Cevapları"
                                    mxdusey(i) = "OgrCev" & kt
                                Case "Doğru Cevap"
                                    mxdusey(i) = "Dogru" & kt
                                Case "Soru Sayısı"
                                    mxdusey(i) = "Soru Sayısı" & kt
                                Case "Boş"
                                    mxdusey(i) = "Boş" & kt
                                    MrkColor(i) = 1
                                Case Else
                                    ' Looks for the first rs2 field, from index 1 on, whose value
                                    ' equals the caption and takes that field's name; if none
                                    ' matches, the position stays "zz".
                                    For l = 1 To rs2.Fields.Count - 1
                                        If rs2.Fields(l).Value = mxyatay(i) Then
                                            mxdusey(i) = rs2.Fields(l).Name
                                            Exit For
                                        End If
                                    Next l
                            End Select
                        Else
                            For l = 1 To rs2.Fields.Count - 1
                                If rs2.Fields(l).Value = mxyatay(i) Then
                                    mxdusey(i) = rs2.Fields(l).Name
                                    Exit For
                                End If
                            Next l
                        End If
                    ElseIf Mid(mxyatay(i), 1, 9) = "Sıralama " Then
                        l = 10
                        s = Trim(Mid(mxyatay(i), l))
                        mxdusey(i) = "sira1" & s
                    ElseIf Mid(mxyatay(i), 1, 13) = "Kod karşılığı" Then
                        kt = Mid(mxyatay(i), 15)
                        For l = 1 To rs3.Fields.Count - 1
                            If rs3.Fields(l).Value = kt Then
                                If kt = "1" Then
                                    xi = (rs3.Fields(l).Name)
                                ElseIf kt = "2" Then
                                    xk = (rs3.Fields(l).Name)
                                ElseIf kt = "3" Then
                                    xn = (rs3.Fields(l).Name)
                                ElseIf kt = "4" Then
                                    xp = (rs3.Fields(l).Name)
                                End If
                                mxdusey(i) = (rs3.Fields(l).Name)
                            End If
                        Next l
                    Else
                        ' Fixed captions map to fixed fields or markers. "xxSıraNo" is not a
                        ' field: it makes the data loop write a running row number.
                        If mxyatay(i) = "Kitapçık" Then
                            mxdusey(i) = "E_KT"
                        ElseIf mxyatay(i) = "Sıra Numarası" Then
                            mxdusey(i) = "xxSıraNo"
                        ElseIf mxyatay(i) = "Toplam Puan" Then
                            mxdusey(i) = "tt"
                            MrkColor(i) = 1
                        ElseIf mxyatay(i) = "Toplam Doğru" Then
                            mxdusey(i) = "TDogru"
                            MrkColor(i) = 1
                        ElseIf mxyatay(i) = "Toplam Yanlış" Then
                            mxdusey(i) = "TYanlis"
                            MrkColor(i) = 1
                        ElseIf mxyatay(i) = "Toplam Net" Then
                            ' "Toplam Net" reads the field Alan24 of the result table.
                            mxdusey(i) = "Alan24"
                            MrkColor(i) = 1
                        ElseIf InStr(mxyatay(i), "Writing Score") > 0 Then
                            MrkColor(i) = 1
                            PuanSay = PuanSay + 1
                            mxsira(PuanSay) = i

                            For l = 1 To rs2.Fields.Count - 1
                                If rs2.Fields(l).Value = mxyatay(i) Then
                                    mxdusey(i) = rs2.Fields(l).Name
                                    Exit For
                                End If
                            Next l

                        Else
                            For l = 1 To rs2.Fields.Count - 1
                                If rs2.Fields(l).Value = mxyatay(i) Then
                                    mxdusey(i) = rs2.Fields(l).Name
                                    Exit For
                                End If
                            Next l
                        End If
                    End If
                    ' Only positions with a real caption reach this line, so k is the last such
                    ' position. Later loops use k as the last data column.
                    k = i
Geri:

                    i = i + 1
                Loop Until i > 99
            Else
                ' No definition row exists for the chosen code, so nothing is exported.
                MsgBox(DilKarsiligi(177))
                db.Close()
                Exit Sub
            End If
            s = .Fields("ListeAdi").Value
        End With

        xls = Nothing

        ' Builds column letters for A1-style references: 1 to 26 give A to Z, 27 to 52 give AA to
        ' AZ, 53 to 78 give BA to BZ, and 79 to 104 give CA to CZ. For example, Sutunlar(30) =
        ' "AD".
        i = 1
        Do
            Sutunlar(i) = Chr(64 + i)
            Sutunlar(i + 26) = "A" & Chr(64 + i)
            Sutunlar(i + 52) = "B" & Chr(64 + i)
            Sutunlar(i + 78) = "C" & Chr(64 + i)
            i = i + 1
        Loop Until i > 26

        If SinavNo = "" Then
            MsgBox(DilKarsiligi(178))
            db.Close()
            Exit Sub
        End If
        Err.Clear()


        If Err.Number > 0 Then
            MsgBox(DilKarsiligi(170))
            GoTo Cik
        End If

        d = Dersane_Adi
        c = SinavTarihi

        Grup = ""

        SayfaNo = 1

        wb = False

        ' A grouping column must be chosen in Combo2.
        If Combo2.Text = "" Then
            db.Close()
            Exit Sub
        End If

        ' Turns the grouping caption into its field name by matching it against the captions read
        ' above.
        For i = 1 To 99
            If Combo2.Text = mxyatay(i) Then
                r = mxdusey(i)
                Exit For
            End If
        Next i

        ' Excel is driven through late-bound COM, so every workbook call below is resolved at run
        ' time.
        xls = CreateObject("Excel.Application")
        xls.Visible = True
        wb = xls.Workbooks.Add()
        ' First pass: sorting by the grouping field makes equal values adjacent, so each change of
        ' value adds exactly one worksheet.
        rsSoru = db.OpenRecordset("select * from oss" + SinavNo + " order by " + r)

        If rsSoru IsNot Nothing Then
            With rsSoru
                If Not (.EOF And .BOF) Then

                    .MoveFirst()
                    s = "zz"
                    Do Until .EOF
                        ' Non-text values are converted with ToString so every group comparison is
                        ' a string comparison.
                        If Not (.Fields(r).Type = DAO.DataTypeEnum.dbText) Then
                            s = .Fields(r).Value.ToString
                        Else
                            s = .Fields(r).Value
                        End If
                        If Grup <> s Then
                            wb.Worksheets.Add()
                            Grup = s
                        End If
                        .MoveNext()
                    Loop
                Else
                    GoTo Cik
                End If

            End With
        Else
            GoTo Cik
        End If

        ' Resets the banner and sort-key state before the real export pass.
        Grup = ""
        yy = 0
        yx = 0
        sr = ""
        r = ""
        xo = ""
        xa = ""
        xs = ""
        xe = ""
        ' Resolves the grouping caption again (r) and up to three secondary sort captions (xo, xa,
        ' xs) to field names; an empty combo leaves its key empty.
        If Combo2.Text = "" Then
        Else
            For i = 1 To 99
                If Combo2.Text = mxyatay(i) Then
                    r = mxdusey(i)
                    Exit For
                End If
            Next i
        End If

        If ComboBox2.Text = "" Then
        Else
            For i = 1 To 99
                If ComboBox2.Text = mxyatay(i) Then
                    xo = mxdusey(i)
                    Exit For
                End If
            Next i
        End If

        If ComboBox3.Text = "" Then
        Else
            For i = 1 To 99
                If ComboBox3.Text = mxyatay(i) Then
                    xa = mxdusey(i)
                    Exit For
                End If
            Next i
        End If

        If ComboBox4.Text = "" Then
        Else
            For i = 1 To 99
                If ComboBox4.Text = mxyatay(i) Then
                    xs = mxdusey(i)
                    Exit For
                End If
            Next i
        End If

        rsSoru = db.OpenRecordset("select * from oss" + SinavNo)
        ' A "zz" grouping key means the caption has no field, so it is dropped. Secondary keys
        ' that AlanVarmi rejects for this recordset are cleared.
        If r = "zz" Then r = ""
        If Not AlanVarmi(rsSoru, xo) Then xo = ""
        If Not AlanVarmi(rsSoru, xa) Then xa = ""
        If Not AlanVarmi(rsSoru, xs) Then xs = ""

        ' Sort keys cascade: a key is used only if every earlier key is set. DESC is added after
        ' the last key only, so with r and xo set and RadioButton2 checked the order is r
        ' ascending, then xo descending.
        If r = "" Then
            rsSoru = db.OpenRecordset("select * from oss" + SinavNo)
        ElseIf xo = "" Then
            If RadioButton2.Checked = True Then
                rsSoru = db.OpenRecordset("select * from oss" + SinavNo + " order by " + r + " DESC")
            Else
                rsSoru = db.OpenRecordset("select * from oss" + SinavNo + " order by " + r)
            End If

        ElseIf xa = "" Then
            If RadioButton2.Checked = True Then
                rsSoru = db.OpenRecordset("select * from oss" + SinavNo + " order by " + r + ", " + xo + " DESC")
            Else
                rsSoru = db.OpenRecordset("select * from oss" + SinavNo + " order by " + r + ", " + xo)
            End If
        ElseIf xs = "" Then
            If RadioButton2.Checked = True Then
                rsSoru = db.OpenRecordset("select * from oss" + SinavNo + " order by " + r + ", " + xo + ", " + xa + " DESC")
            Else
                rsSoru = db.OpenRecordset("select * from oss" + SinavNo + " order by " + r + ", " + xo + ", " + xa)
            End If
        Else
            If RadioButton2.Checked = True Then
                rsSoru = db.OpenRecordset("select * from oss" + SinavNo + " order by " + r + ", " + xo + ", " + xa + ", " + xs + " DESC")
            Else
                rsSoru = db.OpenRecordset("select * from oss" + SinavNo + " order by " + r + ", " + xo + ", " + xa + ", " + xs)
            End If
        End If

        ' t counts every written record and is never reset per group, so the count in row 4 is a
        ' running total up to that sheet.
        t = 0
        With rsSoru
            If Not (.EOF And .BOF) Then
                ' DAO gives an accurate RecordCount only after moving to the last record. mx is
                ' the total used in the progress label.
                .MoveFirst()
                .MoveLast()
                mx = .RecordCount
                .MoveFirst()
            End If
        End With

        ' Fills the first worksheet; the margins are in points.
        ws = wb.Worksheets.Item(SayfaNo)
        With ws.PageSetup
            .LeftMargin = 27
            .RightMargin = 27
            .TopMargin = 27
            .BottomMargin = 27
        End With
        ' Writes each caption in row w-1 and merges each run of consecutive subject columns with
        ' the same subject name into one centred banner in row w-2. Example: positions 3 to 5
        ' "Ders 01 …" and position 6 "Toplam Puan" give a banner over columns 3 to 5 when position
        ' 6 is reached.
        For i = 0 To k
            If mxdusey(i) <> "" Then
                ws.Cells(w - 1, i).Value = yazi(i)
                If Mid(mxyatay(i), 1, 5) = "Ders " Then
                    kt = Mid(mxyatay(i), 6, 2)
                    If Val(kt) > 0 Then
                        If sr = "" Then sr = Dersimiz(1, Val(kt))
                        yy = yy + 1
                        ' yx remembers the first column of the current subject run.
                        If yy = 1 Then yx = i
                        If i > 0 Then
                            ' When the subject name changes, the previous run is closed at column
                            ' i-1 and a new run starts at i.
                            If sr = Dersimiz(1, Val(kt)) Then
                            Else
                                If yx <> 0 Then
                                    ws.Range(ws.Cells(w - 2, yx), ws.Cells(w - 2, i - 1)).Merge
                                    ws.Cells(w - 2, yx).Value = sr
                                    ws.Cells(w - 2, yx).HorizontalAlignment = -4108
                                    sr = Dersimiz(1, Val(kt))
                                    yy = 1
                                    yx = i
                                End If
                            End If
                        End If
                    Else
                        ' A subject caption with number 0 ends any open run without starting a new
                        ' one.
                        If sr <> "" Then
                            If yx <> 0 Then
                                ws.Range(ws.Cells(w - 2, yx), ws.Cells(w - 2, i - 1)).Merge
                                ws.Cells(w - 2, yx).Value = sr
                                ws.Cells(w - 2, yx).HorizontalAlignment = -4108
                            End If
                        End If
                        sr = "" : yy = 0
                    End If
                Else
                    If sr <> "" Then
                        If yx <> 0 Then
                            ws.Range(ws.Cells(w - 2, yx), ws.Cells(w - 2, i - 1)).Merge
                            ws.Cells(w - 2, yx).Value = sr
                            ws.Cells(w - 2, yx).HorizontalAlignment = -4108
                            yx = i
                        End If
                    End If
                    sr = "" : yy = 0
                End If

            End If
        Next i
        ' Closes a run that reaches the last column; after the For loop i is k+1, so i-1 is k.
        If sr <> "" Then
            If yx <> 0 Then
                ws.Range(ws.Cells(w - 2, yx), ws.Cells(w - 2, i - 1)).Merge
                ws.Cells(w - 2, yx).Value = sr
                ws.Cells(w - 2, yx).HorizontalAlignment = -4108
            End If
        End If
        ' n is the next sheet row to write and starts at the first data row.
        n = 7
        With rsSoru
            If Not (.EOF And .BOF) Then
                Do Until .EOF
                    ' Grup is set only after a record is written, so the first record never
                    ' triggers this, and a later record triggers it before it is written to the
                    ' old sheet.
                    If Grup <> "" Then
                        If Grup <> .Fields(r).Value Then
                            ' The finished sheet is named after its group value plus its sheet
                            ' number; the next sheet is filled from here on.
                            wb.Worksheets.Item(SayfaNo).Name = Grup & SayfaNo.ToString
                            SayfaNo = SayfaNo + 1
                            ' Unless CheckBox1 is checked, a grid is drawn from the banner row to
                            ' the last data row across columns A to k.
                            If CheckBox1.Checked = True Then
                            Else
                                ws.Range("A" & Trim(Str(w - 2)) & ":" & Sutunlar(k) & Trim(Str(n - 1))).Borders.LineStyle = 1
                            End If
                            ' Rows 1 to 4 are merged across the data columns and hold the title
                            ' texts and the running record count.
                            ws.Range(ws.Cells(1, 1), ws.Cells(1, k)).Merge
                            ws.Cells(1, 1).Value = DilKarsiligi(187) & " " & xAciklama
                            ws.Cells(1, 1).Font.Bold = True
                            ws.Range(ws.Cells(2, 1), ws.Cells(2, k)).Merge
                            ws.Cells(2, 1).Value = DilKarsiligi(188) & " " & Format(Now, "dd.MM.yyyy")
                            ws.Cells(2, 1).Font.Bold = True
                            ws.Range(ws.Cells(3, 1), ws.Cells(3, k)).Merge
                            ws.Cells(3, 1).Value = DilKarsiligi(189) & " " & SinavTarihi
                            ws.Cells(3, 1).Font.Bold = True
                            ws.Range(ws.Cells(4, 1), ws.Cells(4, k)).Merge
                            ws.Cells(4, 1).Value = DilKarsiligi(190) & " " & Trim(Str(t))
                            ws.Cells(4, 1).Font.Bold = True
                            ' Statistic rows follow the data. Each range ends at the same last
                            ' data row, because n grows by one per row and the offset grows with
                            ' it. With data in rows 7 to 20: AVERAGE in 21 over 7:20, STDEV in 22
                            ' over 7:20, ratio in 23 as row 22 / row 21 * 100, MIN in 24 and MAX
                            ' in 25, both over 7:20.
                            If CheckBox3.Checked = True Then
                                ws.Cells(n, 1).Value = DilKarsiligi(191)
                                For i = 1 To 100
                                    If MrkColor(i) = 1 Then
                                        ws.Cells(n, i).Formula = "=AVERAGE(" & Sutunlar(i) & Trim(Str(w)) & ":" & Sutunlar(i) & Trim(Str(n - 1)) & ")"
                                        ws.Cells(n, i).NumberFormat = "#0.00"
                                    End If
                                Next i
                                n = n + 1
                                ' The other statistic rows are written only when both CheckBox3
                                ' and CheckBox4 are checked.
                                If CheckBox4.Checked = True Then
                                    ws.Cells(n, 1).Value = DilKarsiligi(192)
                                    For i = 1 To 100
                                        If MrkColor(i) = 1 Then
                                            ws.Cells(n, i).Formula = "=STDEV(" & Sutunlar(i) & Trim(Str(w)) & ":" & Sutunlar(i) & Trim(Str(n - 2)) & ")"
                                            ws.Cells(n, i).NumberFormat = "#0.00"
                                        End If
                                    Next i
                                    n = n + 1
                                    ws.Cells(n, 1).Value = DilKarsiligi(193)
                                    For i = 1 To 100
                                        If MrkColor(i) = 1 Then
                                            ' A zero average gives the literal "0" in place of a
                                            ' division by zero.
                                            If ws.Cells(n - 2, i).Value = 0 Then
                                                ws.Cells(n, i).Value = "0"
                                            Else
                                                ws.Cells(n, i).Formula = "=(" & Sutunlar(i) & Trim(Str(n - 1)) & "/" & Sutunlar(i) & Trim(Str(n - 2)) & ")*100"
                                            End If
                                            ws.Cells(n, i).NumberFormat = "#0.00"

                                        End If
                                    Next i
                                    n = n + 1
                                    ws.Cells(n, 1).Value = DilKarsiligi(194)
                                    For i = 1 To 100
                                        If MrkColor(i) = 1 Then
                                            ws.Cells(n, i).Formula = "=MIN(" & Sutunlar(i) & Trim(Str(w)) & ":" & Sutunlar(i) & Trim(Str(n - 4)) & ")"
                                            ws.Cells(n, i).NumberFormat = "#0.00"
                                        End If
                                    Next i
                                    n = n + 1
                                    ws.Cells(n, 1).Value = DilKarsiligi(195)
                                    For i = 1 To 100
                                        If MrkColor(i) = 1 Then
                                            ws.Cells(n, i).Formula = "=MAX(" & Sutunlar(i) & Trim(Str(w)) & ":" & Sutunlar(i) & Trim(Str(n - 5)) & ")"
                                            ws.Cells(n, i).NumberFormat = "#0.00"
                                        End If
                                    Next i
                                End If

                            End If
                            ' Unless CheckBox2 is checked, the answer key goes one column past the
                            ' data from row 2 down. Each subject's name is followed by one row per
                            ' booklet A to H that has a non-blank answer in rsCevap.
                            If CheckBox2.Checked = False Then
                                k = k + 1
                                ws.Range(ws.Cells(2, k), ws.Cells(2, k + 1)).Merge
                                ws.Cells(2, k).Value = DilKarsiligi(196)

                                ws.Cells(3, k).Value = "Kitapçık"
                                ws.Cells(3, k + 1).Value = "Cevaplar"
                                n = 4
                                For i = 1 To ToplamDersSay
                                    ws.Cells(n, k).Value = Dersimiz(1, i)
                                    n = n + 1
                                    For l = 1 To 8
                                        ' Builds answer field names with two-digit subject
                                        ' numbers, such as "Sozel03_B" for subject 3 and booklet
                                        ' B, or "Sozel12_B" for subject 12.
                                        xy = "Sozel"
                                        If i < 10 Then xy = "Sozel0"
                                        xi = Chr(64 + l)
                                        xy = xy & Trim(Str(i)) & "_" & xi
                                        If Not IsDBNull(rsCevap.Fields(xy).Value) Then
                                            If Trim(rsCevap.Fields(xy).Value) = "" Then
                                            Else
                                                ws.Cells(n, k).Value = xi
                                                ws.Cells(n, k + 1).Value = rsCevap.Fields(xy).Value
                                                n = n + 1
                                            End If
                                        End If

                                    Next l
                                Next i
                            End If
                            ' Autofits through column k+1 so the answer column is sized too.
                            ws.columns("A:" & Sutunlar(k + 1)).entirecolumn.autofit()
                            ' The next group's sheet has the same data columns as this one.
                            If CheckBox2.Checked = False Then k = k - 1
                            ' Moves to the next worksheet, which the first pass added, and repeats
                            ' the caption and banner layout there.
                            ws = wb.Worksheets.Item(SayfaNo)
                            With ws.PageSetup
                                .LeftMargin = 27
                                .RightMargin = 27
                                .TopMargin = 27
                                .BottomMargin = 27
                            End With

                            yy = 0 : yx = 0 : sr = ""
                            For i = 0 To k
                                If mxdusey(i) <> "" Then
                                    ws.Cells(w - 1, i).Value = yazi(i)
                                    If Mid(mxyatay(i), 1, 5) = "Ders " Then
                                        kt = Mid(mxyatay(i), 6, 2)
                                        If Val(kt) > 0 Then
                                            If sr = "" Then sr = Dersimiz(1, Val(kt))
                                            yy = yy + 1
                                            If yy = 1 Then yx = i
                                            If i > 0 Then
                                                If sr = Dersimiz(1, Val(kt)) Then
                                                Else
                                                    If yx <> 0 Then
                                                        ws.Range(ws.Cells(w - 2, yx), ws.Cells(w - 2, i - 1)).Merge
                                                        ws.Cells(w - 2, yx).Value = sr
                                                        ws.Cells(w - 2, yx).HorizontalAlignment = -4108
                                                        sr = Dersimiz(1, Val(kt))
                                                        yy = 1
                                                        yx = i
                                                    End If
                                                End If
                                            End If
                                        Else
                                            If sr <> "" Then
                                                If yx <> 0 Then
                                                    ws.Range(ws.Cells(w - 2, yx), ws.Cells(w - 2, i - 1)).Merge
                                                    ws.Cells(w - 2, yx).Value = sr
                                                    ws.Cells(w - 2, yx).HorizontalAlignment = -4108
                                                End If
                                            End If
                                            sr = "" : yy = 0
                                        End If
                                    Else
                                        If sr <> "" Then
                                            If yx <> 0 Then
                                                ws.Range(ws.Cells(w - 2, yx), ws.Cells(w - 2, i - 1)).Merge
                                                ws.Cells(w - 2, yx).Value = sr
                                                ws.Cells(w - 2, yx).HorizontalAlignment = -4108
                                                yx = i
                                            End If
                                        End If
                                        sr = "" : yy = 0
                                    End If

                                End If
                            Next i
                            If sr <> "" Then
                                If yx <> 0 Then
                                    ws.Range(ws.Cells(w - 2, yx), ws.Cells(w - 2, i - 1)).Merge
                                    ws.Cells(w - 2, yx).Value = sr
                                    ws.Cells(w - 2, yx).HorizontalAlignment = -4108
                                End If
                            End If
                            ' Data on the new sheet again starts at row 7, which also restarts the
                            ' xxSıraNo numbering.
                            n = 7

                        End If
                    End If
                    ' Duracak is reset at the start and checked once per record. DoEvents lets
                    ' pending form events run between records so the label updates and the flag
                    ' can change.
                    If Duracak = True Then Exit Do
                    System.Windows.Forms.Application.DoEvents()

                    ' yazi10(i) is the blank count for subject i: the question count in
                    ' Dersimiz(2, i) minus correct minus wrong. For example, 40 - (25 + 10) = 5.
                    ' It stays 0 if either field is Null.
                    ReDim yazi10(12)
                    For i = 1 To 12
                        yazi10(i) = 0
                        If Not IsDBNull(.Fields("DersDog" & Trim(Str(i))).Value) Then
                            If Not IsDBNull(.Fields("DersYan" & Trim(Str(i))).Value) Then
                                yazi10(i) = Dersimiz(2, i) - (.Fields("DersDog" & Trim(Str(i))).Value + .Fields("DersYan" & Trim(Str(i))).Value)
                            End If
                        End If
                    Next i
                    t = t + 1
                    Label7.Text = t.ToString + " / " + mx.ToString
                    Label7.Refresh()
                    ' Writes the record across columns 1 to k, choosing the format by the field
                    ' name or marker of each column.
                    For l = 1 To k
                        If mxdusey(l) <> "" Then
                            ' A blank booklet shows "AB". A booklet character above "J" is shown
                            ' as "D-" plus the character ten codes lower, so "K" becomes "D-A".
                            If mxdusey(l) = "E_KT" Then

                                If Trim(.Fields(mxdusey(l)).Value) = "" Then
                                    ws.Cells(n, l).Value = "AB"
                                Else
                                    xy = ""
                                    xy = (.Fields(mxdusey(l)).Value)
                                    If Asc(Trim(xy)) > 74 Then xy = "D-" & Chr(Asc(Trim(xy)) - 10)
                                    ws.Cells(n, l).Value = xy
                                End If
                            ElseIf Mid(mxyatay(l), 1, 13) = "Kod karşılığı" Then
                                kt = Mid(mxyatay(l), 15)

                                kt = Kod_Kar("Kod_10" & kt, .Fields(mxdusey(l)).Value)

                                If kt = "" Or IsNothing(kt) Then
                                    kt = DilKarsiligi(206)
                                End If

                                ws.Cells(n, l).Value = kt
                            ElseIf mxdusey(l) = "xxSıraNo" Then
                                ws.Cells(n, l).Value = n - 6
                            ElseIf mxyatay(l) = "Writing Score" Then
                                If Not IsDBNull(.Fields(mxdusey(l)).Value) Then
                                    If Trim(.Fields(mxdusey(l)).Value) = "" Then
                                        ws.Cells(n, l).Value = "0"
                                    Else
                                        ws.Cells(n, l).Value = .Fields(mxdusey(l)).Value
                                    End If
                                Else
                                    ws.Cells(n, l).Value = "0"
                                End If

                                ws.Cells(n, l).NumberFormat = "#0.00"

                            Else
                                ' Columns default to text format "@" except the totals, which
                                ' keeps codes such as leading-zero values unchanged.
                                If mxdusey(l) = "Alan24" Or mxdusey(l) = "tt" Then
                                    ws.Cells(n, l).NumberFormat = "0.00"
                                Else
                                    ws.Cells(n, l).NumberFormat = "@"
                                End If
                                ' For score columns with a nonzero threshold in Dersimiz(4,
                                ' subject), a score below the threshold gets fill colour 3 and any
                                ' other score fill colour 10.
                                If InStr(mxdusey(l), "Puan") > 0 Then
                                    ws.Cells(n, l).NumberFormat = "0.00"
                                    kt = Mid(mxyatay(l), 6, 2)
                                    If Dersimiz(4, Val(kt)) = 0 Then
                                    Else
                                        If Dersimiz(4, Val(kt)) > .Fields(mxdusey(l)).Value Then
                                            ws.Cells(n, l).Interior.ColorIndex = 3
                                        Else
                                            ws.Cells(n, l).Interior.ColorIndex = 10
                                        End If
                                    End If

                                End If
                                ' These are substring tests, so "TDogru" also gets format "0"
                                ' through "Dog", and "TYanlis" through "Yan".
                                If InStr(mxdusey(l), "Dog") > 0 Then ws.Cells(n, l).NumberFormat = "0"
                                If InStr(mxdusey(l), "Yan") > 0 Then ws.Cells(n, l).NumberFormat = "0"
                                If InStr(mxdusey(l), "Net") > 0 Then ws.Cells(n, l).NumberFormat = "0.00"
                                ' Question counts come from Dersimiz and blank counts from yazi10,
                                ' not from record fields.
                                If InStr(mxdusey(l), "Soru Sayısı") > 0 Then

                                    kt = Mid(mxyatay(l), 6, 2)
                                    ws.Cells(n, l).Value = Dersimiz(2, kt)
                                    ws.Cells(n, l).NumberFormat = "0"
                                ElseIf InStr(mxdusey(l), "Boş") > 0 Then
                                    kt = Mid(mxyatay(l), 6, 2)
                                    ws.Cells(n, l).Value = yazi10(kt)
                                    ws.Cells(n, l).NumberFormat = "0"
                                Else
                                    ' "zz" columns and Null values leave the cell empty.
                                    If mxdusey(l) = "zz" Then
                                    Else
                                        If IsDBNull(.Fields(mxdusey(l)).Value) Then
                                        Else
                                            ws.Cells(n, l).Value = .Fields(mxdusey(l)).Value
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    Next l
                    n = n + 1
                    ' With Demomu = 1 the whole export stops once the current sheet holds ten data
                    ' rows (rows 7 to 16).
                    If Demomu = 1 Then If n > 16 Then Exit Do

                    Grup = .Fields(r).Value
                    .MoveNext()
                Loop

                ' Finishes the last sheet with the same closing steps as a group change, but names
                ' it with the group value alone.
                wb.Worksheets.Item(SayfaNo).Name = Grup
                If CheckBox1.Checked = True Then
                Else
                    ws.Range("A" & Trim(Str(w - 2)) & ":" & Sutunlar(k) & Trim(Str(n - 1))).Borders.LineStyle = 1
                End If
                ws.Range(ws.Cells(1, 1), ws.Cells(1, k)).Merge
                ws.Cells(1, 1).Value = DilKarsiligi(187) & " " & xAciklama
                ws.Cells(1, 1).Font.Bold = True
                ws.Range(ws.Cells(2, 1), ws.Cells(2, k)).Merge
                ws.Cells(2, 1).Value = DilKarsiligi(188) & " " & Format(Now, "dd.MM.yyyy")
                ws.Cells(2, 1).Font.Bold = True
                ws.Range(ws.Cells(3, 1), ws.Cells(3, k)).Merge
                ws.Cells(3, 1).Value = DilKarsiligi(189) & " " & SinavTarihi
                ws.Cells(3, 1).Font.Bold = True
                ws.Range(ws.Cells(4, 1), ws.Cells(4, k)).Merge
                ws.Cells(4, 1).Value = DilKarsiligi(190) & " " & Trim(Str(t))
                ws.Cells(4, 1).Font.Bold = True

                If CheckBox3.Checked = True Then
                    ws.Cells(n, 1).Value = DilKarsiligi(191)
                    For i = 1 To 100
                        If MrkColor(i) = 1 Then
                            ws.Cells(n, i).Formula = "=AVERAGE(" & Sutunlar(i) & Trim(Str(w)) & ":" & Sutunlar(i) & Trim(Str(n - 1)) & ")"
                            ws.Cells(n, i).NumberFormat = "#0.00"
                        End If
                    Next i

                    n = n + 1
                    If CheckBox4.Checked = True Then
                        ws.Cells(n, 1).Value = DilKarsiligi(192)
                        For i = 1 To 100
                            If MrkColor(i) = 1 Then
                                ws.Cells(n, i).Formula = "=STDEV(" & Sutunlar(i) & Trim(Str(w)) & ":" & Sutunlar(i) & Trim(Str(n - 2)) & ")"
                                ws.Cells(n, i).NumberFormat = "#0.00"
                            End If
                        Next i
                        n = n + 1
                        ws.Cells(n, 1).Value = DilKarsiligi(193)
                        For i = 1 To 100
                            If MrkColor(i) = 1 Then
                                If ws.Cells(n - 2, i).Value = 0 Then
                                    ws.Cells(n, i).Value = "0"
                                Else
                                    ws.Cells(n, i).Formula = "=(" & Sutunlar(i) & Trim(Str(n - 1)) & "/" & Sutunlar(i) & Trim(Str(n - 2)) & ")*100"
                                End If
                                ws.Cells(n, i).NumberFormat = "#0.00"

                            End If
                        Next i
                        n = n + 1
                        ws.Cells(n, 1).Value = DilKarsiligi(194)
                        For i = 1 To 100
                            If MrkColor(i) = 1 Then
                                ws.Cells(n, i).Formula = "=MIN(" & Sutunlar(i) & Trim(Str(w)) & ":" & Sutunlar(i) & Trim(Str(n - 4)) & ")"
                                ws.Cells(n, i).NumberFormat = "#0.00"
                            End If
                        Next i
                        n = n + 1
                        ws.Cells(n, 1).Value = DilKarsiligi(195)
                        For i = 1 To 100
                            If MrkColor(i) = 1 Then
                                ws.Cells(n, i).Formula = "=MAX(" & Sutunlar(i) & Trim(Str(w)) & ":" & Sutunlar(i) & Trim(Str(n - 5)) & ")"
                                ws.Cells(n, i).NumberFormat = "#0.00"
                            End If
                        Next i
                    End If
                End If

                If CheckBox2.Checked = False Then
                    k = k + 1
                    ws.Range(ws.Cells(2, k), ws.Cells(2, k + 1)).Merge
                    ws.Cells(2, k).Value = DilKarsiligi(196)

                    ws.Cells(3, k).Value = "Kitapçık"
                    ws.Cells(3, k + 1).Value = "Cevaplar"
                    n = 4
                    For i = 1 To ToplamDersSay
                        ws.Cells(n, k).Value = Dersimiz(1, i)
                        n = n + 1
                        For l = 1 To 8
                            xy = "Sozel"
                            If i < 10 Then xy = "Sozel0"
                            xi = Chr(64 + l)
                            xy = xy & Trim(Str(i)) & "_" & xi
                            If Not IsDBNull(rsCevap.Fields(xy).Value) Then

                                If Trim(rsCevap.Fields(xy).Value) = "" Then
                                Else
                                    ws.Cells(n, k).Value = xi
                                    ws.Cells(n, k + 1).Value = rsCevap.Fields(xy).Value
                                    n = n + 1
                                End If
                            End If

                        Next l
                    Next i
                End If

                ws.columns("A:" & Sutunlar(k + 1)).entirecolumn.autofit()
                ' Shows the completion text once all sheets are finished.
                Label7.Text = DilKarsiligi(109)
                Label7.Refresh()

            End If
        End With
' Shared exit. Excel is left visible and under user control so the workbook stays open after the
' COM references are released, and the database is closed.
Cik:

        xls.Visible = True
        xls.UserControl = True
        wrxls = Nothing
        xls = Nothing
        wb = Nothing
        ws = Nothing
        rsSoru = Nothing
        rs1 = Nothing
        db.Close()

    End Sub
End Class
