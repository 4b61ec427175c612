' Exports the records of one exam group to a new Excel sheet: one row per record, one column per
' field chosen in the selected list layout. The layout row from Kod_002 supplies captions in
' Alan01..Alan99. Each caption becomes a record field name in konu through fixed caption rules and
' reverse lookups in the Kod_001 and Kod_003 rows for SinavTipNo. The parallel arrays saut, konu,
' Ders and KanalNo, indexed by sheet column, then drive the header rows, the per-record cell
' writes, optional AVERAGE/STDEV/MIN/MAX rows and an answer-key block taken from the Cevap table.
' A list must be selected, SinavNo must be set and a group name must be entered, or the method
' shows a message and closes the database.
Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    Private Sub TumSinav()
        Dim SonSutun As Integer
        ' Any runtime error below resumes at the next statement, so a missing field or a failed
        ' Excel call leaves that cell unwritten instead of ending the export.
        On Error Resume Next

        Dim b As Integer
        Dim s As String
        Dim ds As String
        Dim i As Integer
        Dim k As Integer
        Dim x As Object
        Dim excel As Object
        Dim xwb As Object
        Dim xSheet As Object
        ' Indexes 1..99 are sheet column numbers: saut holds the raw caption, konu the record
        ' field name or a marker, Ders the row-6 header text, KanalNo 1 for numeric columns that
        ' get summary formulas, and KanalYeri the column positions of Puan and Writing Score
        ' captions.
        Dim saut(100) As String
        Dim konu(100) As String
        Dim Ders(100) As String
        Dim Qs1 As String
        Dim KanalNo(100) As Integer
        Dim KanalSay As Integer
        Dim Toplamsoru As Integer
        Dim KanalYeri(100) As Integer
        Dim Olsay As Integer
        Dim QQ As Integer
        Dim OO As Integer
        Dim OO1 As String
        Dim Db As DAO.Database
        Dim rst As DAO.Recordset
        Dim rst2 As DAO.Recordset
        Dim rst3 As DAO.Recordset
        Dim rst4 As DAO.Recordset

        Dim x1 As String
        Dim x2 As String
        Dim x3 As String
        Dim Basla As Integer
        Dim Baslik As String
        Dim SayfaAdi As String
        Dim Tarih As String

        Dim Sz_01b As String
        Dim Sz_02b As String
        Dim Sz_03b As String
        Dim Sz_04b As String


        ' Data rows start at KanalSay (7); column headers go one row above (6) and merged lesson
        ' titles two rows above (5).
        KanalSay = 7 'Tabloyu yazacağımız satır no
        i = 1 'saut 1 (Y1) den başlıyor
        ' Index 0 is left empty by this reset, so the header loop that starts at 0 skips it.
        Do While i <= 100
            saut(i) = ""
            konu(i) = ""
            Ders(i) = ""
            KanalNo(i) = 0
            KanalYeri(i) = 0
            i = i + 1
        Loop
        Sz_01b = ""
        Sz_02b = ""
        Sz_03b = ""
        Sz_04b = ""
        Duracak = False
        ' The first two characters of List3's text are the list code read below.
        If List3.SelectedIndex = -1 Then
            MsgBox(DilKarsiligi(176))
            Exit Sub
        End If
        Db = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Dim Sinavgrubu As String
        Sinavgrubu = ""

        ' A blank or cancelled group name ends the method before any query runs.
        Sinavgrubu = InputBox(DilKarsiligi(246))
        If Trim(Sinavgrubu) = "" Then
            Db.Close()
            Exit Sub
        End If
        Dim Sorgu As DAO.QueryDef
        ' The group name is bound as a parameter, so it is never spliced into the SQL text; a
        ' record matches when any of Alan01..Alan10 equals it.
        Sorgu = Db.CreateQueryDef("", "PARAMETERS pGrup Text(255); select * from ossgenel where Alan01=[pGrup] or Alan02=[pGrup] or Alan03=[pGrup] or Alan04=[pGrup] or Alan05=[pGrup] or Alan06=[pGrup] or Alan07=[pGrup] or Alan08=[pGrup] or Alan09=[pGrup] or Alan10=[pGrup]")
        Sorgu.Parameters("pGrup").Value = Sinavgrubu
        rst4 = Sorgu.OpenRecordset()
        ' An empty group result shows message 170 and stops before Excel is started.
        If IsNothing(rst4) OrElse (rst4.EOF And rst4.BOF) Then
            MsgBox(DilKarsiligi(170))
            Db.Close()
            Exit Sub
        End If

        'Kanallar yükleniyor
        x1 = Trim(Str(Val(Mid(List3.Text, 1, 2))))
        ' x1 is the List3 code passed through Val, so "05" becomes "5", and it must match Sec_Kod
        ' in that form.
        rst = Db.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" & x1 & "'")
        ' In the Kod_001 and Kod_003 rows, field values are captions and field names are record
        ' field names, which lets the loops below map a caption back to its field.
        rst2 = Db.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")
        rst3 = Db.OpenRecordset("select * from [Kod_003] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")

        With rst
            ' With no layout row, the Else branch shows message 177 and exits.
            If (.EOF And .BOF) = False Then
                .MoveFirst()
                Dim YY1 As Integer
                YY1 = 0
                i = 1
                Do
                    ' "zz" marks a column with no mapped field; it still gets a header, but no
                    ' record value is written into it.
                    konu(i) = "zz"
                    x1 = Trim(Str(i))
                    ' Pads the index to two digits, so i = 7 reads field "Alan07".
                    If Len(x1) = 1 Then x1 = "0" + x1
                    x1 = "Alan" + x1
                    ' A null or "0" caption marks an unused column; it keeps "zz" and does not
                    ' move SonSutun.
                    If IsDBNull(.Fields(x1).Value) Then

                    Else

                        If .Fields(x1).Value = "0" Then

                        Else

                            saut(i) = .Fields(x1).Value
                            Ders(i) = saut(i)
                            ' Captions of the form "Ders NN Text" carry a lesson number in
                            ' characters 6-7 and a sub-caption from character 8. For "Ders 03
                            ' Net", s = "03" and konu = "DersNet03".
                            If Mid(saut(i), 1, 5) = "Ders " Then
                                Basla = 8
                                Baslik = Trim(Mid(saut(i), Basla))
                                s = Trim(Mid(saut(i), 6, 2))
                                ' ds is the lesson number plus one, so "Ders 03 Sıra 1" maps to
                                ' "sira42" and "Ders 03 Sıra 2" to "sira43".
                                ds = (Val(s) + 1).ToString
                                ' A lesson number of 0 or non-numeric sends the whole caption to
                                ' the Kod_001 lookup instead.
                                If Val(s) > 0 Then
                                    Ders(i) = Baslik
                                    Select Case Baslik
                                        Case "Doğru"

                                            konu(i) = "DersDog" & s
                                            ' KanalNo = 1 puts this column into the summary
                                            ' formula rows at the end.
                                            KanalNo(i) = 1

                                        Case "Yanlış"

                                            konu(i) = "DersYan" & s
                                            KanalNo(i) = 1

                                        Case "Net"

                                            konu(i) = "DersNet" & s
                                            KanalNo(i) = 1

                                        Case "Puan"

                                            konu(i) = "DersPuan" & s
                                            KanalNo(i) = 1
                                            ' Puan columns also get a slot in KanalYeri, counted
                                            ' by YY1 in column order.
                                            YY1 = YY1 + 1
                                            KanalYeri(YY1) = i

                                        Case "Sıra 1"

                                            konu(i) = "sira" & ds & "2"

                                        Case "Sıra 2"

                                            konu(i) = "sira" & ds & "3"

                                        Case "Öğrenci Cevapları"

                                            konu(i) = "OgrCev" & s

                                        Case "Doğru Cevap"

                                            konu(i) = "Dogru" & s

                                        Case "Soru Sayısı"

                                            konu(i) = "Soru Sayısı" & s

                                        Case "Boş"

                                            konu(i) = "Boş" & s
                                            KanalNo(i) = 1

                                        Case Else
                                            ' The Kod_001 field scan starts at index 1 and takes
                                            ' the first field whose value equals the caption; with
                                            ' no match, konu stays "zz".
                                            For k = 1 To rst2.Fields.Count - 1
                                                If rst2.Fields(k).Value = saut(i) Then
                                                    konu(i) = rst2.Fields(k).Name
                                                    Exit For
                                                End If
                                            Next k
                                    End Select

                                Else
                                    For k = 1 To rst2.Fields.Count - 1
                                        If rst2.Fields(k).Value = saut(i) Then
                                            konu(i) = rst2.Fields(k).Name
                                            Exit For
                                        End If
                                    Next k
                                End If

                            Else
                                ' "Sıralama X" maps straight to the field "sira1X".
                                If Mid(saut(i), 1, 9) = "Sıralama " Then
                                    Basla = 10
                                    Baslik = Trim(Mid(saut(i), Basla))
                                    konu(i) = "sira1" & Baslik

                                Else
                                    If Mid(saut(i), 1, 13) = "Kod karşılığı" Then
                                        ' The code number starts at character 15, after the
                                        ' 13-character prefix and a space, so "Kod karşılığı 2"
                                        ' gives s = "2".
                                        s = Mid(saut(i), 15)

                                        ' There is no Exit For here, so when several Kod_003
                                        ' fields hold s, the last one sets konu.
                                        For k = 1 To rst3.Fields.Count - 1
                                            If rst3.Fields(k).Value = s Then

                                                Select Case s
                                                    Case "1"
                                                        Sz_01b = rst3.Fields(k).Name
                                                    Case "2"
                                                        Sz_02b = rst3.Fields(k).Name
                                                    Case "3"
                                                        Sz_03b = rst3.Fields(k).Name
                                                    Case "4"
                                                        Sz_04b = rst3.Fields(k).Name
                                                End Select

                                                konu(i) = rst3.Fields(k).Name
                                            End If
                                        Next k

                                    Else
                                        ' The remaining fixed captions map to fixed field names;
                                        ' the three totals and "Toplam Net" (field Alan24) are
                                        ' flagged numeric for the summary rows.
                                        If saut(i) = "Kitapçık" Then
                                            konu(i) = "E_KT"
                                        Else
                                            If saut(i) = "Sıra Numarası" Then
                                                konu(i) = "xxSıraNo"
                                            Else
                                                If saut(i) = "Toplam Puan" Then
                                                    konu(i) = "tt"
                                                    KanalNo(i) = 1
                                                Else
                                                    If saut(i) = "Toplam Doğru" Then
                                                        konu(i) = "TDogru"
                                                        KanalNo(i) = 1
                                                    Else
                                                        If saut(i) = "Toplam Yanlış" Then
                                                            konu(i) = "TYanlis"
                                                            KanalNo(i) = 1
                                                        Else
                                                            If saut(i) = "Toplam Net" Then
                                                                konu(i) = "Alan24"
                                                                KanalNo(i) = 1
                                                            Else
                                                                ' Any caption containing "Writing Score" is numeric
                                                                ' and recorded in KanalYeri; its field name still
                                                                ' comes from Kod_001.
                                                                If InStr(saut(i), "Writing Score") > 0 Then
                                                                    KanalNo(i) = 1
                                                                    YY1 = YY1 + 1
                                                                    KanalYeri(YY1) = i
                                                                    For k = 1 To rst2.Fields.Count - 1
                                                                        If rst2.Fields(k).Value = saut(i) Then
                                                                            konu(i) = rst2.Fields(k).Name
                                                                            Exit For
                                                                        End If
                                                                    Next k

                                                                Else
                                                                    For k = 1 To rst2.Fields.Count - 1
                                                                        If rst2.Fields(k).Value = saut(i) Then
                                                                            konu(i) = rst2.Fields(k).Name
                                                                            Exit For
                                                                        End If
                                                                    Next k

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
                            ' SonSutun ends as the highest used column; with no used captions it
                            ' stays 0.
                            SonSutun = i
                        End If
                    End If
                    i = i + 1
                Loop While i <= 99

            Else
                MsgBox(DilKarsiligi(177))
                Db.Close()
                Exit Sub
            End If

            ' Baslik is overwritten here with the layout's ListeAdi.
            Baslik = .Fields("ListeAdi").Value
        End With
        excel = Nothing
        i = 1
        Do While i <= 26
            ' Builds A1-style column letters for columns 1..104: 1 is "A", 27 is "AA", 53 is "BA"
            ' and 104 is "CZ".
            Sutunlar(i) = Chr(64 + i)
            Sutunlar(i + 26) = "A" + Chr(64 + i)
            Sutunlar(i + 52) = "B" + Chr(64 + i)
            Sutunlar(i + 78) = "C" + Chr(64 + i)
            i = i + 1
        Loop


        ' Without SinavNo the answer key cannot be read, so the export stops here.
        If SinavNo = "" Then
            MsgBox(DilKarsiligi(178))
            Db.Close()
            Exit Sub
        End If

        'Sinav var ise Excel oluşturuyor

        Err.Clear()
        If Err.Number > 0 Then
            MsgBox(DilKarsiligi(170))
        Else

            SayfaAdi = Dersane_Adi
            Tarih = SinavTarihi

            ' Excel is late-bound and shown right away, so rows appear as they are written.
            excel = CreateObject("Excel.Application")
            excel.Visible = True

            xwb = excel.Workbooks.Add
            xSheet = xwb.ActiveSheet
            ' The sheet takes its name from Dersane_Adi.
            xSheet.Name = SayfaAdi

            With xSheet.PageSetup
                .LeftMargin = 27
                .RightMargin = 27
                .TopMargin = 27
                .BottomMargin = 27
            End With
            QQ = 0
            OO = 0
            OO1 = ""

            ' Writes row-6 headers and merges row-5 cells over each run of adjacent "Ders NN"
            ' columns that share the lesson name Dersimiz(1, NN). OO is the run's first column,
            ' OO1 its lesson name and QQ its length. If columns 3-5 share one name and column 6
            ' has another, then at i = 6 cells C5:E5 are merged and titled, and a new run starts
            ' at 6.
            For i = 0 To SonSutun
                If Not konu(i) = "" Then
                    xSheet.Cells(KanalSay - 1, i).Value = Ders(i)

                    If Mid(saut(i), 1, 5) = "Ders " Then

                        s = Mid(saut(i), 6, 2)
                        If Val(s) > 0 Then
                            If OO1 = "" Then
                                OO1 = Dersimiz(1, Val(s))
                            End If

                            QQ = QQ + 1

                            If QQ = 1 Then
                                OO = i
                            End If

                            If i > 0 Then
                                If OO1 = Dersimiz(1, Val(s)) Then

                                ElseIf OO <> 0 Then
                                    ' Closes the previous lesson's run, which ends in the column
                                    ' just before this one.
                                    xSheet.Range(xSheet.Cells(KanalSay - 2, OO), xSheet.Cells(KanalSay - 2, i - 1)).Merge
                                    xSheet.Cells(KanalSay - 2, OO).Value = OO1
                                    xSheet.Cells(KanalSay - 2, OO).HorizontalAlignment = -4108
                                    OO1 = Dersimiz(1, Val(s))
                                    QQ = 1
                                    OO = i
                                End If
                            End If

                        Else
                            ' A "Ders" caption whose number is 0 ends any open run without
                            ' starting a new one.
                            If OO1 <> "" Then

                                If OO <> 0 Then

                                    xSheet.Range(xSheet.Cells(KanalSay - 2, OO), xSheet.Cells(KanalSay - 2, i - 1)).Merge
                                    xSheet.Cells(KanalSay - 2, OO).Value = OO1
                                    xSheet.Cells(KanalSay - 2, OO).HorizontalAlignment = -4108
                                End If
                            End If
                            OO1 = ""
                            QQ = 0
                        End If
                    Else

                        ' Any other caption closes the open run, so a lesson title never spans a
                        ' non-lesson column.
                        If OO1 <> "" Then

                            If OO <> 0 Then

                                xSheet.Range(xSheet.Cells(KanalSay - 2, OO), xSheet.Cells(KanalSay - 2, i - 1)).Merge
                                xSheet.Cells(KanalSay - 2, OO).Value = OO1
                                xSheet.Cells(KanalSay - 2, OO).HorizontalAlignment = -4108
                                OO = i

                            End If

                        End If
                        OO1 = ""
                        QQ = 0

                    End If
                End If

            Next

            ' The column right after the last used one holds each record's rezerve5 value.
            xSheet.Cells(KanalSay - 2, SonSutun + 1).Value = DilKarsiligi(16) + " / " + DilKarsiligi(33)
            ' After the For loop, i equals SonSutun + 1, so this merge closes a run that reaches
            ' the last used column.
            If Not OO1 = "" Then

                If OO <> 0 Then
                    xSheet.Range(xSheet.Cells(KanalSay - 2, OO), xSheet.Cells(KanalSay - 2, i - 1)).Merge
                    xSheet.Cells(KanalSay - 2, OO).Value = OO1
                    xSheet.Cells(KanalSay - 2, OO).HorizontalAlignment = -4108
                End If
            End If

            ' b is the next data row; it moves down one row per exported record.
            b = 7 'Excel'de verilerin başlangıç satırı

            'Kanallar yükleniyor
            x1 = ""
            x2 = ""
            x3 = ""
            Qs1 = ""

            ' Each of the four combo boxes takes the field name of the first column whose caption
            ' equals its text. x2 is reused below as scratch text for booklet values, so this
            ' value is lost at the first booklet column.
            If Combo2.Text = "" Then

            Else
                For i = 1 To 99
                    If Combo2.Text = saut(i) Then
                        x1 = konu(i)
                        Exit For
                    End If
                Next i
            End If

            If ComboBox2.Text = "" Then

            Else
                For i = 1 To 99
                    If ComboBox2.Text = saut(i) Then
                        x2 = konu(i)
                        Exit For
                    End If
                Next i
            End If

            If ComboBox3.Text = "" Then

            Else
                For i = 1 To 99
                    If ComboBox3.Text = saut(i) Then
                        x3 = konu(i)
                        Exit For
                    End If
                Next i
            End If

            If ComboBox4.Text = "" Then

            Else
                For i = 1 To 99
                    If ComboBox4.Text = saut(i) Then
                        Qs1 = konu(i)
                        Exit For
                    End If
                Next i
            End If

            Olsay = 0
            With rst4
                If (.EOF And .BOF) = False Then
                    .MoveFirst()
                    ' Moving to the last record makes RecordCount the full count for the progress
                    ' label; the cursor then goes back to the start.
                    .MoveLast(0)
                    Toplamsoru = .RecordCount
                    .MoveFirst()
                    Do While Not .EOF
                        ' Duracak is set to False at the start; DoEvents lets form events run
                        ' between records, so a handler that sets Duracak ends the loop early.
                        If Duracak Then Exit Do
                        Application.DoEvents()
                        ' DogY(n) is the question count Dersimiz(2, n) minus correct plus wrong
                        ' for lesson n, and stays 0 if either field is null. With 40 questions, 25
                        ' correct and 10 wrong it is 5, written to that lesson's "Boş" column.
                        Dim DogY(12) As Integer
                        For i = 1 To 12
                            DogY(i) = 0
                            If Not IsDBNull(.Fields("DersDog" & i.ToString).Value) Then
                                If Not IsDBNull(.Fields("DersYan" & i.ToString).Value) Then
                                    DogY(i) = Dersimiz(2, i) - (.Fields("DersDog" & i.ToString).Value + .Fields("DersYan" & i.ToString).Value)
                                End If
                            End If
                        Next
                        Olsay += 1
                        Me.Label7.Text = Olsay.ToString + " / " + Toplamsoru.ToString()
                        Me.Label7.Refresh()
                        For i = 1 To SonSutun
                            If Not konu(i) = "" Then
                                If konu(i) = "E_KT" Then
                                    'Kitapçık bölümü
                                    If Trim(.Fields(konu(i)).Value) = "" Then
                                        xSheet.Cells(b, i).Value = "AB"
                                    Else
                                        x2 = ""
                                        x2 = .Fields(konu(i)).Value
                                        If Asc(Trim(x2)) > 74 Then
                                            x2 = "D-" & Chr(Asc(Trim(x2)) - 10)
                                        End If
                                        xSheet.Cells(b, i).Value = x2
                                    End If

                                    'Kitapçık bölümü bitti
                                Else
                                    If Mid(saut(i), 1, 13) = "Kod karşılığı" Then
                                        s = Mid(saut(i), 15)
                                        ' Coded values are translated through the table "Kod_10" +
                                        ' s, so "Kod karşılığı 2" uses "Kod_102"; an empty result
                                        ' is shown as message 206.
                                        Dim Karsilik As String = Kod_Kar("Kod_10" + s, .Fields(konu(i)).Value)
                                        If Karsilik = "" Or IsNothing(Karsilik) Then Karsilik = DilKarsiligi(206)
                                        xSheet.Cells(b, i).Value = Karsilik
                                    Else
                                        If konu(i) = "xxSıraNo" Then
                                            ' The first data row, 7, gets sequence number 1.
                                            xSheet.Cells(b, i).Value = b - 6
                                        Else
                                            ' Only the exact caption "Writing Score" lands here;
                                            ' null or blank scores are shown as "0" with two
                                            ' decimals.
                                            If saut(i) = "Writing Score" Then
                                                If Not IsDBNull(.Fields(konu(i)).Value) Then
                                                    If Trim(.Fields(konu(i)).Value) = "" Then

                                                        xSheet.Cells(b, i).Value = "0"
                                                    Else
                                                        xSheet.Cells(b, i).Value = .Fields(konu(i)).Value
                                                    End If
                                                Else
                                                    xSheet.Cells(b, i).Value = "0"

                                                End If
                                                xSheet.Cells(b, i).NumberFormat = "#0.00"
                                            Else
                                                ' Most columns default to text format; the substring
                                                ' checks below then override it in order, so any
                                                ' field name containing "Puan", "Dog", "Yan" or
                                                ' "Net" gets a numeric format, "TDogru" included.
                                                If konu(i) = "Alan24" Or konu(i) = "tt" Then
                                                    xSheet.Cells(b, i).NumberFormat = "0.00"
                                                Else
                                                    xSheet.Cells(b, i).NumberFormat = "@"
                                                End If
                                                If InStr(konu(i), "Puan") > 0 Then
                                                    xSheet.Cells(b, i).NumberFormat = "0.00"
                                                    s = Mid(saut(i), 6, 2)
                                                    ' A zero Dersimiz(4, n) means no threshold, so the
                                                    ' cell is left uncoloured; otherwise a score below
                                                    ' it gets colour index 3 and any other score gets
                                                    ' 10.
                                                    If Dersimiz(4, Val(s)) = 0 Then

                                                    Else
                                                        If Dersimiz(4, Val(s)) > .Fields(konu(i)).Value Then
                                                            xSheet.Cells(b, i).Interior.ColorIndex = 3
                                                        Else
                                                            xSheet.Cells(b, i).Interior.ColorIndex = 10
                                                        End If
                                                    End If

                                                End If
                                                If InStr(konu(i), "Dog") > 0 Then
                                                    xSheet.Cells(b, i).NumberFormat = "0"
                                                End If
                                                If InStr(konu(i), "Yan") > 0 Then
                                                    xSheet.Cells(b, i).NumberFormat = "0"
                                                End If
                                                If InStr(konu(i), "Net") > 0 Then
                                                    xSheet.Cells(b, i).NumberFormat = "0.00"
                                                End If
                                                If InStr(konu(i), "Soru Sayısı") > 0 Then
                                                    s = Mid(saut(i), 6, 2)
                                                    ' The question count comes from Dersimiz for the
                                                    ' lesson, not from the record.
                                                    xSheet.Cells(b, i).Value = Dersimiz(2, CInt(s))
                                                    xSheet.Cells(b, i).NumberFormat = "0"
                                                Else
                                                    If InStr(konu(i), "Boş") > 0 Then

                                                        s = Mid(saut(i), 6, 2)
                                                        xSheet.Cells(b, i).Value = DogY(CInt(s))
                                                        xSheet.Cells(b, i).NumberFormat = "0"

                                                    Else

                                                        ' "zz" columns have no field to read, and a null
                                                        ' field leaves the cell empty.
                                                        If Not konu(i) = "zz" Then
                                                            If Not IsDBNull(.Fields(konu(i)).Value) Then
                                                                xSheet.Cells(b, i).Value = .Fields(konu(i)).Value

                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Next i
                        xSheet.Cells(b, SonSutun + 1).Value = .Fields("rezerve5").Value
                        b = b + 1
                        If Demomu = 1 Then
                            ' In demo mode the loop stops after row 16 is written, which is 10
                            ' data rows.
                            If b > 16 Then Exit Do
                        End If

                        .MoveNext()
                    Loop

                    Label7.Text = DilKarsiligi(109)
                    Label7.Refresh()

                End If

            End With
            If Not CheckBox1.Checked Then
                ' Unless CheckBox1 is ticked, borders run from column A, row 5 (the lesson-title
                ' row), to the rezerve5 column of the last data row.
                xSheet.Range("A" + Trim(Str(KanalSay - 2)) + ":" + Sutunlar(SonSutun + 1) + Trim(Str(b - 1))).Borders.LineStyle = 1
            End If
            xSheet.Range(xSheet.Cells(1, 1), xSheet.Cells(1, SonSutun)).Merge
            xSheet.Cells(1, 1).Value = DilKarsiligi(187) + " " + xAciklama

            xSheet.Cells(1, 1).Font.Bold = True

            xSheet.Range(xSheet.Cells(4, 1), xSheet.Cells(4, SonSutun)).Merge

            ' Row 4 shows Olsay, the number of records actually written, which can be below the
            ' query count if the loop stopped early.
            xSheet.Cells(4, 1).Value = DilKarsiligi(190) + " " + Trim(Str(Olsay))
            xSheet.Cells(4, 1).Font.Bold = True

            ' The summary rows reach each formula range back to the data block with a fixed offset
            ' from b. With data in rows 7-20: AVERAGE at 21 uses 7:20, STDEV at 22 uses 7:b-2, the
            ' ratio at 23 is row 22 over row 21 times 100, MIN at 24 uses 7:b-4 and MAX at 25 uses
            ' 7:b-5.
            If CheckBox3.Checked Then
                xSheet.Cells(b, 1).Value = DilKarsiligi(191)
                For i = 1 To 100
                    If KanalNo(i) = 1 Then

                        xSheet.Cells(b, i).Formula = "=AVERAGE(" + Sutunlar(i) + Trim(Str(KanalSay)) + ":" + Sutunlar(i) + Trim(Str(b - 1)) + ")"
                        xSheet.Cells(b, i).NumberFormat = "#0.00"
                    End If
                Next i
                b = b + 1

                ' The STDEV, ratio, MIN and MAX rows are only written when the average row is.
                If CheckBox4.Checked Then
                    xSheet.Cells(b, 1).Value = DilKarsiligi(192)
                    For i = 1 To 100
                        If KanalNo(i) = 1 Then

                            xSheet.Cells(b, i).Formula = "=STDEV(" + Sutunlar(i) + Trim(Str(KanalSay)) + ":" + Sutunlar(i) + Trim(Str(b - 2)) + ")"
                            xSheet.Cells(b, i).NumberFormat = "#0.00"
                        End If
                    Next i
                    b = b + 1
                    xSheet.Cells(b, 1).Value = DilKarsiligi(193)
                    For i = 1 To 100
                        If KanalNo(i) = 1 Then
                            ' A zero average writes "0" instead of a formula that would divide by
                            ' zero.
                            If xSheet.Cells(b - 2, i).Value = 0 Then
                                xSheet.Cells(b, i).Value = "0"
                            Else
                                xSheet.Cells(b, i).Formula = "=(" + Sutunlar(i) + Trim(Str(b - 1)) + "/" + Sutunlar(i) + Trim(Str(b - 2)) + ")*100"
                            End If

                            xSheet.Cells(b, i).NumberFormat = "#0.00"
                        End If
                    Next i

                    b = b + 1

                    xSheet.Cells(b, 1).Value = DilKarsiligi(194)
                    For i = 1 To 100
                        If KanalNo(i) = 1 Then

                            xSheet.Cells(b, i).Formula = "=MIN(" + Sutunlar(i) + Trim(Str(KanalSay)) + ":" + Sutunlar(i) + Trim(Str(b - 4)) + ")"
                            xSheet.Cells(b, i).NumberFormat = "#0.00"
                        End If
                    Next i
                    b = b + 1

                    xSheet.Cells(b, 1).Value = DilKarsiligi(195)
                    For i = 1 To 100
                        If KanalNo(i) = 1 Then

                            xSheet.Cells(b, i).Formula = "=MAX(" + Sutunlar(i) + Trim(Str(KanalSay)) + ":" + Sutunlar(i) + Trim(Str(b - 5)) + ")"
                            xSheet.Cells(b, i).NumberFormat = "#0.00"
                        End If
                    Next i
                End If
            End If

            If Not CheckBox2.Checked Then

                ' SonSutun moves two columns right, past the rezerve5 column, so the key uses
                ' columns SonSutun and SonSutun + 1. The autofit below then reaches the key's
                ' last column.
                SonSutun = SonSutun + 2

                ' The key header fills rows 2-3, and the key lists each lesson name followed by
                ' one row per booklet letter.
                xSheet.Range(xSheet.Cells(2, SonSutun), xSheet.Cells(2, SonSutun + 1)).Merge
                xSheet.Cells(2, SonSutun).Value = DilKarsiligi(196)
                xSheet.Cells(3, SonSutun).Value = "Kitapçık"

                xSheet.Cells(3, SonSutun + 1).Value = "Cevaplar"

                b = 4 'Excel'de verilerin başlangıç satırı

                ' rsCevap is opened on the Cevap rows for SinavNo, with any quote in it doubled.
                rsCevap = dbsOss.OpenRecordset("Select * from Cevap where S_No='" + Replace(SinavNo & "", "'", "''") + "'")

                Dim Soz_adib As String
                Dim chac As String
                For i = 1 To ToplamDersSay
                    xSheet.Cells(b, SonSutun).Value = Dersimiz(1, i)
                    b = b + 1
                    For k = 1 To 8

                        Soz_adib = "Sozel"
                        If i < 10 Then
                            Soz_adib = "Sozel0"
                        End If
                        chac = Chr(64 + k)
                        ' Builds the field name from a two-digit lesson number and booklet letter:
                        ' lesson 3, k = 2 gives "Sozel03_B", and lesson 12 gives "Sozel12_B".
                        Soz_adib = Soz_adib & Trim(Str(i)) & "_" & chac

                        ' Null or blank answer strings add no row for that booklet.
                        If IsDBNull(rsCevap.Fields(Soz_adib).Value) Then

                        Else
                            If Trim(rsCevap.Fields(Soz_adib).Value) = "" Then

                            Else
                                xSheet.Cells(b, SonSutun).Value = chac
                                xSheet.Cells(b, SonSutun + 1).Value = rsCevap.Fields(Soz_adib).Value
                                b = b + 1

                            End If
                        End If

                    Next k
                Next i
                ' After the key is written, rsCevap is reassigned to the whole Cevap table instead
                ' of staying on the filtered rows.
                rsCevap = dbsOss.OpenRecordset("Cevap")
            End If


            ' Autofit reaches one column past SonSutun, which covers the rezerve5 column or, after
            ' the shift above, the key's answer column.
            xSheet.columns("A:" + Sutunlar(SonSutun + 1)).entirecolumn.autofit()
        End If

        excel.Visible = True
        ' Excel is left open and handed to the user; only the references here are released and the
        ' database is closed.
        excel.UserControl = True

        x = Nothing

        excel = Nothing
        xwb = Nothing
        xSheet = Nothing
        rst4 = Nothing
        rst = Nothing
        Db.Close()

    End Sub

End Class
