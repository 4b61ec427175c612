' Exports the selected exam's results table to a new Excel workbook whose columns come from a list
' layout record. A first pass reads the layout's Alan01 to Alan99 fields and maps each column
' label to a column of the results table. Labels that are not built in are resolved through the
' Kod_001 and Kod_003 records. Excel automation then writes the two header rows, saves the
' workbook and closes it. The saved file is reopened as a DAO database, and rows from the results
' table, sorted by up to four keys chosen in the combo boxes, are appended through a recordset
' driven by the same parallel arrays, so the mapping pass must run first.
Imports DAO

Partial Class Ana
    Inherits System.Windows.Forms.Form

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click

        '****************************************************************************************
        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        Dim s7 As String
        Dim SonSutun As Integer
        Dim SiraNo As Integer
        Dim SinavTarihi_Al As String
        Dim YeniDosyaAdi As String

        ' Parallel arrays indexed by column number 1 to SonSutun. Field holds the layout label,
        ' FieldX the header text and FieldY the source column name or a marker such as E_KT,
        ' xxSıraNo or zz. FieldY_Dizi flags score columns, and KriterHangiAlan lists the columns
        ' of Puan and Writing Score entries in the order found. Index 0 is never filled, so the
        ' header loop skips it.
        Const NumFieldNames As Integer = 100
        Dim Field(NumFieldNames) As String
        Dim FieldX(NumFieldNames) As String
        Dim FieldY(NumFieldNames) As String
        Dim FieldY_Dizi(NumFieldNames) As Integer
        Dim KriterHangiAlan(NumFieldNames) As Integer
        Dim KriterSayisi As Integer
        Dim FN As Integer
        Dim HG As Integer
        Dim BasPoz As Integer

        Dim s4 As String
        Dim s5 As String
        Dim s6 As String
        Dim xx As Object
        Dim xExcel As Object
        Dim xWorkBooks As Object
        Dim xWorkSheets As Object
        Dim Dbl_Sira As Double

        Dim veritabani As Database
        Dim dbs As Database
        Dim Kay_Dib1 As Recordset
        Dim Kay_Dib2 As Recordset
        Dim Kay_Dib3 As Recordset
        Dim Kay_Dib4 As Recordset
        Dim Kay_Dib5 As Recordset
        Dim KayitSayisi As Integer
        Dim KayitSayisi_Sinif As Integer

        Dim AU As String
        Dim AU2 As String
        Dim AU3 As String
        Dim AU4 As String

        ' Header text goes to row 3 - 1 = 2, and the merged course group names go to row 3 - 2 =
        ' 1.
        Dim OncekiOkulAdini_Tut_KoyulanPozisyon As Integer

        ' With Resume Next a failing statement is skipped and execution continues, so a missing
        ' field, table or Excel installation does not stop the handler.
        On Error Resume Next

        '*********************************************************************************
        OncekiOkulAdini_Tut_KoyulanPozisyon = 3

        ' Clears slots 1 to 100, although the later passes read only slots 1 to 99.
        FN = 1
        Do While FN <= NumFieldNames
            Field(FN) = ""
            FieldX(FN) = ""
            FieldY(FN) = ""
            FieldY_Dizi(FN) = 0
            KriterHangiAlan(FN) = 0
            FN = FN + 1
        Loop

        AU = ""
        AU2 = ""
        AU3 = ""
        AU4 = ""

        ' Cleared before the export, so the row loop, which tests it after each DoEvents, runs
        ' until something sets it again.
        Duracak = False

        If List3.SelectedIndex = -1 Then
            MsgBox(DilKarsiligi(176))  'Önce sınav seçiniz.
            Exit Sub
        End If

        veritabani = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        ' This first open of the results table only checks that the table can be opened; it is
        ' reopened later with the chosen sort order.
        Kay_Dib1 = veritabani.OpenRecordset("select * from oss" & SinavNo)

        If IsNothing(Kay_Dib1) Then
            MsgBox(DilKarsiligi(170))  'Sınav dosyası açılamıyor.
            veritabani.Close()
            Exit Sub
        End If

        ' The list number is the first two characters of the List3 entry. For example, "07 ..."
        ' gives Val 7, Str " 7" and, after trimming, "7", the Sec_Kod of the layout row in
        ' Kod_002. Being numeric, it needs no quote escaping, unlike SinavTipNo below, whose
        ' single quotes are doubled for the SQL literal.
        s1 = Trim(Str(Val(Mid(List3.Text, 1, 2))))

        Kay_Dib2 = veritabani.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" & s1 & "'")
        Kay_Dib3 = veritabani.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")
        Kay_Dib4 = veritabani.OpenRecordset("select * from [Kod_003] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")

        With Kay_Dib2

            ' No layout row for this list number means there are no columns to export, so the
            ' handler stops.
            If .EOF And .BOF Then
                MsgBox(DilKarsiligi(177))
                veritabani.Close()
                Exit Sub
            Else
                .MoveFirst()

                KriterSayisi = 0

                FN = 1
                ' Each slot first defaults to zz, the marker the row pass leaves empty. Every slot
                ' up to SonSutun therefore has a non-empty FieldY and gets a header cell, even
                ' when its Alan field is null or "0".
                Do While FN <= 99
                    FieldY(FN) = "zz"   ' En sonuna gidebilmek için.

                    ' Builds the two-digit field name; for example, FN 7 gives "Alan07".
                    s1 = Trim(Str(FN))
                    If Len(s1) = 1 Then
                        s1 = "0" & s1
                    End If
                    s1 = "Alan" & s1
                    If DBNull.Value.Equals(.Fields(s1).Value) Then
                        ' Boş veri kaydı.
                    Else
                        If .Fields(s1).Value = "0" Then
                            ' Bir şey yazma
                        Else
                            Field(FN) = .Fields(s1).Value
                            FieldX(FN) = Field(FN)
                            '*****************************************************************************************************
                            If Mid(Field(FN), 1, 5) = "Ders " Then
                                ' Kod 2 larda bunlar ders olduğu için çok özel kod konuyor...
                                BasPoz = 8            ' Harf(Ders), Ders No
                                ' In labels such as "Ders 3 Net", characters 6 to 7 give the
                                ' course number and the text from position 8 gives the measure.
                                ' With "Ders 12 Net", position 8 is a space that Trim removes. So
                                ' "Ders 3 Net" yields s5 "3", s4 "Net" and FieldY "DersNet3".
                                s4 = Trim(Mid(Field(FN), BasPoz))
                                s5 = Trim(Mid(Field(FN), 6, 2))
                                ' s6 is the course number plus one, so "Ders 3 Sıra 1" maps to
                                ' column sira42 and "Ders 3 Sıra 2" to sira43.
                                s6 = (Val(s5) + 1).ToString   ' Dosya üretilirken önceki kodu aldığı için değişiklik yaptık..

                                '#################################################################
                                If Val(s5) > 0 Then

                                    FieldX(FN) = s4
                                    ' Correct, wrong, net, score and blank columns are flagged in
                                    ' FieldY_Dizi; Puan is also added to the criterion list.
                                    Select Case s4
                                        Case "Doğru"
                                            FieldY(FN) = "DersDog" & s5
                                            FieldY_Dizi(FN) = 1
                                        Case "Yanlış"
                                            FieldY(FN) = "DersYan" & s5
                                            FieldY_Dizi(FN) = 1
                                        Case "Net"
                                            FieldY(FN) = "DersNet" & s5
                                            FieldY_Dizi(FN) = 1
                                        Case "Puan"
                                            FieldY(FN) = "DersPuan" & s5
                                            FieldY_Dizi(FN) = 1
                                            KriterSayisi = KriterSayisi + 1
                                            KriterHangiAlan(KriterSayisi) = FN
                                        Case "Sıra 1"
                                            FieldY(FN) = "sira" & s6 & "2"
                                        Case "Sıra 2"
                                            FieldY(FN) = "sira" & s6 & "3"
                                        Case "Öğrenci Cevapları"
                                            FieldY(FN) = "OgrCev" & s5  'Harf(Ders Cevapları) & Ders No 
                                        Case "Doğru Cevap"
                                            FieldY(FN) = "Dogru" & s5   'Harf(Ders Cevapları) & Ders No 
                                        Case "Soru Sayısı"
                                            FieldY(FN) = "Soru Sayısı" & s5   'Harf(Ders Cevapları) & Ders No 
                                        Case "Boş"
                                            FieldY(FN) = "Boş" & s5
                                            FieldY_Dizi(FN) = 1
                                        Case Else
                                            ' Temeli elinde bulunan Kod2 deki diğer alanlardır. Tel ,mail, adres gibi...
                                            For HG = 1 To Kay_Dib3.Fields.Count - 1
                                                ' Scans the Kod_001 fields from index 1, skipping
                                                ' the first, for a field whose value equals the
                                                ' label, and uses that field's name as the source
                                                ' column. The first match wins; with no match FieldY
                                                ' stays zz.
                                                If Kay_Dib3.Fields(HG).Value = Field(FN) Then
                                                    FieldY(FN) = Kay_Dib3.Fields(HG).Name
                                                    Exit For
                                                End If
                                            Next
                                    End Select
                                    '#################################################################

                                Else
                                    ' A Ders label without a usable course number goes through the
                                    ' same Kod_001 lookup as any other label.
                                    For HG = 1 To Kay_Dib3.Fields.Count - 1
                                        If Kay_Dib3.Fields(HG).Value = Field(FN) Then
                                            FieldY(FN) = Kay_Dib3.Fields(HG).Name
                                            Exit For
                                        End If
                                    Next
                                End If
                            ElseIf Mid(Field(FN), 1, 9) = "Sıralama " Then
                                BasPoz = 10 ' Grafik no
                                ' "Sıralama " is nine characters, so the rank number starts at 10.
                                ' "Sıralama 2" gives 2 + 1 = 3 and the column sira13.
                                Dbl_Sira = Val(Trim(Mid(Field(FN), BasPoz)))
                                s4 = CStr(Dbl_Sira + CDbl((1).ToString))
                                FieldY(FN) = "sira1" & s4
                            ElseIf Mid(Field(FN), 1, 13) = "Kod karşılığı" Then
                                ' Kod 2 den istenilen kodu, Kod 1 de aynı adla olmalı.

                                ' Karşılığı olan kod
                                s5 = Mid(Field(FN), 15)

                                '****************************************************************************************

                                For HG = 1 To Kay_Dib4.Fields.Count - 1
                                    ' The code in "Kod karşılığı N" starts at character 15, after
                                    ' the 13-character prefix and a space. Every Kod_003 field
                                    ' whose value equals it matches, with no Exit For, so the last
                                    ' matching field name becomes the source column. For codes 1
                                    ' to 4 the name is also kept in AU to AU4.
                                    If Kay_Dib4.Fields(HG).Value = s5 Then
                                        Select Case s5
                                            Case "1"
                                                AU = Kay_Dib4.Fields(HG).Name
                                            Case "2"
                                                AU2 = Kay_Dib4.Fields(HG).Name
                                            Case "3"
                                                AU3 = Kay_Dib4.Fields(HG).Name
                                            Case "4"
                                                AU4 = Kay_Dib4.Fields(HG).Name
                                        End Select

                                        FieldY(FN) = Kay_Dib4.Fields(HG).Name
                                    End If
                                Next HG

                                '****************************************************************************************

                            Else
                                ' Fixed labels map to fixed columns: Kitapçık to the booklet
                                ' column E_KT, Sıra Numarası to the marker xxSıraNo that the row
                                ' pass fills with a counter, and Toplam Puan to toppuan.
                                If Field(FN) = "Kitapçık" Then
                                    FieldY(FN) = "E_KT"
                                Else
                                    If Field(FN) = "Sıra Numarası" Then
                                        FieldY(FN) = "xxSıraNo"
                                    Else
                                        If Field(FN) = "Toplam Puan" Then   ' Puan başlarındaki "Toplam Puan" ifadesinin Türkiye için olması yaptık.. Türkiye için başka çeşit sıralama gerekmektedir.
                                            FieldY(FN) = "toppuan"
                                            FieldY_Dizi(FN) = 1
                                        Else

                                            ' Any label containing Writing Score is flagged as a
                                            ' score and a criterion, then resolved through Kod_001
                                            ' like other labels.
                                            If InStr(Field(FN), "Writing Score") > 0 Then
                                                FieldY_Dizi(FN) = 1
                                                KriterSayisi = KriterSayisi + 1
                                                KriterHangiAlan(KriterSayisi) = FN

                                                For HG = 1 To Kay_Dib3.Fields.Count - 1
                                                    If Kay_Dib3.Fields(HG).Value = Field(FN) Then
                                                        FieldY(FN) = Kay_Dib3.Fields(HG).Name
                                                        Exit For
                                                    End If
                                                Next

                                            Else

                                                For HG = 1 To Kay_Dib3.Fields.Count - 1
                                                    If Kay_Dib3.Fields(HG).Value = Field(FN) Then
                                                        FieldY(FN) = Kay_Dib3.Fields(HG).Name
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' SonSutun ends as the last slot with a usable label, and both later
                            ' passes stop there.
                            SonSutun = FN
                        End If
                    End If
                    FN = FN + 1
                Loop

            End If

            s4 = .Fields("ListeAdi").Value

        End With

        xExcel = Nothing

        ' Fills Sutunlar 1 to 104 with Excel column letters: 1 to 26 are A to Z, 27 to 52 AA to
        ' AZ, 53 to 78 BA to BZ and 79 to 104 CA to CZ. For example, FN 3 sets "C", "AC", "BC" and
        ' "CC".
        For FN = 1 To 26
            Sutunlar(FN) = Chr(64 + FN)
            Sutunlar(FN + 26) = "A" & Chr(64 + FN)
            Sutunlar(FN + 52) = "B" & Chr(64 + FN)
            Sutunlar(FN + 78) = "C" & Chr(64 + FN)
        Next

        If SinavNo = "" Then
            MsgBox(DilKarsiligi(178))  ' Veri kaydı yok.
            veritabani.Close()
            Exit Sub
        End If

        ' Drops any error collected under Resume Next so far, before the check below.
        Err.Clear()
        If Err.Number > 0 Then
            MsgBox(DilKarsiligi(170))  'Sınav dosyası açılamıyor.
            Exit Sub
        Else
            ' The new sheet is named after Dersane_Adi.
            YeniDosyaAdi = Dersane_Adi
            SinavTarihi_Al = SinavTarihi
        End If

        ' Late-bound automation: CreateObject needs Excel on the machine, and the workbook is
        ' visible while the headers are built.
        xExcel = CreateObject("Excel.Application")
        xExcel.Visible = True
        xWorkBooks = xExcel.Workbooks.Add
        xWorkSheets = xWorkBooks.ActiveSheet
        xWorkSheets.Name = YeniDosyaAdi
        ' Margins are in points, 27 on each side.
        With xWorkSheets.PageSetup
            .LeftMargin = 27
            .RightMargin = 27
            .TopMargin = 27
            .BottomMargin = 27
        End With

        Dim Sira As Integer
        Dim Sira2 As Integer
        Dim Adi_Dosya_Tarihli As String
        Dim Derslerin_Baslama_SutunNo As String


        Sira = 0
        Sira2 = 0
        Derslerin_Baslama_SutunNo = ""

        ' Header pass. Row 2 gets each column's header text, and row 1 gets one merged, centred
        ' cell per run of adjacent Ders columns of the same course, named by Dersimiz(1, n).
        ' Derslerin_Baslama_SutunNo holds the open run's course name (empty when there is none),
        ' and Sira2 holds its first column.
        For FN = 0 To SonSutun


            If FieldY(FN) <> "" Then
                xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 1, FN).Value = FieldX(FN)

                '*******************************************************************
                If Mid(Field(FN), 1, 5) = "Ders " Then
                    s5 = Mid(Field(FN), 6, 2)

                    If Val(s5) > 0 Then


                        ' The first Ders column after no open run takes its course name, so the
                        ' comparison below matches and nothing is merged yet.
                        If Derslerin_Baslama_SutunNo = "" Then
                            Derslerin_Baslama_SutunNo = Dersimiz(1, Val(s5))   ' 2015 öncesi dosyları 1, diğeri 2 :)
                        End If
                        Sira = Sira + 1

                        If Sira = 1 Then
                            Sira2 = FN
                        End If

                        If FN > 0 Then

                            ' Runs are compared by course name. If columns 4 to 6 belong to course
                            ' 1 and column 7 to course 2, at FN 7 the names differ, so row 1 cells
                            ' 4 to 6 are merged and labelled with course 1, and a new run starts
                            ' at column 7. Adjacent courses that share a name fall into one merged
                            ' cell.
                            If Derslerin_Baslama_SutunNo = Dersimiz(1, Val(s5)) Then
                                ' Birleştirmeden dolayı ilkini geçiyoruz.
                            Else

                                If Sira2 <> 0 Then

                                    xWorkSheets.Range(xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2), xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, FN - 1)).Merge()

                                    xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2).Value = Derslerin_Baslama_SutunNo
                                    xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2).HorizontalAlignment = -4108 ' excelde centera alindi.

                                    Derslerin_Baslama_SutunNo = Dersimiz(1, Val(s5))
                                    Sira = 1
                                    Sira2 = FN

                                End If

                            End If

                        End If


                    Else


                        ' A Ders label with no course number closes any open run, ending it at
                        ' column FN - 1, the same as a non-Ders column.
                        If Derslerin_Baslama_SutunNo <> "" Then
                            If Sira2 <> 0 Then

                                xWorkSheets.Range(xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2), xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, FN - 1)).Merge()

                                xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2).Value = Derslerin_Baslama_SutunNo
                                xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2).HorizontalAlignment = -4108 ' excelde centera alindi.


                            End If
                        End If
                        Derslerin_Baslama_SutunNo = ""
                        Sira = 0

                    End If

                Else

                    ' Any other column closes the open run at the previous column and resets the
                    ' run state.
                    If Derslerin_Baslama_SutunNo <> "" Then

                        If Sira2 <> 0 Then

                            xWorkSheets.Range(xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2), xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, FN - 1)).Merge()

                            xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2).Value = Derslerin_Baslama_SutunNo
                            xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2).HorizontalAlignment = -4108 ' excelde centera alindi.

                        End If

                    End If

                    Derslerin_Baslama_SutunNo = ""
                    Sira = 0

                End If
                '*******************************************************************

            End If

        Next FN

        ' After the For loop FN is SonSutun + 1, so FN - 1 closes a run that reaches the last
        ' column.
        If Derslerin_Baslama_SutunNo <> "" Then

            If Sira2 <> 0 Then

                xWorkSheets.Range(xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2), xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, FN - 1)).Merge()

                xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2).Value = Derslerin_Baslama_SutunNo
                xWorkSheets.Cells(OncekiOkulAdini_Tut_KoyulanPozisyon - 2, Sira2).HorizontalAlignment = -4108 ' excelde centera alindi.

            End If

        End If

        ' The file name is the 14-digit timestamp, prefixed by xAciklama and a space when that is
        ' set, saved as .xlsx in the program's folder.
        Adi_Dosya_Tarihli = Format(Now, "yyyyMMddHHmmss")
        If xAciklama = "" Then
        Else
            Adi_Dosya_Tarihli = xAciklama & " " & Format(Now, "yyyyMMddHHmmss")
        End If
        Adi_Dosya_Tarihli = My.Application.Info.DirectoryPath & "\" & Adi_Dosya_Tarihli & ".xlsx"

        ' With alerts off, SaveAs replaces an existing file without prompting. The workbook is
        ' saved and closed here because the rows are written into this file through DAO, not
        ' through Excel.
        xExcel.DisplayAlerts = False
        xWorkSheets.SaveAs(Adi_Dosya_Tarihli)
        xWorkBooks.Close()
        xExcel.Quit()

        xx = Nothing
        xExcel = Nothing
        xWorkBooks = Nothing
        xWorkSheets = Nothing

        SiraNo = 1
        s1 = ""
        s2 = ""
        s3 = ""
        s7 = ""

        ' Each sort choice is matched against the layout labels and turned into its source column;
        ' an empty or unmatched choice leaves its key empty.
        If Combo2.Text = "" Then
        Else
            FN = 1
            Do While FN <= 99
                If Combo2.Text = Field(FN) Then
                    s1 = FieldY(FN)
                    Exit Do
                End If
                FN = FN + 1
            Loop
        End If

        If ComboBox2.Text = "" Then
        Else
            FN = 1
            Do While FN <= 99
                If ComboBox2.Text = Field(FN) Then
                    s2 = FieldY(FN)
                    Exit Do
                End If
                FN = FN + 1
            Loop
        End If

        If ComboBox3.Text = "" Then
        Else
            FN = 1
            Do While FN <= 99
                If ComboBox3.Text = Field(FN) Then
                    s3 = FieldY(FN)
                    Exit Do
                End If
                FN = FN + 1
            Loop
        End If

        If ComboBox4.Text = "" Then
        Else
            FN = 1
            Do While FN <= 99
                If ComboBox4.Text = Field(FN) Then
                    s7 = FieldY(FN)
                    Exit Do
                End If
                FN = FN + 1
            Loop
        End If


        Kay_Dib1 = veritabani.OpenRecordset("select * from oss" + SinavNo)
        ' The second to fourth keys are dropped when AlanVarmi reports no such column in the
        ' results table; the first key is not checked.
        If Not AlanVarmi(Kay_Dib1, s2) Then s2 = ""
        If Not AlanVarmi(Kay_Dib1, s3) Then s3 = ""
        If Not AlanVarmi(Kay_Dib1, s7) Then s7 = ""

        ' Keys are used only in sequence: s2 only with s1, s3 only with s2, and s7 only with s3.
        ' DESC is appended once, so in SQL it applies to the last key only. For example, s1
        ' toppuan and s2 DersNet1 with RadioButton2 give "order by toppuan, DersNet1 DESC":
        ' toppuan ascending, DersNet1 descending.
        If s1 = "" Then
            Kay_Dib1 = veritabani.OpenRecordset("select * from oss" + SinavNo)
        Else

            If s2 = "" Then
                If RadioButton2.Checked = True Then
                    Kay_Dib1 = veritabani.OpenRecordset("select * from oss" + SinavNo + " order by " + s1 + " DESC")
                Else
                    Kay_Dib1 = veritabani.OpenRecordset("select * from oss" + SinavNo + " order by " + s1)
                End If
            Else
                If s3 = "" Then
                    If RadioButton2.Checked = True Then
                        Kay_Dib1 = veritabani.OpenRecordset("select * from oss" + SinavNo + " order by " + s1 + ", " + s2 + " DESC")
                    Else
                        Kay_Dib1 = veritabani.OpenRecordset("select * from oss" + SinavNo + " order by " + s1 + ", " + s2)
                    End If
                Else
                    If s7 = "" Then
                        If RadioButton2.Checked = True Then
                            Kay_Dib1 = veritabani.OpenRecordset("select * from oss" + SinavNo + " order by " + s1 + ", " + s2 + ", " + s3 + " DESC")
                        Else
                            Kay_Dib1 = veritabani.OpenRecordset("select * from oss" + SinavNo + " order by " + s1 + ", " + s2 + ", " + s3)
                        End If
                    Else
                        If RadioButton2.Checked = True Then
                            Kay_Dib1 = veritabani.OpenRecordset("select * from oss" + SinavNo + " order by " + s1 + ", " + s2 + ", " + s3 + ", " + s7 + " DESC")
                        Else
                            Kay_Dib1 = veritabani.OpenRecordset("select * from oss" + SinavNo + " order by " + s1 + ", " + s2 + ", " + s3 + ", " + s7)
                        End If
                    End If
                End If
            End If
        End If


        'Yeni excel dosyasına verilerin aktarılması buradan itibaren başlıyor.
        '*********************************************************************
        KayitSayisi = 0
        ' Opens the saved workbook with the Excel 12.0 Xml driver; TableDefs(0) is taken as the
        ' sheet just written, and the recordset on it receives the appended rows.
        dbs = AccessDatabaseEngine.OpenDatabase(Adi_Dosya_Tarihli, False, 0, "Excel 12.0 Xml;")
        Kay_Dib5 = dbs.OpenRecordset(dbs.TableDefs(0).Name)

        With Kay_Dib1

            If .EOF And .BOF Then

            Else
                .MoveFirst()
                ' A DAO recordset counts only the rows visited so far, so it moves to the last row
                ' before reading RecordCount for the progress total.
                .MoveLast()
                KayitSayisi_Sinif = .RecordCount

                .MoveFirst()

                Do While Not .EOF


                    If Duracak = True Then
                        Exit Do
                    End If

                    ' Keeps the form responsive and lets other handlers set Duracak, which is
                    ' checked at the top of the next record.
                    Application.DoEvents()

                    ' Ders bazında boş sayısı: Soru sayısı - (Doğru + Yanlış).
                    Dim EksiPuanlariHesapla(12) As Integer
                    ' EksiPuanlariHesapla(n) holds course n's blank count: question count
                    ' Dersimiz(2, n) minus correct and wrong answers. For example, 40 questions,
                    ' 25 correct and 10 wrong give 5. It stays 0 when either count is null.
                    FN = 1
                    Do While FN <= 12

                        EksiPuanlariHesapla(FN) = 0
                        If DBNull.Value.Equals(.Fields("DersDog" & FN.ToString).Value) Then
                        Else

                            If DBNull.Value.Equals(.Fields("DersYan" & FN.ToString).Value) Then
                            Else
                                EksiPuanlariHesapla(FN) = CInt(Dersimiz(2, FN) - (.Fields("DersDog" & FN.ToString).Value + .Fields("DersYan" & FN.ToString).Value))
                            End If

                        End If
                        FN = FN + 1
                    Loop


                    KayitSayisi = KayitSayisi + 1


                    ' Progress is shown as rows done over total rows.
                    Label7.Text = KayitSayisi.ToString + " / " + KayitSayisi_Sinif.ToString
                    Label7.Refresh()


                    ' newrecord moduna geçti.
                    Kay_Dib5.AddNew()

                    ' Sheet column FN is written to recordset field FN - 1 because fields are
                    ' zero-based and addressed by position, with column A as column 1.
                    For FN = 1 To SonSutun

                        If FieldY(FN) = "" Then
                        Else
                            If FieldY(FN) = "E_KT" Then

                                ' Booklet values: a blank gives "AB". A letter past J (code 74) is
                                ' shifted back ten and prefixed, so "K" (75) becomes "D-A"; A to J
                                ' are copied unchanged.
                                If Trim(.Fields(FieldY(FN)).Value) = "" Then
                                    Kay_Dib5.Fields(FN - 1).Value = "AB"
                                Else
                                    s2 = ""
                                    s2 = .Fields(FieldY(FN)).Value
                                    If Asc(Trim(s2)) > 74 Then
                                        s2 = "D-" & Chr(Asc(Trim(s2)) - 10)
                                    End If

                                    Kay_Dib5.Fields(FN - 1).Value = s2
                                End If
                            Else
                                If Mid(Field(FN), 1, 13) = "Kod karşılığı" Then
                                    ' Karşılığı olan kod
                                    s5 = Mid(Field(FN), 15)

                                    ' Code columns are translated through Kod_Kar with table
                                    ' "Kod_10" plus the code; for example, code 2 reads Kod_102.
                                    ' An empty result becomes the text DilKarsiligi(206).
                                    Dim xKod_Karsiligi As String = Kod_Kar("Kod_10" & s5, .Fields(FieldY(FN)).Value)

                                    If xKod_Karsiligi = "" Or IsNothing(xKod_Karsiligi) Then
                                        xKod_Karsiligi = DilKarsiligi(206) ' Diğer ...
                                    End If
                                    Kay_Dib5.Fields(FN - 1).Value = xKod_Karsiligi
                                Else
                                    If FieldY(FN) = "xxSıraNo" Then
                                        ' SiraNo counts written rows from 1, so the number follows
                                        ' the chosen sort order.
                                        Kay_Dib5.Fields(FN - 1).Value = SiraNo
                                    Else
                                        ' For the exact label Writing Score, a null or blank value
                                        ' is written as "0".
                                        If Field(FN) = "Writing Score" Then
                                            If Not DBNull.Value.Equals(.Fields(FieldY(FN)).Value) Then
                                                If Trim(.Fields(FieldY(FN)).Value) = "" Then
                                                    Kay_Dib5.Fields(FN - 1).Value = "0"
                                                Else
                                                    Kay_Dib5.Fields(FN - 1).Value = .Fields(FieldY(FN)).Value
                                                End If
                                            Else
                                                Kay_Dib5.Fields(FN - 1).Value = "0"
                                            End If

                                        ElseIf InStr(FieldY(FN), "Soru Sayısı") > 0 Then
                                            ' The question count comes from Dersimiz(2, n), with n
                                            ' being the course number taken from the label.
                                            s5 = Mid(Field(FN), 6, 2)
                                            Kay_Dib5.Fields(FN - 1).Value = Dersimiz(2, s5)
                                        Else

                                            If InStr(FieldY(FN), "Boş") > 0 Then

                                                ' The blank count comes from the table filled above,
                                                ' indexed by the label's course number.
                                                s5 = Mid(Field(FN), 6, 2)

                                                Kay_Dib5.Fields(FN - 1).Value = EksiPuanlariHesapla(s5)

                                            Else
                                                ' zz slots and null source values are left
                                                ' unwritten, so those cells stay blank.
                                                If FieldY(FN) = "zz" Then
                                                    ' En sona geçebilmek için Do Loop kullanmadan, hatta boş kontrolü yapmadan.
                                                Else
                                                    If DBNull.Value.Equals(.Fields(FieldY(FN)).Value) Then
                                                        ' Standart veriler
                                                    Else
                                                        Kay_Dib5.Fields(FN - 1).Value = .Fields(FieldY(FN)).Value
                                                    End If
                                                End If

                                            End If

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' Commits the row started by AddNew.
                    Kay_Dib5.Update()

                    SiraNo = SiraNo + 1
                    ' In demo mode SiraNo passes 16 after the 16th row, so at most 16 rows are
                    ' written.
                    If Demomu = 1 Then
                        If SiraNo > 16 Then
                            Exit Do
                        End If
                    End If

                    .MoveNext()
                Loop

                MessageBox.Show(Adi_Dosya_Tarihli & " " & DilKarsiligi(181)) ' Kayıt Tamamlandı.

                Label7.Text = DilKarsiligi(109)
                Label7.Refresh()

            End If
        End With

        ' Releases the sheet recordset and closes the workbook file before closing the results
        ' database.
        Kay_Dib5 = Nothing
        dbs.Close()
        dbs = Nothing

        '************************

        Kay_Dib1 = Nothing
        Kay_Dib2 = Nothing
        veritabani.Close()
        veritabani = Nothing

    End Sub


End Class
