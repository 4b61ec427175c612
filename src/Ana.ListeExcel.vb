' Builds an Excel worksheet from the records of the oss table selected by SinavNo, using
' late-bound Excel automation. The button handler first turns the list's column captions, read
' from one Kod_002 row, into three arrays indexed by worksheet column: the caption, the header
' text and a column key. That key is either a field name of the oss table or a marker such as
' "zz", "E_KT" or "xxSıraNo". The handler then writes merged lesson headers, reopens the oss table
' sorted by up to four keys picked in the combo boxes, and writes one worksheet row per record.
' Depending on the check boxes, title rows, statistics rows and an answer-key block from the Cevap
' table follow the data, and AlanVarmi checks the sort keys against the oss table's fields before
' the sorted query is built.
Imports Microsoft.Win32

Imports System.Security.AccessControl

Partial Friend Class Ana
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' The stages must run in this order: the caption-to-key mapping fills the arrays and xSatir
    ''' that every later stage reads, and the combo-box sort keys can only be resolved after that
    ''' mapping. List3 must have a selection, and SinavDosyaAdi, SinavNo and SinavTipNo are used as
    ''' they stand.
    ''' </summary>
    Private Sub Command12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command12.Click

        ' While this is in effect, a failing statement is skipped and execution goes on with the
        ' next one. A missing field, an unreadable value or a failed Excel call therefore produces
        ' no message and leaves the affected cell or variable unchanged.
        On Error Resume Next

        Dim Satir As Integer
        Dim xSatir As Integer
        Dim AciklamaSatiri As Integer
        Dim Bekle As Integer

        Dim SinavTarihi As String
        Dim Dersane_Adi As String

        ' Alanlar (captions), Guncelle (header texts), TableAlanSor (column keys) and Puanlilar (1
        ' marks columns that get statistics rows) share one index: index n belongs to worksheet
        ' column n. Only indexes 1 to 99 are filled from the Alan fields.
        Dim Alanlar(100) As String
        Dim TableAlanlar As String
        Dim TableAlanSor(100) As String

        Dim IslemSatiri As Integer

        Dim Guncelle(100) As String
        Dim sayac As Integer
        Dim Puanlilar(100) As Integer
        Dim PuanliSutunlar(100) As Integer
        Dim Puanlilar_Say As Integer

        Dim Field1 As String
        Dim Field2 As String
        Dim Field3 As String
        Dim Field4 As String

        Dim iddd As String

        Dim ArananSozcuk As Integer
        Dim iDeger As String
        Dim SiraDeger As String

        Dim k As Integer
        Dim j As Integer
        Dim iContador As Integer
        Dim DegisCvp As String

        Dim dsb As DAO.Database
        Dim rsBedenler As DAO.Recordset
        Dim rsThemes As DAO.Recordset
        Dim rsDegisRecordset As DAO.Recordset

        Dim rsBolum24 As DAO.Recordset

        Dim iRow As Integer

        Dim iLingala As String
        Dim iRumenian As String

        Dim iDegis As String
        Dim iDegis1 As String
        Dim iDegis2 As String

        Dim applicationObject As Object
        Dim workbookObject As Object
        Dim worksheetObject As Object

        ' Fixes the sheet layout: rows 1 to 4 hold the titles, row 5 the merged lesson group names
        ' and row 6 the captions. Records start on row 7, which is why Bekle later starts at the
        ' same value.
        IslemSatiri = 7

        Satir = 1

        ' Index 0 is never set and stays Nothing, which VB string comparison treats as equal to
        ' "", so the header loop, which starts at 0, skips column 0.
        Do While Satir <= 100
            Guncelle(Satir) = ""
            TableAlanSor(Satir) = ""
            Alanlar(Satir) = ""
            Puanlilar(Satir) = 0
            PuanliSutunlar(Satir) = 0
            Satir = Satir + 1
        Loop

        iLingala = ""
        iRumenian = ""
        iDegis = ""
        iDegis1 = ""

        ' Duracak is cleared before any work, so only a value set during this run stops the
        ' export. It is checked once per record, after DoEvents.
        Duracak = False

        ' Without a selected list there is no Kod_002 code to look up, so the handler shows text
        ' 176 of DilKarsiligi and returns before the database is opened.
        If List3.SelectedIndex = -1 Then
            MsgBox(DilKarsiligi(176))
            Exit Sub
        End If

        ' One database handle serves every query of the handler, including the sorted reopenings
        ' of the oss table, and it is closed at the end.
        dsb = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rsBolum24 = dsb.OpenRecordset("select * from oss" & SinavNo)
        If IsNothing(rsBolum24) Then
            MsgBox(DilKarsiligi(170))
            dsb.Close()
            Exit Sub
        End If

        Dim OKAdi As String

        ' Takes the numeric value of the first two characters of the list text. A text starting
        ' "05" gives Val 5, Str turns that into " 5" and Trim leaves "5", so the leading zero is
        ' dropped before Sec_Kod is matched.
        OKAdi = Trim(Str(Val(Mid(List3.Text, 1, 2))))
        ' Kod_002 holds the captions of the chosen list in fields Alan01 to Alan99. The Kod_001
        ' and Kod_003 rows for SinavTipNo are searched by value later, and the name of the field
        ' whose value equals a caption becomes that column's key.
        rsThemes = dsb.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" & OKAdi & "'")
        rsBedenler = dsb.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")


        rsDegisRecordset = dsb.OpenRecordset("select * from [Kod_003] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")

        With rsThemes
            ' No Kod_002 row for the code means there are no captions, so text 177 is shown and
            ' the database is closed before returning.
            If (.EOF And .BOF) Then
                MsgBox(DilKarsiligi(177))
                dsb.Close()
                Exit Sub
            Else
                .MoveFirst()

                Puanlilar_Say = 0

                ' Each pass first marks the column "zz" and then builds the field name with two
                ' digits, so Satir 7 reads Alan07 and Satir 12 reads Alan12. A column whose field
                ' is Null or "0" keeps "zz", an empty header and no statistics flag.
                For Satir = 1 To 99


                    TableAlanSor(Satir) = "zz" ' boş kolon değeri 
                    iDegis = Trim(Str(Satir))

                    If Len(iDegis) = 1 Then

                        iDegis = "0" & iDegis
                    End If

                    iDegis = "Alan" & iDegis

                    If DBNull.Value.Equals(.Fields(iDegis).Value) Then
                    Else
                        If .Fields(iDegis).Value = "0" Then ' " " olduğu yerde 0 olarak görünüyordu /12/02/2016
                        Else


                            Alanlar(Satir) = .Fields(iDegis).Value

                            ' Guncelle starts as the full caption and is shortened below for
                            ' lesson captions, so the sheet header shows only the part after the
                            ' lesson number.
                            Guncelle(Satir) = Alanlar(Satir)

                            ' Lesson captions carry the lesson number at a fixed place. For "Ders
                            ' 3 Net", Mid from 6 for 2 gives "3 ", trimmed to "3", and the text
                            ' from 8 gives "Net". For "Ders 12 Net", the same positions give "12"
                            ' and " Net", trimmed to "Net". English captions use positions 8 and
                            ' 10, and SiraDeger is the lesson number plus one.
                            If (Mid(Alanlar(Satir), 1, 5) = "Ders " Or Mid(Alanlar(Satir), 1, 7) = "Lesson ") Then
                                If Mid(Alanlar(Satir), 1, 5) = "Ders " Then
                                    ArananSozcuk = 8
                                    TableAlanlar = Trim(Mid(Alanlar(Satir), 6, 2))
                                Else
                                    ArananSozcuk = 10
                                    TableAlanlar = Trim(Mid(Alanlar(Satir), 8, 2))
                                End If
                                iDeger = Trim(Mid(Alanlar(Satir), ArananSozcuk))
                                SiraDeger = (Val(TableAlanlar) + 1).ToString


                                ' A lesson number of 0, or no number at all (Val of a non-digit
                                ' text is 0), sends the caption to the Kod_001 value search
                                ' instead.
                                If Val(TableAlanlar) > 0 Then

                                    Guncelle(Satir) = iDeger

                                    ' The word after the lesson number picks the key prefix, and
                                    ' the lesson number is appended: "Ders 3 Doğru" maps to
                                    ' DersDog3 and "Lesson 3 Score" to DersPuan3. Correct, wrong,
                                    ' net, score and empty columns are flagged in Puanlilar for
                                    ' the statistics rows, and the score cases also record their
                                    ' column in PuanliSutunlar.
                                    Select Case iDeger
                                        Case "Doğru"
                                            TableAlanSor(Satir) = "DersDog" & TableAlanlar
                                            Puanlilar(Satir) = 1

                                        Case "Correct"
                                            TableAlanSor(Satir) = "DersDog" & TableAlanlar
                                            Puanlilar(Satir) = 1

                                        Case "Yanlış"
                                            TableAlanSor(Satir) = "DersYan" & TableAlanlar
                                            Puanlilar(Satir) = 1

                                        Case "Wrong"
                                            TableAlanSor(Satir) = "DersYan" & TableAlanlar
                                            Puanlilar(Satir) = 1

                                        Case "Net"
                                            TableAlanSor(Satir) = "DersNet" & TableAlanlar
                                            Puanlilar(Satir) = 1

                                        Case "Puan"
                                            TableAlanSor(Satir) = "DersPuan" & TableAlanlar
                                            Puanlilar(Satir) = 1
                                            Puanlilar_Say = Puanlilar_Say + 1
                                            PuanliSutunlar(Puanlilar_Say) = Satir


                                        Case "Score"
                                            TableAlanSor(Satir) = "DersPuan" & TableAlanlar
                                            Puanlilar(Satir) = 1
                                            Puanlilar_Say = Puanlilar_Say + 1
                                            PuanliSutunlar(Puanlilar_Say) = Satir

                                        ' Rank keys use the lesson number plus one, followed by 2
                                        ' or 3. "Ders 3 Sıra 1" gives sira42 and "Ders 3 Sıra 2"
                                        ' gives sira43.
                                        Case "Sıra 1"
                                            TableAlanSor(Satir) = "sira" & SiraDeger & "2"

                                        Case "Order 1"
                                            TableAlanSor(Satir) = "sira" & SiraDeger & "2"

                                        Case "Sıra 2"
                                            TableAlanSor(Satir) = "sira" & SiraDeger & "3"

                                        Case "Order 2"
                                            TableAlanSor(Satir) = "sira" & SiraDeger & "3"


                                        Case "Öğrenci Cevapları"
                                            TableAlanSor(Satir) = "OgrCev" & TableAlanlar

                                        Case "Student Answers"
                                            TableAlanSor(Satir) = "OgrCev" & TableAlanlar


                                        Case "Doğru Cevap"
                                            TableAlanSor(Satir) = "Dogru" & TableAlanlar

                                        Case "Correct Answers"
                                            TableAlanSor(Satir) = "Dogru" & TableAlanlar

                                        ' The key keeps the literal "Soru Sayısı" prefix in both
                                        ' languages. The data loop finds the column by that text
                                        ' and takes the lesson number from position 12 onward.
                                        Case "Soru Sayısı"
                                            TableAlanSor(Satir) = "Soru Sayısı" & TableAlanlar

                                        Case "Nr of Question"
                                            TableAlanSor(Satir) = "Soru Sayısı" & TableAlanlar

                                        ' The Boş key is not read from the record. The data loop
                                        ' fills it from the per-record blank counts computed from
                                        ' DersDog and DersYan.
                                        Case "Boş"
                                            TableAlanSor(Satir) = "Boş" & TableAlanlar
                                            Puanlilar(Satir) = 1


                                        Case "Empty"
                                            TableAlanSor(Satir) = "Boş" & TableAlanlar
                                            Puanlilar(Satir) = 1

                                        Case Else

                                            ' Any other word after the lesson number is looked up
                                            ' by value in the Kod_001 row, starting after field 0.
                                            ' The first field whose value equals the whole caption
                                            ' supplies the key, and without a match the column
                                            ' keeps "zz".
                                            For k = 1 To rsBedenler.Fields.Count - 1 Step 1


                                                If rsBedenler.Fields(k).Value = Alanlar(Satir) Then
                                                    TableAlanSor(Satir) = rsBedenler.Fields(k).Name

                                                    Exit For
                                                End If
                                            Next k
                                    End Select
                                Else
                                    For k = 1 To rsBedenler.Fields.Count - 1 Step 1

                                        If rsBedenler.Fields(k).Value = Alanlar(Satir) Then
                                            TableAlanSor(Satir) = rsBedenler.Fields(k).Name
                                            Exit For
                                        End If
                                    Next k

                                End If
                            Else
                                ' General rank captions: "Sıralama 2" (text from position 10) and
                                ' "Order 2" (text from position 7) both give the key sira12.
                                If (Mid(Alanlar(Satir), 1, 9) = "Sıralama " Or Mid(Alanlar(Satir), 1, 6) = "Order ") Then

                                    If Mid(Alanlar(Satir), 1, 9) = "Sıralama " Then
                                        ArananSozcuk = 10
                                    Else
                                        ArananSozcuk = 7
                                    End If
                                    iDeger = Trim(Mid(Alanlar(Satir), ArananSozcuk))
                                    TableAlanSor(Satir) = "sira1" & iDeger


                                Else
                                    ' For code captions, the text after the prefix is the code
                                    ' number: "Kod karşılığı 2" read from position 15 and "Code
                                    ' Name 2" read from position 11 both give "2". Every field of
                                    ' the Kod_003 row whose value equals that text is visited, and
                                    ' the last match becomes the key.
                                    If (Mid(Alanlar(Satir), 1, 13) = "Kod karşılığı" Or Mid(Alanlar(Satir), 1, 9) = "Code Name") Then

                                        If Mid(Alanlar(Satir), 1, 13) = "Kod karşılığı" Then

                                            TableAlanlar = Mid(Alanlar(Satir), 15)
                                        Else
                                            TableAlanlar = Mid(Alanlar(Satir), 11)
                                        End If

                                        For k = 1 To rsDegisRecordset.Fields.Count - 1 Step 1

                                            If rsDegisRecordset.Fields(k).Value = CStr(TableAlanlar) Then

                                                Select Case TableAlanlar
                                                    Case "1"
                                                        Field1 = rsDegisRecordset.Fields(k).Name
                                                    Case "2"
                                                        Field2 = rsDegisRecordset.Fields(k).Name
                                                    Case "3"
                                                        Field3 = rsDegisRecordset.Fields(k).Name
                                                    Case "4"
                                                        Field4 = rsDegisRecordset.Fields(k).Name
                                                End Select

                                                TableAlanSor(Satir) = rsDegisRecordset.Fields(k).Name

                                            End If
                                        Next k

                                    Else
                                        ' Fixed captions map to fixed keys in either language: the
                                        ' booklet caption to E_KT, the row-number caption to the
                                        ' xxSıraNo marker, and the four totals to tt, TDogru,
                                        ' TYanlis and Alan24, each total flagged for statistics.
                                        If Alanlar(Satir) = "Kitapçık" Then
                                            TableAlanSor(Satir) = "E_KT"

                                        Else
                                            If Alanlar(Satir) = "Booklet" Then
                                                TableAlanSor(Satir) = "E_KT"

                                            Else
                                                If Alanlar(Satir) = "Sıra Numarası" Then
                                                    TableAlanSor(Satir) = "xxSıraNo"

                                                Else
                                                    If Alanlar(Satir) = "Record Nr" Then
                                                        TableAlanSor(Satir) = "xxSıraNo"
                                                    Else
                                                        If Alanlar(Satir) = "Toplam Puan" Then
                                                            TableAlanSor(Satir) = "tt"
                                                            Puanlilar(Satir) = 1

                                                        Else
                                                            If Alanlar(Satir) = "Total Score" Then
                                                                TableAlanSor(Satir) = "tt"
                                                                Puanlilar(Satir) = 1

                                                            Else
                                                                If Alanlar(Satir) = "Toplam Doğru" Then
                                                                    TableAlanSor(Satir) = "TDogru"
                                                                    Puanlilar(Satir) = 1

                                                                Else
                                                                    If Alanlar(Satir) = "Total Correct" Then
                                                                        TableAlanSor(Satir) = "TDogru"
                                                                        Puanlilar(Satir) = 1


                                                                    Else
                                                                        If Alanlar(Satir) = "Toplam Yanlış" Then
                                                                            TableAlanSor(Satir) = "TYanlis"
                                                                            Puanlilar(Satir) = 1

                                                                        Else
                                                                            If Alanlar(Satir) = "Total Wrong" Then
                                                                                TableAlanSor(Satir) = "TYanlis"
                                                                                Puanlilar(Satir) = 1

                                                                            Else
                                                                                If Alanlar(Satir) = "Toplam Net" Then
                                                                                    TableAlanSor(Satir) = "Alan24"
                                                                                    Puanlilar(Satir) = 1

                                                                                Else
                                                                                    If Alanlar(Satir) = "Total Net" Then
                                                                                        TableAlanSor(Satir) = "Alan24"
                                                                                        Puanlilar(Satir) = 1

                                                                                    Else
                                                                                        ' Any caption containing "Writing Score" is flagged
                                                                                        ' for statistics and takes its key from the Kod_001
                                                                                        ' value search. The data loop applies its special
                                                                                        ' formatting only when the caption is exactly
                                                                                        ' "Writing Score".
                                                                                        If InStr(Alanlar(Satir), "Writing Score") > 0 Then

                                                                                            Puanlilar(Satir) = 1
                                                                                            Puanlilar_Say = Puanlilar_Say + 1
                                                                                            PuanliSutunlar(Puanlilar_Say) = Satir

                                                                                            For k = 1 To rsBedenler.Fields.Count - 1 Step 1


                                                                                                If rsBedenler.Fields(k).Value = Alanlar(Satir) Then

                                                                                                    TableAlanSor(Satir) = rsBedenler.Fields(k).Name

                                                                                                    Exit For
                                                                                                End If
                                                                                            Next k
                                                                                        Else

                                                                                            ' Remaining captions get their key from the Kod_001
                                                                                            ' row by exact value. When no field matches, the
                                                                                            ' column stays "zz" and its cells stay empty.
                                                                                            For k = 1 To rsBedenler.Fields.Count - 1 Step 1


                                                                                                If rsBedenler.Fields(k).Value = Alanlar(Satir) Then

                                                                                                    TableAlanSor(Satir) = rsBedenler.Fields(k).Name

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
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ' xSatir ends as the highest index with a usable caption and sets the
                            ' last worksheet column for every later loop, merge and border. With
                            ' no usable caption it stays 0.
                            xSatir = Satir

                        End If
                    End If
                Next Satir

            End If

        End With


        SinavTarihi = rsThemes.Fields("ListeAdi").Value
        rsThemes = Nothing


        'Sutunların Adının bulunduğu bölüm
        For AciklamaSatiri = 1 To 26
            ' Fills Sutunlar with Excel column letters for columns 1 to 104, since Chr(64 + 1) is
            ' "A": Sutunlar(1) = "A", Sutunlar(27) = "AA", Sutunlar(53) = "BA" and Sutunlar(104) =
            ' "CZ". The formulas and the border range use these letters.
            Sutunlar(AciklamaSatiri) = Chr(64 + AciklamaSatiri)
            Sutunlar(AciklamaSatiri + 26) = "A" & Chr(64 + AciklamaSatiri)
            Sutunlar(AciklamaSatiri + 52) = "B" & Chr(64 + AciklamaSatiri)
            Sutunlar(AciklamaSatiri + 78) = "C" & Chr(64 + AciklamaSatiri)
        Next AciklamaSatiri

        ' An empty SinavNo ends the export with text 178 before Excel is started.
        If SinavNo = "" Then
            MsgBox(DilKarsiligi(178))
            Exit Sub
        Else
            Err.Clear()
            If Err.Number > 0 Then
                MsgBox(DilKarsiligi(170))
                Exit Sub
            End If

            Dersane_Adi = Module1.Dersane_Adi
            SinavTarihi = Module1.SinavTarihi


            ' Excel is created late-bound through CreateObject and Object variables, so every
            ' member call below is resolved at run time. Making it visible at once lets the user
            ' watch the sheet fill.
            applicationObject = CreateObject("Excel.Application")
            applicationObject.Visible = True
            workbookObject = applicationObject.Workbooks.Add
            worksheetObject = workbookObject.ActiveSheet

            'Excel tablosunun ismini Dersane adına aktarıyor
            worksheetObject.Name = Dersane_Adi

            ' PageSetup margins are given in points, so each side gets 27 points.
            With worksheetObject.PageSetup
                .LeftMargin = 27
                .RightMargin = 27
                .TopMargin = 27
                .BottomMargin = 27
            End With


            ' State for merging lesson group headers. Ders24 is the lesson name (Dersimiz(1, n))
            ' of the open group, ilkiRow2 is its first column and ilkcol1 counts the columns seen
            ' in it; "" or 0 means no group is open.
            Dim ilkcol1 As Integer = 0
            Dim ilkiRow2 As Integer = 0
            Dim Ders24 As String = ""

            For iRow = 0 To xSatir

                If TableAlanSor(iRow) <> "" Then
                    ' Every column with a key, including the "zz" ones, gets its header text on
                    ' row 6. Columns without a caption get the empty Guncelle value.
                    worksheetObject.Cells(IslemSatiri - 1, iRow).Value = Guncelle(iRow)

                    ' Consecutive lesson columns with the same lesson name form one group. With
                    ' "Ders 1 Doğru" and "Ders 1 Net" in columns 3 and 4 and "Ders 2 Doğru" in
                    ' column 5, column 5 closes the group: cells 3 to 4 of row 5 are merged and
                    ' given lesson 1's name, and a new group starts at column 5.
                    If (Mid(Alanlar(iRow), 1, 5) = "Ders " Or Mid(Alanlar(iRow), 1, 7) = "Lesson ") Then

                        If Mid(Alanlar(iRow), 1, 5) = "Ders " Then
                            iDeger = Mid(Alanlar(iRow), 6, 2)
                        Else
                            iDeger = Mid(Alanlar(iRow), 8, 2)
                        End If
                        If Val(iDeger) > 0 Then

                            If Ders24 = "" Then
                                Ders24 = Dersimiz(1, Val(iDeger))
                            End If

                            ilkcol1 = ilkcol1 + 1
                            If ilkcol1 = 1 Then
                                ilkiRow2 = iRow
                            End If

                            If iRow > 0 Then
                                If Ders24 <> Dersimiz(1, Val(iDeger)) Then
                                    If ilkiRow2 <> 0 Then
                                        worksheetObject.Range(worksheetObject.Cells(IslemSatiri - 2, ilkiRow2), worksheetObject.Cells(IslemSatiri - 2, iRow - 1)).Merge()
                                        worksheetObject.Cells(IslemSatiri - 2, ilkiRow2).Value = Ders24
                                        ' -4108 is Excel's xlCenter constant, which centers the
                                        ' lesson name over the merged cells.
                                        worksheetObject.Cells(IslemSatiri - 2, ilkiRow2).HorizontalAlignment = -4108
                                        Ders24 = Dersimiz(1, Val(iDeger))
                                        ilkcol1 = 1
                                        ilkiRow2 = iRow
                                    End If
                                End If
                            End If
                        Else

                            ' A lesson caption without a usable number ends any open group at the
                            ' previous column and leaves no group open.
                            If Ders24 <> "" Then
                                If ilkiRow2 <> 0 Then
                                    worksheetObject.Range(worksheetObject.Cells(IslemSatiri - 2, ilkiRow2), worksheetObject.Cells(IslemSatiri - 2, iRow - 1)).Merge()
                                    worksheetObject.Cells(IslemSatiri - 2, ilkiRow2).Value = Ders24
                                    worksheetObject.Cells(IslemSatiri - 2, ilkiRow2).HorizontalAlignment = -4108
                                End If
                            End If
                            Ders24 = ""
                            ilkcol1 = 0
                        End If
                    Else
                        ' A non-lesson column, including an uncaptioned "zz" column, closes the
                        ' open group at the previous column.
                        If Ders24 <> "" Then
                            If ilkiRow2 <> 0 Then
                                worksheetObject.Range(worksheetObject.Cells(IslemSatiri - 2, ilkiRow2), worksheetObject.Cells(IslemSatiri - 2, iRow - 1)).Merge()
                                worksheetObject.Cells(IslemSatiri - 2, ilkiRow2).Value = Ders24
                                worksheetObject.Cells(IslemSatiri - 2, ilkiRow2).HorizontalAlignment = -4108

                                ilkiRow2 = iRow
                            End If
                        End If

                        Ders24 = ""
                        ilkcol1 = 0
                    End If
                End If
            Next iRow

            ' After the loop, iRow is xSatir + 1, so iRow - 1 closes a group that runs to the last
            ' column.
            If Ders24 <> "" Then
                If ilkiRow2 <> 0 Then
                    worksheetObject.Range(worksheetObject.Cells(IslemSatiri - 2, ilkiRow2), worksheetObject.Cells(IslemSatiri - 2, iRow - 1)).Merge()
                    worksheetObject.Cells(IslemSatiri - 2, ilkiRow2).Value = Ders24
                    worksheetObject.Cells(IslemSatiri - 2, ilkiRow2).HorizontalAlignment = -4108
                End If
            End If

            ' First data row. It equals IslemSatiri, and the data loop advances it once per
            ' record.
            Bekle = 7

            ' The code-caption mapping may have set these variables, so they are cleared here
            ' before they are reused as sort keys.
            Field1 = ""
            Field2 = ""
            Field3 = ""
            Field4 = ""

            ' Each non-empty combo box is matched against the captions of indexes 1 to 99, and the
            ' key of the first equal caption becomes the sort key. A caption that is not found
            ' leaves the key empty.
            If Combo2.Text = "" Then
            Else
                iRow = 1
                Do While iRow <= 99


                    If Combo2.Text = Alanlar(iRow) Then
                        Field1 = TableAlanSor(iRow)

                        Exit Do

                    End If
                    iRow = iRow + 1
                Loop
            End If
            If ComboBox2.Text = "" Then
            Else
                iRow = 1
                Do While iRow <= 99

                    If ComboBox2.Text = Alanlar(iRow) Then
                        Field2 = TableAlanSor(iRow)

                        Exit Do

                    End If
                    iRow = iRow + 1
                Loop
            End If

            If ComboBox3.Text = "" Then
            Else
                iRow = 1

                Do While iRow <= 99

                    If ComboBox3.Text = Alanlar(iRow) Then

                        Field3 = TableAlanSor(iRow)
                        Exit Do

                    End If
                    iRow = iRow + 1
                Loop
            End If
            If ComboBox4.Text = "" Then
            Else
                iRow = 1
                Do While iRow <= 99


                    If ComboBox4.Text = Alanlar(iRow) Then
                        Field4 = TableAlanSor(iRow)
                        Exit Do

                    End If
                    iRow = iRow + 1
                Loop
            End If

            ' The unsorted table is opened so that AlanVarmi can compare the keys with its field
            ' names.
            rsThemes = dsb.OpenRecordset("select * from oss" + SinavNo)

            ' Keys are used in order and the first empty one ends the list, so Field3 is ignored
            ' when Field2 is empty. A caption with no field maps to "zz", which the first key
            ' has cleared. Later keys that name no column of the table are cleared too.
            If Field1 = "zz" Then
                Field1 = ""
            End If
            If Not AlanVarmi(rsThemes, Field2) Then Field2 = ""
            If Not AlanVarmi(rsThemes, Field3) Then Field3 = ""
            If Not AlanVarmi(rsThemes, Field4) Then Field4 = ""


            If Field1 = "" Then
                rsThemes = dsb.OpenRecordset("select * from oss" + SinavNo)
                GoTo eeeeeeeeeee
            End If

            ' ORDER BY is built from Field1 up to the last non-empty key. When RadioButton2 is
            ' checked, DESC is appended once after the last key, so in SQL only that key sorts
            ' descending and the earlier keys stay ascending.
            If Field2 = "" Then
                If RadioButton2.Checked = True Then
                    rsThemes = dsb.OpenRecordset("select * from oss" + SinavNo + " order by " + Field1 + " DESC")
                Else
                    rsThemes = dsb.OpenRecordset("select * from oss" + SinavNo + " order by " + Field1)
                End If

                GoTo eeeeeeeeeee
            End If

            If Field3 = "" Then
                If RadioButton2.Checked = True Then
                    rsThemes = dsb.OpenRecordset("select * from oss" + SinavNo + " order by " + Field1 + ", " + Field2 + " DESC")
                Else
                    rsThemes = dsb.OpenRecordset("select * from oss" + SinavNo + " order by " + Field1 + ", " + Field2)
                End If
                GoTo eeeeeeeeeee
            End If

            If Field4 = "" Then
                If RadioButton2.Checked = True Then
                    rsThemes = dsb.OpenRecordset("select * from oss" + SinavNo + " order by " + Field1 + ", " + Field2 + ", " + Field3 + " DESC")
                Else
                    rsThemes = dsb.OpenRecordset("select * from oss" + SinavNo + " order by " + Field1 + ", " + Field2 + ", " + Field3)
                End If
                GoTo eeeeeeeeeee
            End If

            If RadioButton2.Checked = True Then
                rsThemes = dsb.OpenRecordset("select * from oss" + SinavNo + " order by " + Field1 + ", " + Field2 + ", " + Field3 + ", " + Field4 + " DESC")
            Else
                rsThemes = dsb.OpenRecordset("select * from oss" + SinavNo + " order by " + Field1 + ", " + Field2 + ", " + Field3 + ", " + Field4)
            End If

' All query branches meet here, with rsThemes holding the recordset to export.
eeeeeeeeeee:
            sayac = 0

            With rsThemes

                If (.EOF And .BOF) Then
                Else

                    ' In DAO, RecordCount counts only the records already visited, so MoveLast is
                    ' needed to get the total shown in the progress label. MoveFirst then returns
                    ' to the start.
                    .MoveFirst()
                    .MoveLast(0)
                    iddd = .RecordCount

                    .MoveFirst()

                    Do Until .EOF

                        ' DoEvents lets pending window events run between records, so the form
                        ' stays responsive and a handler that sets Duracak can run during the
                        ' loop.
                        If Duracak = True Then Exit Do
                        Application.DoEvents()

                        ' ILirik(n) holds lesson n's blank count for this record: Dersimiz(2, n),
                        ' the value also written for a Soru Sayısı column, minus correct plus
                        ' wrong. With 40, 25 and 10 the count is 5. It stays 0 when either field
                        ' is Null, and only lessons 1 to 12 are counted.
                        Dim ILirik(12) As Integer

                        For iContador = 1 To 12
                            ILirik(iContador) = 0
                            If Not DBNull.Value.Equals(.Fields("DersDog" & iContador.ToString).Value) Then
                                If Not DBNull.Value.Equals(.Fields("DersYan" & iContador.ToString).Value) Then
                                    ILirik(iContador) = Dersimiz(2, iContador) - (.Fields("DersDog" & iContador.ToString).Value + .Fields("DersYan" & iContador.ToString).Value)
                                End If
                            End If
                        Next
                        sayac = sayac + 1
                        ' Shows progress as rows written over the total count, for example "15 /
                        ' 120".
                        Label7.Text = sayac.ToString & " / " & iddd.ToString
                        Label7.Refresh()

                        ' Walks the columns in the same order as the header row, so each value
                        ' lands under its caption on row Bekle.
                        For iContador = 1 To xSatir

                            If TableAlanSor(iContador) <> "" Then

                                If TableAlanSor(iContador) = "E_KT" Then

                                    ' An empty booklet value is written as "AB". A booklet
                                    ' character whose code is above 74 gets a "D-" prefix and is
                                    ' shifted back ten codes, so "K" (75) becomes "D-A" (65).
                                    If Trim(.Fields(TableAlanSor(iContador)).Value) = "" Then

                                        worksheetObject.Cells(Bekle, iContador).Value = "AB"

                                    Else
                                        iDegis2 = ""
                                        iDegis2 = .Fields(TableAlanSor(iContador)).Value
                                        If Asc(Trim(iDegis2)) > 74 Then
                                            iDegis2 = "D-" & Chr(Asc(Trim(iDegis2)) - 10)
                                        End If
                                        worksheetObject.Cells(Bekle, iContador).Value = iDegis2
                                    End If
                                Else

                                    ' Code columns call Kod_Kar with a table name made from
                                    ' "Kod_10" plus up to two characters after the prefix, and
                                    ' with the record's value; "Code Name 2" uses Kod_102. An
                                    ' empty result is replaced by text 206 of DilKarsiligi.
                                    If (Mid(Alanlar(iContador), 1, 13) = "Kod karşılığı" Or Mid(Alanlar(iContador), 1, 9) = "Code Name") Then


                                        If Mid(Alanlar(iContador), 1, 13) = "Kod karşılığı" Then
                                            iDegis = Mid(Alanlar(iContador), 15, 2)
                                        Else
                                            iDegis = Mid(Alanlar(iContador), 11, 2)
                                        End If


                                        iDegis1 = Kod_Kar("Kod_10" & iDegis, .Fields(TableAlanSor(iContador)).Value)
                                        If iDegis1 = "" Or IsNothing(iDegis1) Then
                                            iDegis1 = DilKarsiligi(206)
                                        End If

                                        worksheetObject.Cells(Bekle, iContador).Value = iDegis1
                                    Else

                                        ' The row number is computed from the sheet row, not read
                                        ' from the record. Row 7 gives 1, so the numbering follows
                                        ' the chosen sort order.
                                        If TableAlanSor(iContador) = "xxSıraNo" Then
                                            worksheetObject.Cells(Bekle, iContador).Value = Bekle - 6
                                        Else

                                            ' An exact "Writing Score" caption writes "0" for a
                                            ' Null or blank value and shows two decimals.
                                            If Alanlar(iContador) = "Writing Score" Then
                                                If Not DBNull.Value.Equals(.Fields(TableAlanSor(iContador)).Value) Then
                                                    If Trim(.Fields(TableAlanSor(iContador)).Value) = "" Then
                                                        worksheetObject.Cells(Bekle, iContador).Value = "0"
                                                    Else
                                                        worksheetObject.Cells(Bekle, iContador).Value = .Fields(TableAlanSor(iContador)).Value
                                                    End If
                                                Else
                                                    worksheetObject.Cells(Bekle, iContador).Value = "0"
                                                End If

                                                worksheetObject.Cells(Bekle, iContador).NumberFormat = "#0.00"

                                            Else

                                                ' Formats are set before the value is written. The
                                                ' text format "@" makes Excel keep values as typed,
                                                ' such as codes with leading zeros. The tests below
                                                ' override it by key text, and since a key can match
                                                ' more than one test, the last matching test wins.
                                                If TableAlanSor(iContador) = "Alan24" Or TableAlanSor(iContador) = "tt" Then
                                                    worksheetObject.Cells(Bekle, iContador).NumberFormat = "0.00"
                                                Else
                                                    worksheetObject.Cells(Bekle, iContador).NumberFormat = "@"
                                                End If


                                                ' Score keys have the form DersPuan plus the lesson
                                                ' number, so the text from position 9 is the number:
                                                ' DersPuan3 gives 3. When Dersimiz(4, n) is not 0, a
                                                ' record value below it gets ColorIndex 3 and any
                                                ' other value gets ColorIndex 10.
                                                If InStr(TableAlanSor(iContador), "Puan") > 0 Then 'Puan Alanlari
                                                    worksheetObject.Cells(Bekle, iContador).NumberFormat = "0.00"
                                                    iDegis = Mid(TableAlanSor(iContador), 9)
                                                    If Dersimiz(4, Val(iDegis)) <> 0 Then
                                                        If Dersimiz(4, Val(iDegis)) > .Fields(TableAlanSor(iContador)).Value Then
                                                            worksheetObject.Cells(Bekle, iContador).Interior.ColorIndex = 3
                                                        Else
                                                            worksheetObject.Cells(Bekle, iContador).Interior.ColorIndex = 10
                                                        End If
                                                    End If
                                                End If

                                                ' Any key containing "Dog" or "Yan" gets a
                                                ' whole-number format, which also covers Dogru,
                                                ' TDogru and TYanlis.
                                                If InStr(TableAlanSor(iContador), "Dog") > 0 Then ''Dogru Yanlis net
                                                    worksheetObject.Cells(Bekle, iContador).NumberFormat = "0"
                                                End If


                                                If InStr(TableAlanSor(iContador), "Yan") > 0 Then
                                                    worksheetObject.Cells(Bekle, iContador).NumberFormat = "0"
                                                End If

                                                If InStr(TableAlanSor(iContador), "Net") > 0 Then
                                                    worksheetObject.Cells(Bekle, iContador).NumberFormat = "0.00"
                                                End If

                                                ' Question counts come from Dersimiz, not from the
                                                ' record. "Soru Sayısı3" has its number from
                                                ' position 12, which gives Dersimiz(2, 3).
                                                If InStr(TableAlanSor(iContador), "Soru Sayısı") > 0 Then
                                                    iDegis = Mid(TableAlanSor(iContador), 12)
                                                    worksheetObject.Cells(Bekle, iContador).Value = Dersimiz(2, CInt(iDegis))
                                                    worksheetObject.Cells(Bekle, iContador).NumberFormat = "0"
                                                Else

                                                    If InStr(TableAlanSor(iContador), "Boş") > 0 Then

                                                        ' Blank counts come from ILirik: "Boş5" gives 5 from
                                                        ' position 4 and writes ILirik(5) for this record.
                                                        iDegis = Mid(TableAlanSor(iContador), 4)
                                                        worksheetObject.Cells(Bekle, iContador).Value = ILirik(CInt(iDegis))

                                                        worksheetObject.Cells(Bekle, iContador).NumberFormat = "0"

                                                    Else
                                                        ' All other keys write the record's field value.
                                                        ' "zz" columns and Null values leave the cell empty.
                                                        If TableAlanSor(iContador) <> "zz" Then

                                                            If Not DBNull.Value.Equals(.Fields(TableAlanSor(iContador)).Value) Then
                                                                worksheetObject.Cells(Bekle, iContador).Value = .Fields(TableAlanSor(iContador)).Value
                                                            End If

                                                        End If



                                                    End If
                                                End If
                                            End If

                                        End If
                                    End If


                                End If
                            End If
                        Next iContador


                        ' When Demomu is 1, the loop ends once Bekle passes 16, which is after ten
                        ' records on rows 7 to 16.
                        Bekle = Bekle + 1
                        If Demomu = 1 Then
                            If Bekle > 16 Then
                                Exit Do
                            End If

                        End If

                        .MoveNext()
                    Loop

                    Label7.Text = DilKarsiligi(109)
                    Label7.Refresh()
                End If
            End With


            ' Unless CheckBox1 is checked, LineStyle 1 (a continuous line) borders everything from
            ' column A of row 5 to the last column and the last data row. Rows written later, such
            ' as the statistics rows, fall outside it.
            If CheckBox1.Checked = True Then
            Else
                worksheetObject.Range("A" & Trim(Str(IslemSatiri - 2)) + ":" & Sutunlar(xSatir) & Trim(Str(Bekle - 1))).Borders.LineStyle = 1
            End If
            ' Title rows 1 to 4 are each merged across the data columns before their text is
            ' written.
            worksheetObject.Range(worksheetObject.Cells(1, 1), worksheetObject.Cells(1, xSatir)).Merge()


            'EXELE DERSANENIN ISMI  -----------------------------------

            worksheetObject.Cells(1, 1).Value = DilKarsiligi(187) + " " + xAciklama
            worksheetObject.Cells(1, 1).Font.Bold = True

            '  EXELE  OSs  TARIHI  ---------------------------------

            worksheetObject.Range(worksheetObject.Cells(2, 1), worksheetObject.Cells(2, xSatir)).Merge()

            ' Row 2 carries the date of the export, formatted as day.month.year.
            worksheetObject.Cells(2, 1).Value = DilKarsiligi(188) + " " + Format(Now, "dd.MM.yyyy")
            worksheetObject.Cells(2, 1).Font.Bold = True

            worksheetObject.Range(worksheetObject.Cells(3, 1), worksheetObject.Cells(3, xSatir)).Merge()
            worksheetObject.Cells(3, 1).Value = DilKarsiligi(189) + " " + Module1.SinavTarihi
            worksheetObject.Cells(3, 1).Font.Bold = True

            worksheetObject.Range(worksheetObject.Cells(4, 1), worksheetObject.Cells(4, xSatir)).Merge()
            ' Row 4 shows sayac, the number of records actually written. The Demomu limit or
            ' Duracak can keep it below the total count.
            worksheetObject.Cells(4, 1).Value = DilKarsiligi(190) + " " + Trim(Str(sayac))
            worksheetObject.Cells(4, 1).Font.Bold = True

            ' Statistics rows follow the data for each column flagged in Puanlilar. With data on
            ' rows 7 to 26, the average goes on row 27 and covers rows 7 to 26, because Bekle - 1
            ' is the last data row.
            If CheckBox3.Checked = True Then
                worksheetObject.Cells(Bekle, 1).Value = DilKarsiligi(191)
                For iContador = 1 To 100
                    If Puanlilar(iContador) = 1 Then
                        worksheetObject.Cells(Bekle, iContador).Formula = "=AVERAGE(" & Sutunlar(iContador) & Trim(Str(IslemSatiri)) & ":" & Sutunlar(iContador) & Trim(Str(Bekle - 1)) & ")"
                        worksheetObject.Cells(Bekle, iContador).NumberFormat = "#0.00"
                    End If

                Next iContador
                Bekle = Bekle + 1

                ' The further rows also need CheckBox4. Each one moves its range end back by one
                ' more row so that it still ends on the last data row: row 28 STDEV uses Bekle - 2
                ' = 26, row 30 MIN uses Bekle - 4 = 26 and row 31 MAX uses Bekle - 5 = 26.
                If CheckBox4.Checked = True Then
                    worksheetObject.Cells(Bekle, 1).Value = DilKarsiligi(192)
                    For iContador = 1 To 100
                        If Puanlilar(iContador) = 1 Then
                            worksheetObject.Cells(Bekle, iContador).Formula = "=STDEV(" & Sutunlar(iContador) & Trim(Str(IslemSatiri)) & ":" & Sutunlar(iContador) & Trim(Str(Bekle - 2)) & ")"
                            worksheetObject.Cells(Bekle, iContador).NumberFormat = "#0.00"
                        End If

                    Next iContador
                    Bekle = Bekle + 1

                    worksheetObject.Cells(Bekle, 1).Value = DilKarsiligi(193)
                    For iContador = 1 To 100
                        If Puanlilar(iContador) = 1 Then
                            ' The ratio row divides the standard deviation row by the average row
                            ' and multiplies by 100; for column C in the example, row 29 gets
                            ' =(C28/C27)*100. When the average cell is 0, it writes "0" instead,
                            ' so no division by zero is placed in the sheet.
                            If worksheetObject.Cells(Bekle - 2, iContador).Value = 0 Then
                                worksheetObject.Cells(Bekle, iContador).Value = "0"
                            Else
                                worksheetObject.Cells(Bekle, iContador).Formula = "=(" & Sutunlar(iContador) & Trim(Str(Bekle - 1)) & "/" & Sutunlar(iContador) _
& Trim(Str(Bekle - 2)) & ")*100"
                            End If
                            worksheetObject.Cells(Bekle, iContador).NumberFormat = "#0.00"
                        End If

                    Next iContador
                    Bekle = Bekle + 1
                    worksheetObject.Cells(Bekle, 1).Value = DilKarsiligi(194)
                    For iContador = 1 To 100
                        If Puanlilar(iContador) = 1 Then
                            worksheetObject.Cells(Bekle, iContador).Formula = "=MIN(" & Sutunlar(iContador) & Trim(Str(IslemSatiri)) & ":" & Sutunlar(iContador) & Trim(Str(Bekle - 4)) & ")"
                            worksheetObject.Cells(Bekle, iContador).NumberFormat = "#0.00"
                        End If

                    Next iContador
                    Bekle = Bekle + 1
                    worksheetObject.Cells(Bekle, 1).Value = DilKarsiligi(195)
                    For iContador = 1 To 100
                        If Puanlilar(iContador) = 1 Then
                            worksheetObject.Cells(Bekle, iContador).Formula = "=MAX(" & Sutunlar(iContador) & Trim(Str(IslemSatiri)) & ":" & Sutunlar(iContador) & Trim(Str(Bekle - 5)) & ")"
                            worksheetObject.Cells(Bekle, iContador).NumberFormat = "#0.00"
                        End If


                    Next iContador
                End If
            End If

            ' Unless CheckBox2 is checked, an answer key is written in the two columns after the
            ' data, starting at row 4, beside the titles and data.
            If CheckBox2.Checked = True Then
            Else

                xSatir = xSatir + 1

                worksheetObject.Range(worksheetObject.Cells(2, xSatir), worksheetObject.Cells(2, xSatir + 1)).Merge()
                worksheetObject.Cells(2, xSatir).Value = DilKarsiligi(196)
                worksheetObject.Cells(3, xSatir).Value = "Kitapçık"
                worksheetObject.Cells(3, xSatir + 1).Value = "Cevaplar"


                Bekle = 4

                ' The Cevap row for SinavNo is read through dbsOss, which is a different handle
                ' from dsb.
                rsCevap = dbsOss.OpenRecordset("Select * from Cevap where S_No='" + Replace(SinavNo, "'", "''") + "'")

                ' For each lesson, the name is written first. Booklets A to H are then read from
                ' fields named Sozel plus a two-digit lesson number, an underscore and the booklet
                ' letter: lesson 3, booklet B reads Sozel03_B, and lesson 12 reads Sozel12_B. Only
                ' non-empty answers add a row, holding the letter and the answer text.
                For k = 1 To ToplamDersSay
                    worksheetObject.Cells(Bekle, xSatir).Value = Dersimiz(1, k)
                    Bekle = Bekle + 1
                    For j = 1 To 8

                        DegisCvp = "Sozel"
                        If k < 10 Then
                            DegisCvp = "Sozel0"
                        End If
                        iDegis = Chr(64 + j)
                        DegisCvp = DegisCvp & Trim(Str(k)) & "_" & iDegis
                        If Not DBNull.Value.Equals(rsCevap.Fields(DegisCvp).Value) Then
                            If Trim(rsCevap.Fields(DegisCvp).Value) = "" Then
                            Else
                                worksheetObject.Cells(Bekle, xSatir).Value = iDegis
                                worksheetObject.Cells(Bekle, xSatir + 1).Value = rsCevap.Fields(DegisCvp).Value
                                Bekle = Bekle + 1

                            End If

                        End If
                    Next j

                Next k

                'rsCevap nesnesinin başlık şatırı tanımlanıyor.
                rsCevap = dbsOss.OpenRecordset("Cevap")

            End If


            ' Autofits from column A to one past xSatir. Because xSatir was increased for the
            ' answer key, this also covers the answer column when the key was written.
            worksheetObject.columns("A:" & Sutunlar(xSatir + 1)).entirecolumn.autofit()

        End If

        ' UserControl = True hands the Excel instance to the user, so it stays open after the
        ' references below are released.
        applicationObject.Visible = True
        applicationObject.UserControl = True
        'UPGRADE_NOTE: Object applicationObject may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        applicationObject = Nothing
        'UPGRADE_NOTE: Object workbookObject may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        workbookObject = Nothing
        'UPGRADE_NOTE: Object worksheetObject may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        worksheetObject = Nothing

        rsBolum24 = Nothing
        rsThemes = Nothing
        ' The database is closed here. The exits for a missing exam table or Kod_002 row close it
        ' themselves before returning.
        dsb.Close()

    End Sub

    ''' <summary>
    ''' Reports whether rs has a field named Ad, comparing names without regard to case. An empty
    ''' name always gives False, so an empty sort key is never treated as a column.
    ''' </summary>
    Private Function AlanVarmi(ByVal rs As DAO.Recordset, ByVal Ad As String) As Boolean
        Dim f As Integer
        If Ad = "" Then Return False
        For f = 0 To rs.Fields.Count - 1
            If StrComp(rs.Fields(f).Name, Ad, CompareMethod.Text) = 0 Then Return True
        Next f
        Return False
    End Function
End Class
