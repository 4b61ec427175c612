' Builds an Excel sheet of exam results, one column per caption in the chosen layout row and one
' row per student. Each layout caption is translated into a field name of the exam's oss table.
' Those per-column arrays then drive three passes: the header rows, the sorted student rows, and
' the optional summary rows. The form-level Sutunlar column letters, Dersimiz subject data and the
' Duracak stop flag are shared with the rest of the form. Either a sheet is passed in, or Excel is
' started and a new workbook is opened.
Imports System.Data.SQLite
Imports Microsoft.VisualBasic.Compatibility
Imports GemBox.Document
Imports MigraDoc.RtfRendering
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports System.Security.Cryptography
Imports System.IO.Compression

Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Excel sheet for the layout chosen in List3. Rows 1 to 4 hold titles, row 5 merged
    ''' subject names, row 6 captions, and each row from 7 holds one student, optionally followed by
    ''' summary rows. Layout captions from Kod_002 are turned into field names of table "oss" &amp;
    ''' SinavNo. Without Sayfa it writes into a new workbook.
    ''' </summary>
    Private Sub ExcelYazModul(Optional Sayfa As Object = Nothing)
        ' Highest column index whose AlanNN field in the layout row is not null; it bounds the
        ' header pass, the data pass, the title merges and the hidden columns.
        Dim SonAlan As Integer
        Dim Satir As Integer
        Dim ExlTarih As String, ExlDersAne As String
        Dim h As Integer, j As Integer
        Dim xlsapp As Object
        Dim xlsBook As Object
        Dim xlsSayfa As Object
        Dim xlscip As Object
        ' These arrays are indexed by sheet column. Alan holds the layout caption, Sıra1 the oss
        ' field name ("zz" when the caption maps to no field), and SorNo the text shown in the
        ' caption row. Index 0 is never filled, so its Sıra1 compares equal to "" and column 0 is
        ' skipped.
        Dim Alan(100) As String, Sıra1(100) As String, SorNo(100) As String
        Dim UST_AD As String, dgr As String, Siraya_Gore3 As String, Siraya_Gore4 As String
        Dim Ust_P1 As Integer
        Dim AlanAdi As String, Siraya_Gore1 As String, Siraya_Gore2 As String
        Dim SinavDb As DAO.Database
        Dim Ogrenci_Tablo As DAO.Recordset
        Dim Kod001_Tablo As DAO.Recordset
        Dim Kod003_Tablo As DAO.Recordset
        Dim Ayar_Tablo As DAO.Recordset
        Dim Kod1 As String, Kod2 As String, Kod3 As String, Kod4 As String
        ' Bosluk(h) = 1 marks a numeric column that gets the average, deviation, ratio, minimum
        ' and maximum formulas. SB2 collects, in order, the columns of score and Writing Score
        ' captions.
        Dim Bosluk(100) As Integer
        Dim D_Satir As Integer, OgrSayisi As Integer
        Dim SB2(100) As Integer
        ' Errors raised by DAO or Excel calls are not thrown. Err.Number is tested once, after the
        ' layout has been read and before any Excel work starts.
        On Error Resume Next

        ' Dizilere Atsin
        D_Satir = 7
        h = 1
        Do While h <= 100
            Alan(h) = ""
            Sıra1(h) = ""
            SorNo(h) = ""
            Bosluk(h) = 0
            SB2(h) = 0
            h = h + 1
        Loop
        Kod1 = ""
        Kod2 = ""
        Kod3 = ""
        Kod4 = ""

        ' Duracak is cleared so a stop request left from an earlier run does not end this one; the
        ' student loop polls it.
        Duracak = False

        If List3.SelectedIndex = -1 Then
            MsgBox(DilKarsiligi(176))
            Exit Sub
        End If
        SinavDb = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)

        ' The exam table is opened here only to confirm that it exists. It is reopened later with
        ' the chosen ORDER BY.
        Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" & SinavNo)
        If IsNothing(Ayar_Tablo) Then
            MsgBox(DilKarsiligi(170))
            SinavDb.Close()
            Exit Sub
        End If
        ' The first two characters of the selected layout give its code. For example, "07 ..."
        ' gives Val 7, which Str turns into " 7", and Trim makes it "7".
        UST_AD = Trim(Str(Val(Mid(List3.Text, 1, 2))))
        Ogrenci_Tablo = SinavDb.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" & UST_AD & "'")
        Kod001_Tablo = SinavDb.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" & SinavTipNo & "'")
        Kod003_Tablo = SinavDb.OpenRecordset("select * from [Kod_003] where Sec_Kod = '" & SinavTipNo & "'")
        With Ogrenci_Tablo
            If Not (.EOF And .BOF) Then
                .MoveFirst()
                Dim ind As Integer = 0
                ' Fields Alan01 to Alan99 of the layout row become sheet columns 1 to 99. A null
                ' field leaves the column empty and does not extend SonAlan. A "0" field keeps
                ' "zz" but still counts toward SonAlan.
                For h = 1 To 99
                    Sıra1(h) = "zz"

                    ' Single-digit numbers are zero-padded, so h = 7 reads field "Alan07".
                    UST_AD = Trim(Str(h))
                    If Len(UST_AD) = 1 Then
                        UST_AD = "0" & UST_AD
                    End If
                    UST_AD = "Alan" & UST_AD
                    If IsDBNull(.Fields(UST_AD).Value) Then
                    Else
                        If .Fields(UST_AD).Value = "0" Then
                        Else
                            Alan(h) = .Fields(UST_AD).Value
                            SorNo(h) = Alan(h)
                            ' A caption such as "Ders 3 Doğru" yields the subject number from
                            ' characters 6-7 ("3 " trimmed to "3") and the item from character 8
                            ' on ("Doğru"). Two-digit subjects work the same way: "Ders 10 Net"
                            ' gives "10" and "Net".
                            If Mid(Alan(h), 1, 5) = "Ders " Then
                                Ust_P1 = 8
                                AlanAdi = Trim(Mid(Alan(h), Ust_P1))
                                Siraya_Gore1 = Trim(Mid(Alan(h), 6, 2))
                                ' Rank fields use the next subject number. For subject 3, "Sıra 1"
                                ' maps to "sira42" and "Sıra 2" maps to "sira43".
                                Siraya_Gore2 = (Val(Siraya_Gore1) + 1).ToString
                                If Val(Siraya_Gore1) > 0 Then
                                    SorNo(h) = AlanAdi
                                    ' Correct, wrong, net, blank and score columns are flagged in
                                    ' Bosluk for the summary formulas. The question-count and
                                    ' answer columns are not flagged.
                                    Select Case AlanAdi
                                        Case "Doğru"
                                            Sıra1(h) = "DersDog" & Siraya_Gore1
                                            Bosluk(h) = 1
                                        Case "Yanlış"
                                            Sıra1(h) = "DersYan" & Siraya_Gore1
                                            Bosluk(h) = 1
                                        Case "Net"
                                            Sıra1(h) = "DersNet" & Siraya_Gore1
                                            Bosluk(h) = 1
                                        Case "Puan"
                                            Sıra1(h) = "DersPuan" & Siraya_Gore1
                                            Bosluk(h) = 1
                                            ind = ind + 1
                                            SB2(ind) = h
                                        Case "Sıra 1"
                                            Sıra1(h) = "sira" & Siraya_Gore2 & "2"
                                        Case "Sıra 2"
                                            Sıra1(h) = "sira" & Siraya_Gore2 & "3"
                                        Case "Öğrenci Cevapları"
                                            Sıra1(h) = "OgrCev" & Siraya_Gore1
                                        Case "Doğru Cevap"
                                            Sıra1(h) = "Dogru" & Siraya_Gore1

                                        Case "Soru Sayısı"
                                            Sıra1(h) = "Soru Sayısı" & Siraya_Gore1
                                        Case "Boş"
                                            Sıra1(h) = "Boş" & Siraya_Gore1
                                            Bosluk(h) = 1
                                        Case Else
                                            ' Any other item of a numbered subject is matched by
                                            ' value against the Kod_001 row. The matching field's
                                            ' name becomes the data field, field 0 is skipped, and
                                            ' the first match wins; with no match the column stays
                                            ' "zz".
                                            For j = 1 To Kod001_Tablo.Fields.Count - 1
                                                If Kod001_Tablo.Fields(j).Value = Alan(h) Then
                                                    Sıra1(h) = Kod001_Tablo.Fields(j).Name
                                                    Exit For
                                                End If
                                            Next
                                    End Select
                                Else
                                    ' A "Ders " caption whose number is not positive is resolved
                                    ' only through the Kod_001 lookup, so its caption row shows
                                    ' the full caption.
                                    For j = 1 To Kod001_Tablo.Fields.Count - 1
                                        If Kod001_Tablo.Fields(j).Value = Alan(h) Then
                                            Sıra1(h) = Kod001_Tablo.Fields(j).Name
                                            Exit For
                                        End If
                                    Next
                                End If
                            ElseIf Mid(Alan(h), 1, 9) = "Sıralama " Then
                                ' "Sıralama X" maps to field "sira1X", where X is the text after
                                ' the 9-character prefix.
                                Ust_P1 = 10
                                AlanAdi = Trim(Mid(Alan(h), Ust_P1))
                                Sıra1(h) = "sira1" & AlanAdi
                            ElseIf Mid(Alan(h), 1, 13) = "Kod karşılığı" Then
                                ' Characters from 15 on skip "Kod karşılığı" (13 characters) plus
                                ' a space, leaving the code number. There is no Exit For, so the
                                ' last Kod_003 field holding that number wins. Kod1 to Kod4 keep
                                ' the field name for numbers 1 to 4.
                                Siraya_Gore1 = Mid(Alan(h), 15)
                                For j = 1 To Kod003_Tablo.Fields.Count - 1
                                    If Kod003_Tablo.Fields(j).Value = Siraya_Gore1 Then
                                        Select Case Siraya_Gore1
                                            Case "1"
                                                Kod1 = Kod003_Tablo.Fields(j).Name
                                            Case "2"
                                                Kod2 = Kod003_Tablo.Fields(j).Name
                                            Case "3"
                                                Kod3 = Kod003_Tablo.Fields(j).Name
                                            Case "4"
                                                Kod4 = Kod003_Tablo.Fields(j).Name
                                        End Select
                                        Sıra1(h) = Kod003_Tablo.Fields(j).Name
                                    End If
                                Next

                            ElseIf Alan(h) = "Kitapçık" Then
                                ' The fixed captions map to fixed field names. The four total
                                ' columns are flagged for summary formulas.
                                Sıra1(h) = "E_KT"
                            ElseIf Alan(h) = "Sıra Numarası" Then
                                Sıra1(h) = "xxSıraNo"
                            ElseIf Alan(h) = "Toplam Puan" Then
                                Sıra1(h) = "tt"
                                Bosluk(h) = 1
                            ElseIf Alan(h) = "Toplam Doğru" Then
                                Sıra1(h) = "TDogru"
                                Bosluk(h) = 1
                            ElseIf Alan(h) = "Toplam Yanlış" Then
                                Sıra1(h) = "TYanlis"
                                Bosluk(h) = 1
                            ElseIf Alan(h) = "Toplam Net" Then
                                Sıra1(h) = "Alan24"
                                Bosluk(h) = 1
                            ElseIf InStr(Alan(h), "Writing Score") > 0 Then
                                ' Any caption containing "Writing Score" is numeric and recorded
                                ' in SB2. Its field name still comes from the Kod_001 lookup.
                                Bosluk(h) = 1
                                ind = ind + 1
                                SB2(ind) = h
                                For j = 1 To Kod001_Tablo.Fields.Count - 1
                                    If Kod001_Tablo.Fields(j).Value = Alan(h) Then
                                        Sıra1(h) = Kod001_Tablo.Fields(j).Name
                                        Exit For
                                    End If
                                Next
                            Else

                                For j = 1 To Kod001_Tablo.Fields.Count - 1
                                    If Kod001_Tablo.Fields(j).Value = Alan(h) Then
                                        Sıra1(h) = Kod001_Tablo.Fields(j).Name
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                        ' SonAlan is set for every non-null caption, including "0", so trailing
                        ' "zz" columns still widen the sheet.
                        SonAlan = h
                    End If
                Next
            Else
                MsgBox(DilKarsiligi(177))
                SinavDb.Close()
                Exit Sub
            End If
            AlanAdi = .Fields("ListeAdi").Value
        End With
        xlsapp = Nothing

        ' This fills the column letters 1 to 104. For example, 3 gives "C", 29 gives "AC", 55
        ' gives "BC" and 81 gives "CC". These letters build the A1-style ranges and formulas
        ' below.
        For h = 1 To 26
            Sutunlar(h) = Chr(64 + h)
            Sutunlar(h + 26) = "A" & Chr(64 + h)
            Sutunlar(h + 52) = "B" & Chr(64 + h)
            Sutunlar(h + 78) = "C" & Chr(64 + h)
        Next
        If SinavNo = "" Then
            MsgBox(DilKarsiligi(178))
            SinavDb.Close()
            Exit Sub
        End If
        ' Any error swallowed while reading the layout stops the export here. A message is shown
        ' instead of a partly built sheet.
        If Err.Number > 0 Then
            Err.Clear()
            MsgBox(DilKarsiligi(170))
        Else
            ' Excel create
            ExlDersAne = Dersane_Adi
            ExlTarih = SinavTarihi
            ' ExcelYazModul1 hands in one sheet of its workbook per exam.
            If IsNothing(Sayfa) Then
                ' Without a passed-in sheet, a visible Excel instance and a new workbook are
                ' created, and the active sheet is named after Dersane_Adi.
                xlsapp = CreateObject("Excel.Application")
                If xlsapp Is Nothing Then MsgBox(DilKarsiligi(170)) : SinavDb.Close() : Exit Sub
                xlsapp.Visible = True
                xlsBook = xlsapp.Workbooks.Add()
                xlsSayfa = xlsBook.ActiveSheet
                xlsSayfa.Name = ExlDersAne
            Else
                xlsSayfa = Sayfa
            End If


            With xlsSayfa.PageSetup
                ' PageSetup margins are in points, so every margin is 27 points.
                .LeftMargin = 27
                .RightMargin = 27
                .TopMargin = 27
                .BottomMargin = 27
            End With
            Dim Sira_No As Integer, S_01 As Integer
            Dim Ders_Atla As String

            ' This pass writes the caption row and groups consecutive "Ders N" columns on the row
            ' above. Ders_Atla holds the current group's Dersimiz(1, N) value, S_01 its first
            ' column, and Sira_No the count of columns in it.
            Sira_No = 0 : S_01 = 0
            Ders_Atla = ""
            For h = 0 To SonAlan
                'Veriyi yazdir
                If Not (Sıra1(h) = "") Then
                    ' The caption goes on row 6 for every column with any mapping, including "zz"
                    ' columns.
                    xlsSayfa.Cells(D_Satir - 1, h).Value = SorNo(h)
                    If Mid(Alan(h), 1, 5) = "Ders " Then
                        Siraya_Gore1 = Mid(Alan(h), 6, 2)
                        If Val(Siraya_Gore1) > 0 Then
                            If Ders_Atla = "" Then
                                ' A new group takes its label from the first numbered subject
                                ' column met.
                                Ders_Atla = Dersimiz(1, (Val(Siraya_Gore1)))
                            End If
                            Sira_No = Sira_No + 1
                            If Sira_No = 1 Then
                                S_01 = h
                            End If
                            If h > 0 Then
                                ' Columns whose Dersimiz(1, N) values are equal stay in one group
                                ' even when their N differs.
                                If Ders_Atla = Dersimiz(1, (Val(Siraya_Gore1))) Then

                                Else
                                    If S_01 = 0 Then
                                    Else
                                        ' When the label changes, the finished group is merged
                                        ' across row 5 and labelled, and the new group starts at
                                        ' h. For example, with Dersimiz(1, 1) spanning columns 4-7
                                        ' and a different Dersimiz(1, 2) at column 8, h = 8 merges
                                        ' columns 4 to 7.
                                        xlsSayfa.Range(xlsSayfa.Cells(D_Satir - 2, S_01), xlsSayfa.Cells(D_Satir - 2, h - 1)).Merge()
                                        xlsSayfa.Cells(D_Satir - 2, S_01).Value = Ders_Atla
                                        xlsSayfa.Cells(D_Satir - 2, S_01).HorizontalAlignment = -4108 'xlCenter
                                        Ders_Atla = Dersimiz(1, (Val(Siraya_Gore1)))
                                        Sira_No = 1
                                        S_01 = h
                                    End If
                                End If
                            End If
                        Else
                            ' A "Ders " column with a non-positive number closes any open group
                            ' and leaves itself ungrouped.
                            If Ders_Atla = "" Then
                            Else
                                If S_01 = 0 Then
                                Else
                                    xlsSayfa.Range(xlsSayfa.Cells(D_Satir - 2, S_01), xlsSayfa.Cells(D_Satir - 2, h - 1)).Merge()
                                    xlsSayfa.Cells(D_Satir - 2, S_01).Value = Ders_Atla
                                    xlsSayfa.Cells(D_Satir - 2, S_01).HorizontalAlignment = -4108 'xlCenter
                                End If
                            End If
                            Ders_Atla = ""
                            Sira_No = 0
                        End If
                    Else
                        ' A column that is not a subject column closes the open group. A group
                        ' that started at column 0 is never merged.
                        If Ders_Atla = "" Then
                        Else
                            If S_01 = 0 Then
                            Else
                                xlsSayfa.Range(xlsSayfa.Cells(D_Satir - 2, S_01), xlsSayfa.Cells(D_Satir - 2, h - 1)).Merge()
                                xlsSayfa.Cells(D_Satir - 2, S_01).Value = Ders_Atla
                                xlsSayfa.Cells(D_Satir - 2, S_01).HorizontalAlignment = -4108 'xlCenter
                                S_01 = h
                            End If
                        End If
                        Ders_Atla = ""
                        Sira_No = 0
                    End If
                End If
            Next
            ' After the loop h equals SonAlan + 1, so a group still open is merged up to column
            ' SonAlan.
            If Ders_Atla = "" Then
            Else
                If S_01 = 0 Then
                Else
                    xlsSayfa.Range(xlsSayfa.Cells(D_Satir - 2, S_01), xlsSayfa.Cells(D_Satir - 2, h - 1)).Merge()
                    xlsSayfa.Cells(D_Satir - 2, S_01).Value = Ders_Atla
                    xlsSayfa.Cells(D_Satir - 2, S_01).HorizontalAlignment = -4108 'xlCenter
                End If
            End If

            ' Satir is the sheet row of the next student and ends one past the last student row.
            Satir = 7
            UST_AD = ""
            dgr = ""
            Siraya_Gore3 = ""
            Siraya_Gore4 = ""
            ' Each sort box holds a caption. The first column with that caption supplies the oss
            ' field name used in ORDER BY.
            If Combo2.Text = "" Then
            Else
                For h = 1 To 99
                    If Combo2.Text = Alan(h) Then
                        UST_AD = Sıra1(h)
                        Exit For
                    End If
                Next
            End If
            If ComboBox2.Text = "" Then
            Else
                For h = 1 To 99
                    If ComboBox2.Text = Alan(h) Then
                        dgr = Sıra1(h)
                        Exit For
                    End If
                Next
            End If
            If ComboBox3.Text = "" Then
            Else
                For h = 1 To 99
                    If ComboBox3.Text = Alan(h) Then
                        Siraya_Gore3 = Sıra1(h)
                        Exit For
                    End If
                Next
            End If
            If ComboBox4.Text = "" Then
            Else
                For h = 1 To 99
                    If ComboBox4.Text = Alan(h) Then
                        Siraya_Gore4 = Sıra1(h)
                        Exit For
                    End If
                Next
            End If
            Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" + SinavNo)

            ' "zz" means the chosen caption has no field, so it is treated as no primary sort.
            If UST_AD = "zz" Then
                UST_AD = ""
            End If
            ' The second to fourth keys are dropped when AlanVarmi rejects them against the opened
            ' table. The primary key is not checked.
            If Not AlanVarmi(Ayar_Tablo, dgr) Then dgr = ""
            If Not AlanVarmi(Ayar_Tablo, Siraya_Gore3) Then Siraya_Gore3 = ""
            If Not AlanVarmi(Ayar_Tablo, Siraya_Gore4) Then Siraya_Gore4 = ""
            ' Keys are used in a cascade: a later key is added only if every earlier one is set.
            ' With RadioButton2 checked, DESC follows only the last key, so in SQL the earlier
            ' keys stay ascending.
            If UST_AD = "" Then
                Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" + SinavNo)
            Else
                If dgr = "" Then
                    If RadioButton2.Checked Then
                        Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" + SinavNo + " order by " + UST_AD + " DESC")
                    Else
                        Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" + SinavNo + " order by " + UST_AD)
                    End If
                Else
                    If Siraya_Gore3 = "" Then
                        If RadioButton2.Checked Then
                            Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" + SinavNo + " order by " + UST_AD + ", " + dgr + " DESC")
                        Else
                            Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" + SinavNo + " order by " + UST_AD + ", " + dgr)
                        End If
                    Else
                        If Siraya_Gore4 = "" Then
                            If RadioButton2.Checked Then
                                Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" + SinavNo + " order by " + UST_AD + ", " + dgr + ", " + Siraya_Gore3 + " DESC")
                            Else
                                Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" + SinavNo + " order by " + UST_AD + ", " + dgr + ", " + Siraya_Gore3)
                            End If
                        Else
                            If RadioButton2.Checked Then
                                Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" + SinavNo + " order by " + UST_AD + ", " + dgr + ", " + Siraya_Gore3 + ", " + Siraya_Gore4 + " DESC")
                            Else
                                Ayar_Tablo = SinavDb.OpenRecordset("select * from oss" + SinavNo + " order by " + UST_AD + ", " + dgr + ", " + Siraya_Gore3 + ", " + Siraya_Gore4)
                            End If
                        End If
                    End If
                End If
            End If
            OgrSayisi = 0
            With Ayar_Tablo
                ' A DAO recordset counts only the records it has visited. Moving to the last
                ' record first makes RecordCount the full student total for the progress label.
                If Not (.EOF And .BOF) Then
                    .MoveFirst()
                    .MoveLast()
                    Dim saat As Integer
                    saat = .RecordCount
                    .MoveFirst()

                    ' DoEvents lets other form events run between students. That is the only way
                    ' Duracak can turn True and stop the loop early.
                    Do While Not .EOF
                        If Duracak Then Exit Do ' 29 ocak 2019 20:52
                        Application.DoEvents()
                        ' YanD(n) is the blank count for subject n: the question count minus
                        ' correct and wrong answers. For example, 40 questions with 25 correct and
                        ' 10 wrong give 5. It stays 0 if either field is null.
                        Dim YanD(12) As Integer
                        For h = 1 To 12
                            YanD(h) = 0
                            If Not IsDBNull(.Fields("DersDog" & h.ToString).Value) Then
                                If Not IsDBNull(.Fields("DersYan" & h.ToString).Value) Then
                                    YanD(h) = Dersimiz(2, h) - (.Fields("DersDog" & h.ToString).Value + .Fields("DersYan" & h.ToString).Value)
                                End If
                            End If
                        Next
                        OgrSayisi = OgrSayisi + 1
                        Label7.Text = OgrSayisi.ToString & " / " & saat.ToString
                        Label7.Refresh()

                        For h = 1 To SonAlan
                            If Sıra1(h) = "" Then
                            Else
                                ' An empty booklet field shows "AB". A booklet letter whose first
                                ' character code is above 74 is shifted back by 10 and prefixed
                                ' "D-", so "K" (75) becomes "D-A".
                                If Sıra1(h) = "E_KT" Then
                                    If Trim(.Fields(Sıra1(h)).Value) = "" Then
                                        xlsSayfa.Cells(Satir, h).Value = "AB"
                                    Else
                                        dgr = ""
                                        dgr = .Fields(Sıra1(h)).Value

                                        If Asc(Trim(dgr)) > 74 Then
                                            dgr = "D-" & Chr(Asc(Trim(dgr)) - 10)
                                        End If

                                        xlsSayfa.Cells(Satir, h).Value = dgr
                                    End If
                                ElseIf Mid(Alan(h), 1, 13) = "Kod karşılığı" Then
                                    Siraya_Gore1 = Mid(Alan(h), 15)
                                    ' The code value is looked up through Kod_Kar in table
                                    ' "Kod_10" plus the code number. An empty result is replaced
                                    ' by the DilKarsiligi(206) text.
                                    Dim KodDeger As String = Kod_Kar("Kod_10" & Siraya_Gore1, .Fields(Sıra1(h)).Value)
                                    If KodDeger = "" Or IsNothing(KodDeger) Then
                                        KodDeger = DilKarsiligi(206)
                                    End If
                                    xlsSayfa.Cells(Satir, h).Value = KodDeger
                                ElseIf Sıra1(h) = "xxSıraNo" Then
                                    ' The sequence number is derived from the row, so the first
                                    ' student on row 7 gets 1, whatever the sort order.
                                    xlsSayfa.Cells(Satir, h).Value = Satir - 6
                                Else
                                    ' A null or blank Writing Score is written as "0" with two
                                    ' decimals. A non-blank value is written here and again by the
                                    ' generic field write below.
                                    If Alan(h) = "Writing Score" Then
                                        If Not IsDBNull(.Fields(Sıra1(h)).Value) Then
                                            If Trim(.Fields(Sıra1(h)).Value) = "" Then
                                                xlsSayfa.Cells(Satir, h).Value = "0"
                                            Else
                                                xlsSayfa.Cells(Satir, h).Value = .Fields(Sıra1(h)).Value
                                            End If
                                        Else
                                            xlsSayfa.Cells(Satir, h).Value = "0"
                                        End If

                                        xlsSayfa.Cells(Satir, h).NumberFormat = "#0.00"
                                    ElseIf Sıra1(h) = "Alan24" Or Sıra1(h) = "tt" Then
                                        xlsSayfa.Cells(Satir, h).NumberFormat = "0.00"
                                    Else
                                        xlsSayfa.Cells(Satir, h).NumberFormat = "@"
                                    End If
                                    ' Score columns are coloured against the subject threshold
                                    ' Dersimiz(4, n): a value under the threshold gets ColorIndex
                                    ' 3, any other value gets 10. A zero threshold leaves the cell
                                    ' uncoloured.
                                    If InStr(Sıra1(h), "Puan") > 0 Then
                                        xlsSayfa.Cells(Satir, h).NumberFormat = "0.00"
                                        Siraya_Gore1 = Mid(Alan(h), 6, 2)
                                        If Dersimiz(4, (Val(Siraya_Gore1))) = 0 Then

                                        Else
                                            If Dersimiz(4, (Val(Siraya_Gore1))) > .Fields(Sıra1(h)).Value Then
                                                xlsSayfa.Cells(Satir, h).Interior.ColorIndex = 3
                                            Else
                                                xlsSayfa.Cells(Satir, h).Interior.ColorIndex = 10
                                            End If
                                        End If
                                    End If
                                    ' These are substring tests, so "TDogru" and "TYanlis" get
                                    ' whole-number formats and any field containing "Net" gets two
                                    ' decimals.
                                    If InStr(Sıra1(h), "Dog") > 0 Then
                                        xlsSayfa.Cells(Satir, h).NumberFormat = "0"
                                    End If
                                    If InStr(Sıra1(h), "Yan") > 0 Then
                                        xlsSayfa.Cells(Satir, h).NumberFormat = "0"
                                    End If
                                    If InStr(Sıra1(h), "Net") > 0 Then
                                        xlsSayfa.Cells(Satir, h).NumberFormat = "0.00"
                                    End If
                                    ' Question-count columns take their value from Dersimiz(2, n)
                                    ' rather than the record. Blank columns take YanD(n).
                                    If InStr(Sıra1(h), "Soru Sayısı") > 0 Then
                                        Siraya_Gore1 = Mid(Alan(h), 6, 2)
                                        xlsSayfa.Cells(Satir, h).Value = Dersimiz(2, CInt(Siraya_Gore1))
                                        xlsSayfa.Cells(Satir, h).NumberFormat = "0"
                                    Else
                                        If InStr(Sıra1(h), "Boş") > 0 Then
                                            Siraya_Gore1 = Mid(Alan(h), 6, 2)
                                            xlsSayfa.Cells(Satir, h).Value = YanD(CInt(Siraya_Gore1))
                                            xlsSayfa.Cells(Satir, h).NumberFormat = "0"
                                        Else
                                            ' Columns with no mapped field, or with a null value,
                                            ' are left empty.
                                            If Sıra1(h) = "zz" Then
                                            Else
                                                If IsDBNull(.Fields(Sıra1(h)).Value) Then
                                                Else
                                                    xlsSayfa.Cells(Satir, h).Value = .Fields(Sıra1(h)).Value
                                                End If
                                            End If
                                        End If

                                    End If

                                End If
                            End If
                        Next
                        Satir = Satir + 1
                        ' In demo mode the loop stops once rows 7 to 16 are written, which is ten
                        ' students.
                        If Demomu = 1 Then
                            If Satir > 16 Then Exit Do
                        End If

                        .MoveNext()
                    Loop
                    ' Errors swallowed while writing rows are discarded once the loop ends.
                    Err.Clear()
                    Label7.Text = DilKarsiligi(109)
                    Label7.Refresh()
                End If
            End With
            If CheckBox1.Checked Then
            Else
                ' Unless CheckBox1 is checked, borders are drawn from row 5 to the last student
                ' row, across three columns past SonAlan.
                xlsSayfa.Range("A" & Trim(Str(D_Satir - 2)) & ":" & Sutunlar(SonAlan + 3) & Trim(Str(Satir - 1))).Borders.LineStyle = 1
            End If
            ' Rows 1 to 4 are merged across columns 1 to SonAlan and hold, in order, the
            ' description, today's date, the exam date and the student count.
            xlsSayfa.Range(xlsSayfa.Cells(1, 1), xlsSayfa.Cells(1, SonAlan)).Merge()
            xlsSayfa.Cells(1, 1).Value = DilKarsiligi(187) & " " & xAciklama
            xlsSayfa.Cells(1, 1).Font.Bold = True

            xlsSayfa.Range(xlsSayfa.Cells(2, 1), xlsSayfa.Cells(2, SonAlan)).Merge()
            xlsSayfa.Cells(2, 1).Value = DilKarsiligi(188) & " " & Format(Now, "dd.MM.yyyy")
            xlsSayfa.Cells(2, 1).Font.Bold = True

            xlsSayfa.Range(xlsSayfa.Cells(3, 1), xlsSayfa.Cells(3, SonAlan)).Merge()
            xlsSayfa.Cells(3, 1).Value = DilKarsiligi(189) & " " & SinavTarihi
            xlsSayfa.Cells(3, 1).Font.Bold = True

            xlsSayfa.Range(xlsSayfa.Cells(4, 1), xlsSayfa.Cells(4, SonAlan)).Merge()
            xlsSayfa.Cells(4, 1).Value = DilKarsiligi(190) & " " & Trim(Str(OgrSayisi))
            xlsSayfa.Cells(4, 1).Font.Bold = True

            If CheckBox3.Checked Then
                ' The summary rows follow the students, each formula ending on the last student
                ' row. With students on rows 7 to 36: AVERAGE is on row 37; STDEV on row 38 (38 -
                ' 2 = 36); the ratio on row 39 (row 38 / row 37 * 100); MIN on row 40 (40 - 4);
                ' MAX on row 41 (41 - 5).
                xlsSayfa.Cells(Satir, 1).Value = DilKarsiligi(191) 'Ortalama
                For h = 1 To 100
                    If Bosluk(h) = 1 Then
                        xlsSayfa.Cells(Satir, h).Formula = "=AVERAGE(" & Sutunlar(h) & Trim(Str(D_Satir)) & ":" & Sutunlar(h) & Trim(Str(Satir - 1)) & ")"
                        xlsSayfa.Cells(Satir, h).NumberFormat = "#0.00"
                    End If
                Next
                Satir = Satir + 1
                If CheckBox4.Checked Then
                    xlsSayfa.Cells(Satir, 1).Value = DilKarsiligi(192)
                    For h = 1 To 100
                        If Bosluk(h) = 1 Then
                            xlsSayfa.Cells(Satir, h).Formula = "=STDEV(" & Sutunlar(h) & Trim(Str(D_Satir)) & ":" & Sutunlar(h) & Trim(Str(Satir - 2)) & ")"
                            xlsSayfa.Cells(Satir, h).NumberFormat = "#0.00"
                        End If
                    Next
                    Satir = Satir + 1
                    xlsSayfa.Cells(Satir, 1).Value = DilKarsiligi(193)
                    For h = 1 To 100
                        If Bosluk(h) = 1 Then
                            ' A zero average is written as "0" instead of a formula, which keeps
                            ' the ratio from dividing by zero.
                            If xlsSayfa.Cells(Satir - 2, h).Value = 0 Then
                                xlsSayfa.Cells(Satir, h).Value = "0"
                            Else
                                xlsSayfa.Cells(Satir, h).Formula = "=(" & Sutunlar(h) & Trim(Str(Satir - 1)) & "/" & Sutunlar(h) & Trim(Str(Satir - 2)) & ")*100"
                            End If
                            xlsSayfa.Cells(Satir, h).NumberFormat = "#0.00"
                        End If
                    Next
                    ' %
                    Satir = Satir + 1
                    xlsSayfa.Cells(Satir, 1).Value = DilKarsiligi(194)
                    For h = 1 To 100
                        If Bosluk(h) = 1 Then
                            xlsSayfa.Cells(Satir, h).Formula = "=MIN(" & Sutunlar(h) & Trim(Str(D_Satir)) & ":" & Sutunlar(h) & Trim(Str(Satir - 4)) & ")"
                            xlsSayfa.Cells(Satir, h).NumberFormat = "#0.00"
                        End If
                    Next
                    Satir = Satir + 1
                    xlsSayfa.Cells(Satir, 1).Value = DilKarsiligi(195)
                    For h = 1 To 100
                        If Bosluk(h) = 1 Then
                            xlsSayfa.Cells(Satir, h).Formula = "=MAX(" & Sutunlar(h) & Trim(Str(D_Satir)) & ":" & Sutunlar(h) & Trim(Str(Satir - 5)) & ")"
                            xlsSayfa.Cells(Satir, h).NumberFormat = "#0.00"
                        End If
                    Next


                End If
            End If
            ' Columns are autofitted through SonAlan + 3. Columns SonAlan + 1 to + 2 and SonAlan +
            ' 4 to + 18 are then hidden.
            xlsSayfa.columns("A:" & Sutunlar(SonAlan + 3)).entirecolumn.autofit()
            xlsSayfa.Range(Sutunlar(SonAlan + 1) & ":" & Sutunlar(SonAlan + 2)).EntireColumn.Hidden = True
            xlsSayfa.Range(Sutunlar(SonAlan + 4) & ":" & Sutunlar(SonAlan + 18)).EntireColumn.Hidden = True
        End If

        xlsapp.Visible = True
        ' UserControl = True keeps Excel open for the user after this method drops its references.
        xlsapp.UserControl = True

        ' The COM and DAO references are released and the exam database is closed. The workbook
        ' stays open in Excel.
        xlscip = Nothing
        xlsapp = Nothing
        xlsBook = Nothing
        xlsSayfa = Nothing
        Ayar_Tablo = Nothing
        Ogrenci_Tablo = Nothing
        SinavDb.Close()
    End Sub


End Class
