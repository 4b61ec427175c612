' Builds a printable Excel report card for each student in the selected exam, reading results from
' an Access database through DAO. It first reads the Kod_002 row picked in List3 and maps the
' caption in each AlanNN column to a field name of the oss result table. Fixed text patterns
' handle most captions, and the Kod_001 and Kod_003 rows handle the rest. That mapping turns the
' four sort combo boxes into an ORDER BY on the result table. Each record in the text-box range
' then gets a block of rows with identity, total score, ranks, counts and a per-lesson table,
' followed by a page break. SinavNo, SinavDosyaAdi, Dersimiz, Sutunlar and Duracak are form state
' shared with the rest of the class.
Imports DAO  ''  Access veritabanı ile çalışmak için  Proje Özellikleri->Başvurular->com->Microsoft Office Access 11.0 Nesne Kitaplığı Eklenmelidir.

Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button14 handler that does all the work inline. It reports problems only through message
    ''' boxes and, at the end, leaves Excel open and under the user's control.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        ''sinav_sonuc
        On Error Resume Next
        Dim DersSirasi As Integer
        Dim Satir As Long
        Dim DersaneAdi, SınavTarih As String
        Dim i, j As Integer
        Dim objApp, objWorkBook, sheet, yyy As Object

        ' Each array has slots 0 to 100, and only 1 to 99 are filled later. BaslikAd holds the
        ' caption of column AlanNN, BaslikDeger the result-table field it maps to, and
        ' BaslikDegerAsil the caption with any "Ders NN " prefix removed.
        Dim BaslikAd(100), BaslikDeger(100), BaslikDegerAsil(100) As String
        For i = 1 To 100
            BaslikAd(i) = ""
            BaslikDeger(i) = ""
            BaslikDegerAsil(i) = ""
        Next i

        Dim Yer1Sira, Yer2Sira, Yer3Sira, Yer4Sira As String
        Dim BasvuruSayisi, Baslangic As Integer
        Dim DersKismi, DersNo As String
        Dim ds As DAO.Database
        Dim rs3, rs4, rs5, rs2 As DAO.Recordset
        Dim Kod1Alan As String = ""
        Dim Kod2Alan As String = ""
        Dim Kod3Alan As String = ""
        Dim Kod4Alan As String = ""
        Dim Sutun, DersAdi, Yer4 As String

        ' Cleared before the long record loop. If the flag becomes True while DoEvents runs, the
        ' loop stops after the current record.
        Duracak = False

        ds = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        ' Opened once up front only to confirm the result table exists. When SinavNo names no
        ' table, the failed call leaves rs2 as Nothing, which the next check catches.
        rs2 = ds.OpenRecordset("select * from oss" + SinavNo)  ''sınavların olduğu tablo
        If IsNothing(rs2) = True Then
            MsgBox(DilKarsiligi(170))  ''Sonuç tablosu yok.
            ds.Close()
            Exit Sub
        End If

        Dim Ders_Sec As String

        ' Takes the first two characters of the list entry as a number and strips the leading
        ' zero. For example, "07 Deneme" gives Val 7, Str " 7" and Trim "7", which matches
        ' Sec_Kod. Text with no leading digits becomes "0".
        Ders_Sec = Trim(Str(Val(Mid(List3.Text, 1, 2))))
        ' rs3 is the caption row for the chosen list. rs4 and rs5 are rows keyed by SinavTipNo,
        ' whose field values are captions and whose field names are result-table column names.
        ' Single quotes are doubled so the value stays inside the SQL string literal.
        rs3 = ds.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" & Ders_Sec & "'")
        rs4 = ds.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")
        rs5 = ds.OpenRecordset("select * from [Kod_003] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")

        Dim Satir_Kitapcik, Yer, Basla, Bitir, Baslik_No, KayitSayisi As Integer
        Dim Yor As String

        With rs3
            If Not (.EOF And .BOF) Then
                .MoveFirst()

                Dim OgrSayisi As Integer
                OgrSayisi = 0
                ' Every column Alan01 to Alan99 is examined, and null or "0" columns are skipped.
                ' A column that matches no rule keeps the "zz" placeholder, so a combo box
                ' choosing it later sorts on a field name that the AlanVarmi check can reject.
                For i = 1 To 99 'soru numarası belli olmadığından 100'e kadar git

                    BaslikDeger(i) = "zz"      'Bulamadım varsayımı-sahte atama

                    ' Builds a two-digit column name, so i = 7 becomes "Alan07" and i = 12 becomes
                    ' "Alan12".
                    Sutun = Trim(Str(i))
                    If Len(Sutun) = 1 Then Sutun = "0" & Sutun
                    Sutun = "Alan" & Sutun
                    If Not System.DBNull.Value.Equals(.Fields(Sutun).Value) Then
                        If .Fields(Sutun).Value = "0" Then
                        Else
                            BaslikAd(i) = .Fields(Sutun).Value
                            BaslikDegerAsil(i) = BaslikAd(i)
                            ' "Ders N X" captions: the number is read from positions 6 and 7 and
                            ' the kind from position 8 on. For "Ders 3 Puan", DersNo is "3" and
                            ' DersKismi is "Puan", which gives "DersPuan3", the same name the
                            ' report later reads as "DersPuan" & 3.
                            If Mid(BaslikAd(i), 1, 5) = "Ders " Then  '"Ders " var mı?
                                Baslangic = 8
                                DersKismi = Trim(Mid(BaslikAd(i), Baslangic))      ''"Ders " metninin arkasındaki bölümü al
                                DersNo = Trim(Mid(BaslikAd(i), 6, 2))  ''Ders numarasını al
                                If Val(DersNo) > 0 Then
                                    BaslikDegerAsil(i) = DersKismi  ''Ders adını atama
                                    Select Case DersKismi
                                        Case "Doğru"
                                            BaslikDeger(i) = "DersDog" & DersNo
                                        Case "Yanlış"
                                            BaslikDeger(i) = "DersYan" & DersNo
                                        Case "Net"
                                            BaslikDeger(i) = "DersNet" & DersNo
                                        Case "Puan"
                                            BaslikDeger(i) = "DersPuan" & DersNo
                                            ' Counts captions that carry a lesson score. "Writing
                                            ' Score" captions below add to the same counter.
                                            OgrSayisi = OgrSayisi + 1

                                        ' The "Sıra 1" and "Sıra 2" kinds assign nothing, so their
                                        ' columns keep "zz".
                                        Case "Sıra 1"

                                        Case "Sıra 2"

                                        Case "Öğrenci Cevapları"
                                            BaslikDeger(i) = "OgrCev" & DersNo

                                        Case "Doğru Cevap"
                                            BaslikDeger(i) = "Dogru" & DersNo
                                        Case "Soru Sayısı"
                                            BaslikDeger(i) = "Soru Sayısı" & DersNo
                                        Case "Boş"
                                            BaslikDeger(i) = "Boş" & DersNo

                                        Case Else
                                            ' Any other kind is resolved by scanning the Kod_001
                                            ' row from field index 1 and taking the name of the
                                            ' first field whose value equals the full caption.
                                            ' Without a match the value stays "zz".
                                            For j = 1 To rs4.Fields.Count - 1
                                                If rs4.Fields(j).Value = BaslikAd(i) Then
                                                    BaslikDeger(i) = rs4.Fields(j).Name
                                                    Exit For
                                                End If
                                            Next j
                                    End Select
                                Else  ''ders numarası bulunamadı
                                    ' A "Ders " caption whose number part is not a positive number
                                    ' falls back to the same Kod_001 caption lookup.
                                    For j = 1 To rs4.Fields.Count - 1
                                        If rs4.Fields(j).Value = BaslikAd(i) Then
                                            BaslikDeger(i) = rs4.Fields(j).Name
                                            Exit For
                                        End If
                                    Next j

                                End If

                            ElseIf Mid(BaslikAd(i), 1, 9) = "Sıralama " Then
                                ' "Sıralama " is nine characters, so the rest starts at position
                                ' 10. "Sıralama 3" becomes "sira13", which is the class-rank field
                                ' read later for the overall ranking row.
                                Baslangic = 10
                                DersKismi = Trim(Mid(BaslikAd(i), Baslangic))
                                BaslikDeger(i) = "sira1" & DersKismi
                            ElseIf Mid(BaslikAd(i), 1, 13) = "Kod karşılığı" Then
                                ' The digit after "Kod karşılığı " starts at position 15. Every
                                ' Kod_003 field whose value equals that digit is visited with no
                                ' early exit, so when several fields match, the last one fills
                                ' both KodNAlan and BaslikDeger.
                                DersNo = Mid(BaslikAd(i), 15)
                                For j = 1 To rs5.Fields.Count - 1
                                    If rs5.Fields(j).Value = DersNo Then
                                        Select Case DersNo
                                            Case "1"
                                                Kod1Alan = rs5.Fields(j).Name
                                            Case "2"
                                                Kod2Alan = rs5.Fields(j).Name
                                            Case "3"
                                                Kod3Alan = rs5.Fields(j).Name
                                            Case "4"
                                                Kod4Alan = rs5.Fields(j).Name
                                        End Select
                                        BaslikDeger(i) = rs5.Fields(j).Name
                                    End If
                                Next j
                            ElseIf BaslikAd(i) = "Kitapçık" Then
                                BaslikDeger(i) = "E_KT"
                            ElseIf BaslikAd(i) = "Sıra Numarası" Then
                                BaslikDeger(i) = "xxSıraNo"
                            ElseIf BaslikAd(i) = "Toplam Puan" Then
                                BaslikDeger(i) = "toppuan"
                            ElseIf InStr(BaslikAd(i), "Writing Score") > 0 Then
                                ' Any caption containing "Writing Score" counts as a scored
                                ' column, and its field name still comes from the Kod_001 lookup.
                                OgrSayisi = OgrSayisi + 1
                                For j = 1 To rs4.Fields.Count - 1
                                    If rs4.Fields(j).Value = BaslikAd(i) Then
                                        BaslikDeger(i) = rs4.Fields(j).Name
                                        Exit For
                                    End If
                                Next j

                            Else
                                For j = 1 To rs4.Fields.Count - 1
                                    If rs4.Fields(j).Value = BaslikAd(i) Then
                                        BaslikDeger(i) = rs4.Fields(j).Name
                                        Exit For
                                    End If
                                Next j
                            End If
                            ' Ends up as the index of the last non-empty, non-"0" caption column.
                            BasvuruSayisi = i
                        End If
                    End If
                Next i
            Else
                MsgBox(DilKarsiligi(177)) ''Sınav Sonucu Bulunamadı.
                ds.Close()
                Exit Sub
            End If
            ' Read only when rs3 had a row, because the empty case has already closed the database
            ' and returned.
            DersAdi = .Fields("ListeAdi").Value
        End With
        objApp = Nothing

        ' Fills Sutunlar with spreadsheet column letters: 1 to 26 get A to Z, 27 to 52 get AA to
        ' AZ, and 53 to 78 get BA to BZ. For example, i = 3 sets "C", "AC" and "BC" at slots 3, 29
        ' and 55.
        For i = 1 To 26
            Sutunlar(i) = Mid("ABCDEFGHIJKLMNOPQRSTUVWXYZ", i, 1)
            Sutunlar(i + 26) = "A" & Mid("ABCDEFGHIJKLMNOPQRSTUVWXYZ", i, 1)
            Sutunlar(i + 52) = "B" & Mid("ABCDEFGHIJKLMNOPQRSTUVWXYZ", i, 1)
        Next i

        ' Without an exam number there is no table to report on, so it stops before Excel is
        ' started.
        If SinavNo = "" Then
            MsgBox(DilKarsiligi(178)) ''Önce Sınav Seçmelisiniz.
            ds.Close()
            Exit Sub
        End If

        Err.Clear()
        If Err.Number > 0 Then
            MsgBox(DilKarsiligi(170))
            '' Sonuç tablosu bulunamadı.
        Else

            DersaneAdi = Dersane_Adi

            SınavTarih = SinavTarihi

            ' Late-bound Excel automation, so every member is resolved at run time. The workbook's
            ' active sheet is named after the course name held in Dersane_Adi.
            objApp = CreateObject("Excel.Application") ''Excel nesnesini başlat
            objApp.Visible = True ''Excel'in görünür olmasını sağla.
            objWorkBook = objApp.Workbooks.Add()
            sheet = objWorkBook.ActiveSheet
            sheet.Name = DersaneAdi
            ' PageSetup margins are in points, so the top margin is 20 × 12 = 240 points.
            With sheet.PageSetup
                .LeftMargin = 86
                .RightMargin = 1.9
                .TopMargin = 20 * 12
                .BottomMargin = 27
            End With

            Satir_Kitapcik = 1
            Satir_Kitapcik = 1

            Yer1Sira = ""
            Yer2Sira = ""
            Yer3Sira = ""
            Yer4Sira = ""
            ' Each of the four sort boxes is matched to the first caption equal to its text, and
            ' the mapped field name goes into Yer1Sira to Yer4Sira. An empty box leaves its key
            ' "".
            If Combo2.Text = "" Then GoTo Atla1
            For i = 1 To 99
                If Combo2.Text = BaslikAd(i) Then
                    Yer1Sira = BaslikDeger(i)
                    Exit For
                End If
            Next i
Atla1:


            If ComboBox2.Text = "" Then GoTo Atla2
            For i = 1 To 99
                If ComboBox2.Text = BaslikAd(i) Then
                    Yer2Sira = BaslikDeger(i)
                    Exit For
                End If
            Next i
Atla2:

            If ComboBox3.Text = "" Then GoTo Atla3
            For i = 1 To 99
                If ComboBox3.Text = BaslikAd(i) Then
                    Yer3Sira = BaslikDeger(i)
                    Exit For
                End If
            Next i
Atla3:

            If ComboBox4.Text = "" Then GoTo Atla4
            For i = 1 To 99
                If ComboBox4.Text = BaslikAd(i) Then
                    Yer4Sira = BaslikDeger(i)
                    Exit For
                End If
            Next i
Atla4:

            rs2 = ds.OpenRecordset("select * from oss" + SinavNo)  ''sınavların olduğu tablo
            ' Keys two to four are cleared when AlanVarmi rejects them for the result table.
            ' Yer1Sira gets no such check.
            If Not AlanVarmi(rs2, Yer2Sira) Then Yer2Sira = ""
            If Not AlanVarmi(rs2, Yer3Sira) Then Yer3Sira = ""
            If Not AlanVarmi(rs2, Yer4Sira) Then Yer4Sira = ""
            ' Sort keys are used only up to the first empty one. If Yer1Sira is set but Yer2Sira
            ' is empty, only Yer1Sira is used, and anything in Yer3Sira or Yer4Sira is ignored.
            ' With no first key, the table is read in its stored order.
            If Yer1Sira = "" Then
                rs2 = ds.OpenRecordset("select * from oss" + SinavNo)  ''sınavların olduğu tablo
            ElseIf Yer2Sira = "" Then
                If RadioButton2.Checked Then
                    rs2 = ds.OpenRecordset("select * from oss" + SinavNo + " order by " + Yer1Sira + " DESC")
                Else
                    rs2 = ds.OpenRecordset("select * from oss" + SinavNo + " order by " + Yer1Sira)
                End If
            ElseIf Yer3Sira = "" Then
                If RadioButton2.Checked Then
                    ' In SQL, DESC applies only to the column just before it. With keys toppuan
                    ' and Alan05 and RadioButton2 checked, rows sort by toppuan ascending and then
                    ' by Alan05 descending.
                    rs2 = ds.OpenRecordset("select * from oss" + SinavNo + " order by " + Yer1Sira + ", " + Yer2Sira + " DESC")
                Else
                    rs2 = ds.OpenRecordset("select * from oss" + SinavNo + " order by " + Yer1Sira + ", " + Yer2Sira)
                End If
            ElseIf Yer4Sira = "" Then
                If RadioButton2.Checked Then
                    rs2 = ds.OpenRecordset("select * from oss" + SinavNo + " order by " + Yer1Sira + ", " + Yer2Sira + ", " + Yer3Sira + " DESC")
                Else
                    rs2 = ds.OpenRecordset("select * from oss" + SinavNo + " order by " + Yer1Sira + ", " + Yer2Sira + ", " + Yer3Sira)
                End If
            Else
                If RadioButton2.Checked Then
                    rs2 = ds.OpenRecordset("select * from oss" + SinavNo + " order by " + Yer1Sira + ", " + Yer2Sira + ", " + Yer3Sira + ", " + Yer4Sira + " DESC")
                Else
                    rs2 = ds.OpenRecordset("select * from oss" + SinavNo + " order by " + Yer1Sira + ", " + Yer2Sira + ", " + Yer3Sira + ", " + Yer4Sira)
                End If

            End If


            Satir = 1
            Yer = 0
            KayitSayisi = 0
            ' Setting ColumnWidth on one cell sizes its whole column. Columns A to H are fixed
            ' here, once for the whole sheet.
            sheet.Cells(1, 1).ColumnWidth = 16.57
            sheet.Cells(1, 2).ColumnWidth = 6.71
            sheet.Cells(1, 3).ColumnWidth = 5.86
            sheet.Cells(1, 4).ColumnWidth = 6
            sheet.Cells(1, 5).ColumnWidth = 4.57
            sheet.Cells(1, 6).ColumnWidth = 4.57
            sheet.Cells(1, 7).ColumnWidth = 4.57
            sheet.Cells(1, 8).ColumnWidth = 30.14
            With rs2
                If Not (.EOF And .BOF) Then
                    .MoveFirst()   'Öğrencinin cevaplarını veritabanından al.
                    ' In DAO, RecordCount reflects only the records visited so far, so the cursor
                    ' moves to the end before reading it and then returns to the first record.
                    .MoveLast(0)
                    KayitSayisi = .RecordCount
                    ' The print range is 1-based over the sorted order. With 40 records, an empty
                    ' TextBox3 and TextBox4 set to 100, Basla becomes 1 and Bitir becomes 40. If
                    ' Basla is greater than Bitir, every record is walked but none is printed.
                    Basla = Val(TextBox3.Text)
                    Bitir = Val(TextBox4.Text)
                    If Basla < 1 Then Basla = 1
                    If Bitir < 1 Then Bitir = KayitSayisi
                    If Bitir > KayitSayisi Then Bitir = KayitSayisi
                    .MoveFirst()

                    Do While Not .EOF
                        If Duracak = True Then Exit Do
                        ' Lets the form repaint and handle clicks during the loop. That is what
                        ' allows Duracak to change mid-run.
                        Application.DoEvents()
                        Yer = Yer + 1
                        ' Yer counts every record visited, including those outside the range, so
                        ' the progress label always runs up to the full count.
                        Label7.Text = Yer.ToString + " / " + KayitSayisi.ToString
                        Label7.Refresh()
                        ' Records outside the range jump straight to the MoveNext at a1.
                        If Not (Yer >= Basla And Yer <= Bitir) Then GoTo a1
                        Dim yanlis(12) As Integer
                        ' For lessons 1 to 12 where both counts are present, yanlis(i) is
                        ' Dersimiz(2, i) minus correct plus wrong. With 20, 12 and 5 that gives 3.
                        ' Lessons with either count missing stay 0.
                        For i = 1 To 12
                            yanlis(i) = 0
                            If Not System.DBNull.Value.Equals(.Fields("DersDog" & i.ToString).Value) Then
                                If Not System.DBNull.Value.Equals(.Fields("DersYan" & i.ToString).Value) Then
                                    yanlis(i) = Dersimiz(2, i) - (.Fields("DersDog" & i.ToString).Value + .Fields("DersYan" & i.ToString).Value)
                                End If
                            End If
                        Next i

                        Baslik_No = 3
                        Dim ds2 As Microsoft.Office.Interop.Access.Dao.Database
                        Dim rs As Microsoft.Office.Interop.Access.Dao.Recordset
                        Dim OkulSayisi, SinifSayisi As Integer
                        Dim SecDers As String

                        ' Starts one student's card. The title in xAciklama spans merged columns C
                        ' to H, and Satir keeps increasing across students, so cards stack down a
                        ' single sheet.
                        sheet.Cells(Satir, 1).RowHeight = 26.25
                        sheet.Range(sheet.Cells(Satir, 3), sheet.Cells(Satir, 8)).Merge()
                        sheet.Cells(Satir, 3).Value = xAciklama
                        sheet.Cells(Satir, 3).Font.Bold = True
                        sheet.Cells(Satir, 3).Font.Size = 18
                        sheet.Cells(Satir, 3).HorizontalAlignment = -4108   '' -4108   ortala,  -4131 sola,  -4152 sağa
                        sheet.Cells(Satir, 3).VerticalAlignment = -4108
                        Satir = Satir + 1
                        sheet.Cells(Satir, 1).RowHeight = 15
                        sheet.Cells(Satir, 1).Value = "Ad Soyad"
                        sheet.Cells(Satir, 1).Font.Size = 12
                        If Not System.DBNull.Value.Equals(.Fields("Alan01").Value) Then
                            sheet.Cells(Satir, 2).Value = .Fields("Alan01").Value
                        End If
                        sheet.Cells(Satir, 2).Font.Size = 12

                        Satir = Satir + 1
                        sheet.Cells(Satir, 1).RowHeight = 12.75
                        sheet.Cells(Satir, 8).Value = "ORTALAMA PUAN"
                        sheet.Cells(Satir, 8).Font.Size = 10
                        sheet.Cells(Satir, 8).HorizontalAlignment = -4108


                        Satir = Satir + 1
                        sheet.Cells(Satir, 1).RowHeight = 15
                        sheet.Cells(Satir, 1).Value = "Öğrenci No"
                        sheet.Cells(Satir, 1).Font.Size = 12
                        Dim Numara As Double
                        ' Passing the number through Val drops leading zeros, so "00123" is shown
                        ' as "123".
                        If Not System.DBNull.Value.Equals(.Fields("Alan03").Value) Then
                            Yer4 = "" : Yer4 = .Fields("Alan03").Value
                            Numara = Val(Yer4)
                            Yer4 = Numara.ToString
                            sheet.Cells(Satir, 2).Value = Yer4
                        End If
                        sheet.Cells(Satir, 2).Font.Size = 12
                        sheet.Cells(Satir, 2).HorizontalAlignment = -4152


                        Satir = Satir + 1
                        sheet.Cells(Satir, 1).RowHeight = 15
                        sheet.Cells(Satir, 1).Value = "Sınıf Şube"
                        sheet.Cells(Satir, 1).Font.Size = 12
                        If Not System.DBNull.Value.Equals(.Fields("Alan05").Value) Then
                            Yer4 = "" : Yer4 = .Fields("Alan05").Value
                            ' Only one leading zero is removed, so "09A" becomes "9A" and "009"
                            ' becomes "09".
                            If Mid(Yer4, 1, 1) = "0" Then
                                Yer4 = Mid(Yer4, 2)
                            End If
                            sheet.Cells(Satir, 2).Value = Yer4

                        End If
                        sheet.Cells(Satir, 2).Font.Size = 12
                        sheet.Cells(Satir, 2).HorizontalAlignment = -4152
                        ' The total score cell in column H is merged over this row and the next
                        ' two, so it lines up with the label rows beside it.
                        sheet.Range(sheet.Cells(Satir, 8), sheet.Cells(Satir + 2, 8)).Merge()
                        If Not System.DBNull.Value.Equals(.Fields("toppuan").Value) Then
                            sheet.Cells(Satir, 8).Value = .Fields("toppuan").Value
                        End If
                        sheet.Cells(Satir, 8).Font.Size = 48
                        sheet.Cells(Satir, 8).Font.Bold = True
                        sheet.Cells(Satir, 8).HorizontalAlignment = -4108
                        sheet.Cells(Satir, 8).VerticalAlignment = -4108

                        Satir = Satir + 1
                        sheet.Cells(Satir, 1).RowHeight = 12.75
                        Satir = Satir + 1
                        sheet.Cells(Satir, 8).RowHeight = 12.75
                        sheet.Cells(Satir, 1).Value = "2. SINAV"
                        sheet.Cells(Satir, 1).Font.Size = 12
                        sheet.Cells(Satir, 1).Font.Bold = True
                        If Not System.DBNull.Value.Equals(.Fields("tt").Value) Then
                            sheet.Cells(Satir, 2).Value = .Fields("tt").Value
                        End If
                        sheet.Cells(Satir, 2).Font.Size = 12
                        sheet.Cells(Satir, 2).Font.Bold = True
                        sheet.Cells(Satir, 2).HorizontalAlignment = -4152


                        Satir = Satir + 1
                        sheet.Cells(Satir, 8).RowHeight = 28
                        sheet.Range(sheet.Cells(Satir, 1), sheet.Cells(Satir, 8)).Merge()
                        sheet.Cells(Satir, 1).Font.Size = 12
                        sheet.Cells(Satir, 8).VerticalAlignment = -4108
                        If Not System.DBNull.Value.Equals(.Fields("Alan02").Value) Then
                            ' The school line shows the text Kod_Kar returns for the Alan02 value
                            ' against table Kod_101, across merged columns A to H.
                            sheet.Cells(Satir, 1).Value = Kod_Kar("Kod_101", .Fields("Alan02").Value)
                        End If

                        Satir = Satir + 1
                        sheet.Cells(Satir, 8).RowHeight = 15.75
                        sheet.Cells(Satir, 5).Value = "Sınıf"
                        sheet.Cells(Satir, 5).Font.Bold = True
                        sheet.Cells(Satir, 5).Font.Size = 12
                        sheet.Cells(Satir, 7).Value = "Okul"
                        sheet.Cells(Satir, 7).Font.Bold = True
                        sheet.Cells(Satir, 7).Font.Size = 12

                        Satir = Satir + 1
                        sheet.Cells(Satir, 8).RowHeight = 15.75
                        sheet.Range(sheet.Cells(Satir, 1), sheet.Cells(Satir, 4)).Merge()
                        sheet.Cells(Satir, 1).Value = "Öğrenci Sıralaması"
                        sheet.Cells(Satir, 1).Font.Bold = True
                        sheet.Cells(Satir, 1).Font.Size = 12

                        ' sira13 is the overall class rank and goes under the "Sınıf" header in
                        ' column 5. sira12 is the school rank and goes under "Okul" in column 7.
                        If Not System.DBNull.Value.Equals(.Fields("sira13").Value) Then

                            sheet.Cells(Satir, 5).Value = Trim(.Fields("sira13").Value.ToString) + "."
                            ' A class rank of 1, 2 or 3 adds a congratulation note in column H,
                            ' merged over three rows.
                            If .Fields("sira13").Value = "1" Or .Fields("sira13").Value = "2" Or .Fields("sira13").Value = "3" Then
                                sheet.Range(sheet.Cells(Satir, 8), sheet.Cells(Satir + 2, 8)).Merge()
                                sheet.Cells(Satir, 1).WrapText = True
                                sheet.Cells(Satir, 8).Value = "TEBRİKLER !" + vbCrLf + "BAŞARILARINIZIN DEVAMINI DİLERİZ"
                                sheet.Cells(Satir, 8).Font.Bold = True
                                sheet.Cells(Satir, 8).Font.Size = 11
                                sheet.Cells(Satir, 8).HorizontalAlignment = -4108
                                sheet.Cells(Satir, 8).VerticalAlignment = -4108
                            End If


                        End If
                        sheet.Cells(Satir, 5).Font.Size = 10
                        sheet.Cells(Satir, 5).HorizontalAlignment = -4108
                        sheet.Cells(Satir, 5).VerticalAlignment = -4108
                        If Not System.DBNull.Value.Equals(.Fields("sira12").Value) Then
                            sheet.Cells(Satir, 7).Value = Trim(.Fields("sira12").Value.ToString) + "."

                        End If
                        sheet.Cells(Satir, 7).Font.Size = 10
                        sheet.Cells(Satir, 7).HorizontalAlignment = -4108
                        sheet.Cells(Satir, 7).VerticalAlignment = -4108

                        Satir = Satir + 1
                        sheet.Cells(Satir, 8).RowHeight = 12.75

                        Satir = Satir + 1
                        sheet.Cells(Satir, 8).RowHeight = 15.75
                        sheet.Range(sheet.Cells(Satir, 1), sheet.Cells(Satir, 4)).Merge()
                        sheet.Cells(Satir, 1).Value = "Sınava Giren Öğrenci Sayısı"
                        sheet.Cells(Satir, 1).Font.Bold = True
                        sheet.Cells(Satir, 1).Font.Size = 12

                        ' A second connection is opened only for the counting queries and closed
                        ' right after, so the outer rs2 cursor is left untouched.
                        ds2 = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
                        OkulSayisi = 0
                        SinifSayisi = 0
                        ' The school count is the number of result rows with the same Alan02. The
                        ' class count also requires the same Alan05. If Alan02 is null, both
                        ' counts stay 0, and if only Alan05 is null, the class count stays 0.
                        If Not System.DBNull.Value.Equals(.Fields("Alan02").Value) Then
                            rs = ds2.OpenRecordset("Select * from oss" & SinavNo & " where Alan02='" & Replace(.Fields("Alan02").Value, "'", "''") & "'")
                            If Not rs Is Nothing Then
                                If Not (rs.EOF And rs.BOF) Then
                                    rs.MoveFirst()
                                    ' MoveLast is needed before RecordCount for the same reason as
                                    ' with rs2. An empty result keeps the count at 0.
                                    rs.MoveLast(0)
                                    OkulSayisi = rs.RecordCount
                                End If
                            End If
                            If Not System.DBNull.Value.Equals(.Fields("Alan05").Value) Then
                                rs = ds2.OpenRecordset("Select * from oss" & SinavNo & " where Alan02='" & Replace(.Fields("Alan02").Value, "'", "''") & "' and Alan05='" & Replace(.Fields("Alan05").Value, "'", "''") & "'")
                                If Not rs Is Nothing Then
                                    If Not (rs.EOF And rs.BOF) Then
                                        rs.MoveFirst()
                                        rs.MoveLast(0)
                                        SinifSayisi = rs.RecordCount
                                    End If
                                End If
                            End If
                        End If
                        rs = Nothing
                        ds2.Close()
                        ds2 = Nothing

                        sheet.Cells(Satir, 5).Value = SinifSayisi
                        sheet.Cells(Satir, 5).Font.Size = 10
                        sheet.Cells(Satir, 7).Value = OkulSayisi
                        sheet.Cells(Satir, 7).Font.Size = 10
                        sheet.Cells(Satir, 5).HorizontalAlignment = -4108
                        sheet.Cells(Satir, 5).VerticalAlignment = -4108
                        sheet.Cells(Satir, 7).HorizontalAlignment = -4108
                        sheet.Cells(Satir, 7).VerticalAlignment = -4108

                        Satir = Satir + 1
                        sheet.Cells(Satir, 8).RowHeight = 39.75
                        sheet.Range(sheet.Cells(Satir, 1), sheet.Cells(Satir, 8)).VerticalAlignment = -4108
                        ' Header row of the lesson table. Column 8 holds the comment text, and the
                        ' header font settings also reach column 9.
                        Satir_Kitapcik = Satir
                        sheet.Cells(Satir, 2).Value = "Soru Sayı"
                        sheet.Cells(Satir, 3).Value = "Doğru"
                        sheet.Cells(Satir, 4).Value = "Yanlış"
                        sheet.Cells(Satir, 5).Value = "Puan"
                        sheet.Cells(Satir, 6).Value = "Sınıf Sıra"
                        sheet.Cells(Satir, 7).Value = "Okul Sıra"
                        sheet.Cells(Satir, 8).Value = "Görüşümüz"
                        sheet.Range(sheet.Cells(Satir, 1), sheet.Cells(Satir, 8)).WrapText = True
                        sheet.Range(sheet.Cells(Satir, 2), sheet.Cells(Satir, 9)).Font.Size = 9
                        sheet.Range(sheet.Cells(Satir, 2), sheet.Cells(Satir, 9)).Font.Bold = True
                        Satir = Satir + 1

                        SecDers = ""
                        ' Lessons are printed in a fixed order of four named lessons, then a fifth
                        ' row. DersSirasi is the position in Dersimiz(1, 1..5) whose name matches.
                        ' If no position matches, it keeps the value left over from the previous
                        ' lesson or record.
                        For ss = 1 To 5
                            If ss = 1 Then SecDers = "GRAMMAR"
                            If ss = 2 Then SecDers = "VOCABULARY"
                            If ss = 3 Then SecDers = "READING"
                            If ss = 4 Then SecDers = "LISTENING"
                            If ss = 5 Then SecDers = "WRITING"
                            For i = 1 To 5
                                If Dersimiz(1, i) = SecDers Then DersSirasi = i
                            Next i

                            If ss < 5 Then
                                sheet.Cells(Satir, 8).RowHeight = 35
                                sheet.Cells(Satir, 1).Value = Dersimiz(1, DersSirasi)
                                sheet.Cells(Satir, 2).Value = Dersimiz(2, DersSirasi)
                                If Not System.DBNull.Value.Equals(.Fields("DersDog" & DersSirasi.ToString).Value) Then sheet.Cells(Satir, 3).Value = .Fields("DersDog" & DersSirasi.ToString).Value
                                If Not System.DBNull.Value.Equals(.Fields("DersYan" & DersSirasi.ToString).Value) Then sheet.Cells(Satir, 4).Value = .Fields("DersYan" & DersSirasi.ToString).Value

                                If Not System.DBNull.Value.Equals(.Fields("DersPuan" & DersSirasi.ToString).Value) Then sheet.Cells(Satir, 5).Value = .Fields("DersPuan" & DersSirasi.ToString).Value

                                ' Ranks for lesson k are read from "sira" & (k + 1) & "3" for
                                ' class and & "2" for school. For DersSirasi 2 these are sira33
                                ' and sira32, which follows the overall sira13 and sira12 pattern.
                                If Not System.DBNull.Value.Equals(.Fields("sira" & (DersSirasi + 1).ToString & "3").Value) Then
                                    sheet.Cells(Satir, 6).Value = .Fields("sira" & (DersSirasi + 1).ToString & "3").Value

                                End If
                                If Not System.DBNull.Value.Equals(.Fields("sira" & (DersSirasi + 1).ToString & "2").Value) Then
                                    sheet.Cells(Satir, 7).Value = .Fields("sira" & (DersSirasi + 1).ToString & "2").Value

                                End If
                                Yor = ""
                                If Not System.DBNull.Value.Equals(.Fields("DersPuan" & DersSirasi.ToString).Value) Then
                                    ds2 = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
                                    ' Kod_999 holds the comment thresholds for one lesson in the
                                    ' SoruNo column, sorted by numeric value. The whole list is
                                    ' scanned so that the last threshold at or below the score
                                    ' wins.
                                    rs = ds2.OpenRecordset("Select * from Kod_999 where DersAdi ='" & Replace(Dersimiz(1, DersSirasi), "'", "''") & "' Order by ABS(SoruNo)")

                                    If Not rs Is Nothing Then
                                        If Not (rs.EOF And rs.BOF) Then
                                            rs.MoveFirst()
                                            Do While Not rs.EOF
                                                ' With thresholds 0, 50 and 80 and a score of 65,
                                                ' Yor ends as the comment for 50. A score below
                                                ' every threshold leaves Yor empty.
                                                If .Fields("DersPuan" & DersSirasi.ToString).Value >= Val(rs.Fields("SoruNo").Value) Then
                                                    Yor = rs.Fields("Yorum").Value ''Bence Yorumu burada yapalım.
                                                End If
                                                rs.MoveNext()
                                            Loop

                                        End If
                                    End If
                                    rs = Nothing
                                    ds2.Close()
                                    ds2 = Nothing
                                End If
                                sheet.Cells(Satir, 8).Value = Yor
                                sheet.Cells(Satir, 8).Font.Size = 10
                                sheet.Cells(Satir, 8).WrapText = True
                                sheet.Range(sheet.Cells(Satir, 2), sheet.Cells(Satir, 7)).HorizontalAlignment = -4108
                                sheet.Range(sheet.Cells(Satir, 1), sheet.Cells(Satir, 8)).VerticalAlignment = -4160
                                sheet.Range(sheet.Cells(Satir, 2), sheet.Cells(Satir, 8)).Font.Size = 10
                                sheet.Cells(Satir, 1).Font.Size = 11
                                sheet.Range(sheet.Cells(Satir, 1), sheet.Cells(Satir, 7)).Font.Bold = True

                                ' Each of the first four lessons takes a data row plus a 15-point
                                ' spacer row, since Satir advances here and again after the If.
                                Satir = Satir + 1
                                sheet.Cells(Satir, 8).RowHeight = 15
                            Else
                                ' The fifth row shows the first exam's result from Alan06, with
                                ' its class and school ranks from sira63 and sira62, and takes a
                                ' single row.
                                sheet.Cells(Satir, 8).RowHeight = 35
                                sheet.Cells(Satir, 1).Value = "1. SINAV Sonucu"
                                If Not System.DBNull.Value.Equals(.Fields("Alan06").Value) Then
                                    sheet.Cells(Satir, 5).Value = .Fields("Alan06").Value
                                End If
                                If Not System.DBNull.Value.Equals(.Fields("sira63").Value) Then
                                    sheet.Cells(Satir, 6).Value = .Fields("sira63").Value
                                End If
                                If Not System.DBNull.Value.Equals(.Fields("sira62").Value) Then
                                    sheet.Cells(Satir, 7).Value = .Fields("sira62").Value
                                End If
                                sheet.Range(sheet.Cells(Satir, 2), sheet.Cells(Satir, 7)).HorizontalAlignment = -4108
                                sheet.Range(sheet.Cells(Satir, 1), sheet.Cells(Satir, 8)).VerticalAlignment = -4160
                                sheet.Range(sheet.Cells(Satir, 2), sheet.Cells(Satir, 8)).Font.Size = 10
                                sheet.Cells(Satir, 1).Font.Size = 11
                                sheet.Range(sheet.Cells(Satir, 1), sheet.Cells(Satir, 7)).Font.Bold = True
                            End If

                            Satir = Satir + 1
                        Next ss
                        ' A manual page break after each card puts every student on its own
                        ' printed page.
                        sheet.Rows(Satir).PageBreak = -4135  '' Sayfa sonu ekle

' Both printed and skipped records rejoin here, so the loop always advances by exactly one record.
a1:

                        rs2.MoveNext()
                    Loop
                End If

            End With
        End If

        ' Excel is left visible with UserControl set, so it stays open for the user after the
        ' automation references below are released.
        objApp.Visible = True ''0'bis'e xls geçtikden sonra Excel görünür yaptım.
        objApp.UserControl = True  ''Artık kullanıca müdahale edebilir.
        yyy = Nothing
        objApp = Nothing
        objWorkBook = Nothing
        sheet = Nothing
        rs2 = Nothing
        rs3 = Nothing
        ds.Close()
    End Sub
End Class
