' Builds an Excel report of per-group subject averages for the current exam. The exam's result
' table is read from the Access database through DAO, sorted by the field chosen in ComboBox1, and
' consecutive rows sharing that field's value are merged into one worksheet row. Each row holds a
' running number, a display name resolved through Kod_Kar when a code entry exists, the group's
' row count and one average per subject. A totals row with SUM and AVERAGE formulas, optional
' borders and a chart follow. The routine runs under On Error Resume Next, so a failing statement
' is skipped rather than stopping it.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

#Region "Buldur Grup Ortalamalari"
    Private Sub GrupOrtalamalari()
        On Error Resume Next

        Dim Buldur_SiraNo As Integer
        Dim tempSoru As String
        Dim SoruNo As String
        Dim Buldur_Tarih As String
        Dim Buldur_KursAdi As String
        Dim i As Integer
        Dim satirNo As Integer
        Dim sutunNo As Integer

        Dim KullanilanCOMObje As Object
        Dim SecilenAlan As Object
        Dim COMObje As Object
        Dim COMDiziHucreleri As Object

        Dim ogrenciBilgisi(100) As String
        Dim ogrenciAdi(100) As String
        Dim v2(100) As String


        For i = 1 To 100
            ogrenciBilgisi(i) = ""
            ogrenciAdi(i) = ""
            v2(i) = ""
        Next i

        Dim db1 As DAO.Database
        Dim rs1 As DAO.Recordset
        Dim rs2 As DAO.Recordset
        Dim Kod_1 As DAO.Recordset
        Dim Kod_3 As DAO.Recordset

        Dim sk2 As String
        Dim sk1 As String
        Dim sk4 As String
        Dim sk3 As String

        sk1 = ""
        sk2 = ""
        sk3 = ""
        sk4 = ""

        Dim Secilen_Alan As String
        ' The combo index becomes a two-digit field name: index 0 gives "Alan01", index 11 gives
        ' "Alan12", and no selection (-1) gives "Alan00".
        Secilen_Alan = Trim(Str(ComboBox1.SelectedIndex + 1))
        If Len(Secilen_Alan) = 1 Then Secilen_Alan = "0" & Secilen_Alan
        Secilen_Alan = "Alan" & Secilen_Alan

        ' Clearing here means the Err.Number test further down sees any error raised from opening
        ' the database onward.
        Err.Clear()
        db1 = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)

        ' The ORDER BY on the selected field is what makes the grouping loop work, since it only
        ' merges rows whose keys sit next to each other.
        rs1 = db1.OpenRecordset("select * from oss" + SinavNo + " Order By " + Secilen_Alan)

        If IsNothing(rs1) Then
            MsgBox(DilKarsiligi(170))
            db1.Close()
            Exit Sub
        End If

        SoruNo = Secilen_Alan
        Kod_1 = db1.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")
        Kod_3 = db1.OpenRecordset("select * from [Kod_003] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")
        COMObje = Nothing
        ' Fills Sutunlar with Excel column letters for indexes 1 to 78: 1 is "A", 27 is "AA", 53
        ' is "BA".
        For i = 1 To 26
            Sutunlar(i) = Chr(64 + i)
            Sutunlar(i + 26) = "A" & Chr(64 + i)
            Sutunlar(i + 52) = "B" & Chr(64 + i)
        Next i
        If SinavNo = "" Then
            MsgBox(DilKarsiligi(178))
            db1.Close()
            Exit Sub
        End If

        If Err.Number > 0 Then
            MsgBox(DilKarsiligi(170))
        Else
            Buldur_KursAdi = Dersane_Adi
            Buldur_Tarih = SinavTarihi

            COMObje = CreateObject("Excel.Application")
            COMObje.Visible = True

            KullanilanCOMObje = COMObje.Workbooks.Add
            SecilenAlan = KullanilanCOMObje.ActiveSheet
            SecilenAlan.Name = Buldur_KursAdi

            With SecilenAlan.PageSetup
                .LeftMargin = 27
                .RightMargin = 27
                .TopMargin = 27
                .BottomMargin = 27
            End With


            ' Sayfaya baslik ekleniyor.
            SecilenAlan.Cells(1, 1).Value = DilKarsiligi(197)
            SecilenAlan.Cells(1, 1).Font.Bold = True

            SecilenAlan.Cells(3, 1).Value = DilKarsiligi(205)
            SecilenAlan.Cells(3, 1).Font.Bold = True
            SecilenAlan.Cells(3, 2).Value = ComboBox1.Text
            SecilenAlan.Cells(3, 2).Font.Bold = True
            SecilenAlan.Cells(3, 3).Value = DilKarsiligi(190)
            SecilenAlan.Cells(3, 3).Font.Bold = True
            ' Sayfaya baslik ekleme isi bitti.

            ' Ders isimleri kopyalaniyor.
            For i = 1 To ToplamDersSay
                SecilenAlan.Cells(3, 3 + i).Value = Dersimiz(1, i)
                SecilenAlan.Cells(3, 3 + i).Font.Bold = True
            Next i
            ' Ders isimleri kopyalma islemi bitti.

            Buldur_SiraNo = 0
            satirNo = 4
            ' Both arrays hold up to 30 subjects; they are indexed by subject number up to
            ' ToplamDersSay.
            Dim DersPuanlari(30) As Single
            Dim ToplamDersi_SoruSayisi(30) As Integer
            Dim KodVar As Boolean
            Dim OzelIsım As String

            ' Ogrenci kod dosyasinin acilmasini saglayan alt program
            KodVar = False
            ' KodVar becomes True only when Seek finds the SinavTipNo entry, and Kod_3 is left on
            ' that row for the name lookups below.
            With Kod_3
                If Not (.BOF Or .EOF) Then
                    .MoveFirst()
                    .Seek("=", SinavTipNo)
                    If .NoMatch = False Then
                        KodVar = True
                    End If
                End If
            End With

            ' OSS dosyasinin acilmasini saglayan alt program
            With rs1
                If Not (.EOF And .BOF) Then
                    .MoveFirst()
                    ' The first row's key seeds the current group, so the first loop pass takes
                    ' the equal branch and starts accumulating.
                    tempSoru = (.Fields.Item(Secilen_Alan).Value)

                    For i = 1 To 30 ' Dim yapilan deger adeti kadar yap veya Dim'i kullanma.
                        DersPuanlari(i) = 0
                        ToplamDersi_SoruSayisi(i) = 0
                    Next i

                    sutunNo = 0

                    ' Each row either adds to the open group or, when its key differs, writes the
                    ' finished group to the sheet and starts a new group from itself.
                    Do While Not .EOF

                        If tempSoru = (.Fields.Item(Secilen_Alan).Value) Then

                            For i = 1 To ToplamDersSay
                                SoruNo = ("DersPuan" & Trim(Str(i)))
                                ' Only positive, non-null scores count toward a subject's sum and
                                ' divisor, so blank or zero scores do not lower the average.
                                If Not IsDBNull(.Fields.Item(SoruNo).Value) AndAlso (.Fields.Item(SoruNo).Value > 0) Then
                                    DersPuanlari(i) = DersPuanlari(i) + (.Fields.Item(SoruNo).Value)
                                    ToplamDersi_SoruSayisi(i) = ToplamDersi_SoruSayisi(i) + 1
                                End If
                            Next i

                            ' sutunNo counts every row in the group, including rows whose scores
                            ' were all skipped.
                            sutunNo = sutunNo + 1

                        Else
                            ' Column A numbers the groups from 1, because data starts on sheet row
                            ' 4.
                            SecilenAlan.Cells(satirNo, 1).Value = satirNo - 3

                            OzelIsım = tempSoru
                            If KodVar = True Then ' Oglrencilerin numaralarinin tamamlanmasi
                                OzelIsım = Kod_Kar("Kod_10" + (Kod_3.Fields.Item(Secilen_Alan).Value), tempSoru)
                            End If

                            If Trim(OzelIsım) = "" Or IsNothing(OzelIsım) Then ' İsimsiz ogrencinin engellenmesi
                                OzelIsım = DilKarsiligi(206)
                            End If

                            SecilenAlan.Cells(satirNo, 2).Value = OzelIsım
                            SecilenAlan.Cells(satirNo, 3).Value = sutunNo

                            For i = 1 To ToplamDersSay
                                If ToplamDersi_SoruSayisi(i) > 0 Then
                                    ' Example: scores 60, 0 and 80 for one subject give sum 140
                                    ' over 2 counted rows, so 70 is written.
                                    DersPuanlari(i) = DersPuanlari(i) / ToplamDersi_SoruSayisi(i)
                                Else
                                    DersPuanlari(i) = 0
                                End If
                                SecilenAlan.Cells(satirNo, i + 3).Value = DersPuanlari(i)
                                SecilenAlan.Cells(satirNo, i + 3).NumberFormat = "0.00"
                            Next i

                            ' The new group is seeded from the current row itself, so its scores
                            ' are stored rather than added and the count restarts at 1.
                            tempSoru = .Fields.Item(Secilen_Alan).Value

                            For i = 1 To ToplamDersSay
                                SoruNo = ("DersPuan" & Trim(Str(i)))
                                DersPuanlari(i) = 0
                                ToplamDersi_SoruSayisi(i) = 0
                                If Not IsDBNull(.Fields.Item(SoruNo).Value) AndAlso (.Fields.Item(SoruNo).Value > 0) Then
                                    DersPuanlari(i) = .Fields.Item(SoruNo).Value
                                    ToplamDersi_SoruSayisi(i) = 1
                                End If
                            Next i
                            sutunNo = 1

                            satirNo = satirNo + 1
                        End If

                        .MoveNext()
                    Loop

                    ' The last group is never followed by a key change, so it is written out here
                    ' after the loop ends.
                    SecilenAlan.Cells(satirNo, 1).Value = satirNo - 3

                    OzelIsım = tempSoru
                    If KodVar = True Then ' Oglrencilerin numaralarinin tamamlanmasi
                        OzelIsım = Kod_Kar("Kod_10" + (Kod_3.Fields.Item(Secilen_Alan).Value), tempSoru)
                    End If

                    If Trim(OzelIsım) = "" Or IsNothing(OzelIsım) Then ' İsimsiz ogrencinin engellenmesi
                        OzelIsım = DilKarsiligi(206)
                    End If

                    SecilenAlan.Cells(satirNo, 2).Value = OzelIsım
                    SecilenAlan.Cells(satirNo, 3).Value = sutunNo

                    For i = 1 To ToplamDersSay
                        ' A subject with no positive score gets 0 instead of a division by zero.
                        If ToplamDersi_SoruSayisi(i) > 0 Then
                            DersPuanlari(i) = DersPuanlari(i) / ToplamDersi_SoruSayisi(i)
                        Else
                            DersPuanlari(i) = 0
                        End If
                        SecilenAlan.Cells(satirNo, i + 3).Value = DersPuanlari(i)
                        SecilenAlan.Cells(satirNo, i + 3).NumberFormat = "0.00"
                    Next i
                End If
            End With

            ' The totals row sits directly under the last group row.
            satirNo = satirNo + 1
            SecilenAlan.Cells(satirNo, 2).Value = DilKarsiligi(207)

            ' Sums the group counts, giving the number of rows read; with groups on rows 4 to 9
            ' this is "=SUM(C4:C9)".
            SecilenAlan.Cells(satirNo, 3).Formula = "=SUM(C4:C" + Trim(Str(satirNo - 1)) + ")"

            For i = 1 To ToplamDersSay
                ' Each subject column averages the group averages, unweighted by group size;
                ' subject 1 maps to Sutunlar(4), so "=AVERAGE(D4:D9)".
                SecilenAlan.Cells(satirNo, 3 + i).Formula = "=AVERAGE(" + Sutunlar(i + 3) + "4:" + Sutunlar(i + 3) + Trim(Str(satirNo - 1)) + ")"
            Next i

            ' Sutunlar(ToplamDersSay + 3) is the last subject column, e.g. "H" for five subjects.
            SecilenAlan.columns("A:" + Sutunlar(ToplamDersSay + 3)).entirecolumn.autofit

            ' A checked CheckBox1 leaves the table without borders; otherwise the header row
            ' through the totals row gets borders.
            If CheckBox1.Checked = True Then
            Else
                SecilenAlan.Range("A3:" + Sutunlar(ToplamDersSay + 3) + Trim(Str(satirNo))).Borders.LineStyle = 1
            End If

            SecilenAlan.Cells(1, 2).Value = xAciklama

            If satirNo > 0 Then
                SoruNo = "B4:D" & Trim(Str(satirNo - 1))
                KullanilanCOMObje.Charts.Add()
                ' The chart takes names, counts and the first subject's averages from columns B to
                ' D of the group rows, excluding the totals row; PlotBy 2 plots by columns.
                COMObje.ActiveChart.SetSourceData(Source:=SecilenAlan.Range(SoruNo), PlotBy:=2)
                If xAciklama = "" Then
                    SoruNo = Format(Now, "yyyyMMdd")
                Else
                    SoruNo = xAciklama
                End If
            End If
        End If

        COMObje.Visible = True
        ' UserControl hands Excel to the user, so the window stays open after the references below
        ' are released.
        COMObje.UserControl = True

        ' Dropping the COM references lets Excel be driven by the user alone; the database is
        ' closed last.
        COMDiziHucreleri = Nothing
        COMObje = Nothing
        KullanilanCOMObje = Nothing
        SecilenAlan = Nothing

        rs1 = Nothing
        rs2 = Nothing
        db1.Close()
    End Sub
#End Region
End Class
