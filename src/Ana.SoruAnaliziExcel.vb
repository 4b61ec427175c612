' Exports one Excel workbook per group of question-analysis rows read through DAO from the Frekans
' recordset. A group is a run of rows sharing the same Kitap and SozelSayisal values, with a blank
' SozelSayisal counted as "Ders". Rows are written one by one into the current sheet. When the
' group changes, the previous sheet gets a chart and is saved as .xlsx before a fresh workbook is
' started. The last group is saved after the loop, and one message box then reports either the
' last save error or the output folder.
Imports DAO

Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    Private Sub SA_Excel_Yaz()
        ' Any failing statement is skipped silently; the only error checks are the Err.Number
        ' tests right after each SaveAs.
        On Error Resume Next
        Dim S, Kolon As Integer
        Dim Baslik1, Baslik2 As String
        Dim i As Integer
        Dim g, wb, ws, r As Object
        Dim eski_kitap, eski_ss As String
        Dim db As Recordset
        Dim gun_adi, KlasorAdi As String
        Dim Satir As Long
        Dim xHata As String = ""
        db = dbsOss.OpenRecordset("Frekans") ' Change Query Name here
        db.Index = "Kitap"
        ' Under Resume Next a failed OpenRecordset leaves db as Nothing, so this test catches that
        ' case and stops before any Excel work.
        If IsNothing(db) Then
            MsgBox(Module1.DilKarsiligi(170))
            Exit Sub
        End If
        g = Nothing
        Err.Clear()
        Baslik1 = Module1.Dersane_Adi
        Baslik2 = Module1.SinavTarihi
        ' The output folder is named after xAciklama when it is set, otherwise after the current
        ' date as eight digits (year, month, day); the same rule is repeated at every save.
        If Module1.xAciklama = "" Then
            KlasorAdi = Format(DateAndTime.Now, "yyyyMMdd")
        Else
            KlasorAdi = Module1.xAciklama
        End If
        KlasorAdi = My.Application.Info.DirectoryPath & "\" & KlasorAdi

        If System.IO.Directory.Exists(KlasorAdi) Then
        Else
            System.IO.Directory.CreateDirectory(KlasorAdi)
        End If
        g = CreateObject("Excel.Application")
        g.Visible = True
        ws = Nothing
        wb = Nothing
        Err.Clear()

        ' DegistiMi marks the first row of a new group; the eski_ variables start at "zz" so the
        ' first real row always counts as a change.
        Dim DegistiMi As Boolean
        With db
            .MoveFirst()
            eski_ss = "zz"
            eski_kitap = "zz"
            ' Groups are found only by comparing each row with the one before it, so rows of one
            ' group must be adjacent in the order of the Kitap index; a group that reappears later
            ' starts another workbook with the same file name.
            While .EOF = False
                DegistiMi = False
                ' Rows with a blank Kitap are skipped entirely and write nothing.
                If Trim(.Fields("Kitap").Value) = "" Then
                Else
                    If eski_ss <> .Fields("Kitap").Value Then
                        DegistiMi = True
                    End If
                    If eski_kitap <> IIf(Trim(.Fields("SozelSayisal").Value) = "", "Ders", .Fields("SozelSayisal").Value) Then
                        DegistiMi = True
                    End If

                    If DegistiMi Then
                        ws.columns("A:Z").entirecolumn.autofit()

                        ' S is 0 until the first header has been written, so nothing is saved
                        ' before the first group.
                        If S > 0 Then

                            ' S is the next empty row, so S - 1 is the last data row; with 20
                            ' questions the data fills rows 7 to 26, S is 27, and the chart plots
                            ' R7:R26, the percent-correct column.
                            KlasorAdi = "R7:R" & Trim(Str(S - 1))
                            wb.Charts.Add()
                            g.ActiveChart.SetSourceData(Source:=ws.Range(KlasorAdi), PlotBy:=2)
                            If Module1.xAciklama = "" Then
                                KlasorAdi = Format(DateAndTime.Now, "yyyyMMdd")
                            Else
                                KlasorAdi = Module1.xAciklama
                            End If
                            MkDir(KlasorAdi)
                            ' The file name joins the folder name with the finished group's
                            ' eski_kitap and eski_ss values, placed inside that same folder under
                            ' the application directory.
                            KlasorAdi = My.Application.Info.DirectoryPath & "\" & KlasorAdi & "\" & KlasorAdi & eski_kitap & eski_ss & ".xlsx"
                            Err.Clear()
                            ' With alerts off, Excel overwrites an existing file of the same name
                            ' without prompting.
                            g.DisplayAlerts = False
                            ws.SaveAs(KlasorAdi)
                            ' Only the last failing save is kept in xHata, since each failure
                            ' overwrites the one before.
                            If Err.Number <> 0 Then xHata = Trim(Str(Err.Number)) & " " & Err.Description
                            wb.Close()

                        End If
                        eski_ss = .Fields("Kitap").Value
                        eski_kitap = .Fields("SozelSayisal").Value
                        If Trim(eski_kitap) = "" Then eski_kitap = "Ders"

                        wb = g.Workbooks.Add()
                        ws = wb.ActiveSheet()
                        With ws.PageSetup
                            .LeftMargin = 35
                            .RightMargin = 25
                            .TopMargin = 40
                            .BottomMargin = 35
                            .Orientation = 2
                        End With

                        ' Rows 1 to 5 form a label/value header with the values in bold; row 6
                        ' holds the column titles and data starts at row 7.
                        ws.Cells(1, 1).Value = Module1.DilKarsiligi(197)
                        ws.Cells(1, 2).Value = Module1.DilKarsiligi(105)
                        ws.Cells(1, 2).Font.Bold = True
                        ws.Cells(2, 1).Value = Module1.DilKarsiligi(33)
                        ws.Cells(2, 2).Value = Format(DateAndTime.Now, "dd.MM.yyyy")
                        ws.Cells(2, 2).Font.Bold = True
                        ws.Cells(3, 1).Value = Module1.DilKarsiligi(198)
                        ws.Cells(3, 2).Value = eski_kitap
                        ws.Cells(3, 2).Font.Bold = True
                        ws.Cells(4, 1).Value = Module1.DilKarsiligi(84)
                        ws.Cells(4, 2).Value = eski_ss
                        ws.Cells(4, 2).Font.Bold = True
                        ws.Cells(5, 1).Value = "KR20"
                        ws.Cells(5, 2).Value = KR20
                        ws.Cells(5, 2).Font.Bold = True
                        ws.Cells(5, 2).NumberFormat = "0.00"

                        Satir = 6
                        ws.Cells(Satir, 1).Value = Module1.DilKarsiligi(199)
                        ws.Cells(Satir, 2).Value = Module1.DilKarsiligi(200)
                        ws.Name = eski_kitap
                        ' Each option A to E gets a count column and a percent column: A in 3/4, B
                        ' in 5/6, up to E in 11/12.
                        For i = 1 To 5
                            KlasorAdi = Chr(64 + i)
                            ws.Cells(Satir, (i - 1) * 2 + 3).Value = KlasorAdi
                            ws.Cells(Satir, (i - 1) * 2 + 4).Value = "% " & KlasorAdi
                        Next
                        ws.Cells(Satir, 13).Value = Module1.DilKarsiligi(201)
                        ws.Cells(Satir, 14).Value = "% " & Module1.DilKarsiligi(201)
                        ws.Cells(Satir, 15).Value = Module1.DilKarsiligi(202)
                        ws.Cells(Satir, 16).Value = "% " & Module1.DilKarsiligi(202)
                        ws.Cells(Satir, 17).Value = Module1.DilKarsiligi(200)
                        ws.Cells(Satir, 18).Value = "% " & Module1.DilKarsiligi(200)
                        ws.Cells(Satir, 19).Value = Module1.DilKarsiligi(203)
                        ws.Cells(Satir, 20).Value = Module1.DilKarsiligi(204)
                        S = Satir + 1
                    End If

                    ws.Cells(S, 1).Value = .Fields("SoruNo").Value
                    ws.Cells(S, 2).Value = .Fields("Dogru").Value
                    KlasorAdi = ""
                    For i = 1 To 5
                        KlasorAdi = Chr(64 + i)
                        ' The recordset is expected to have fields named A to E and yuzdeA to
                        ' yuzdeE holding the count and percent for each option.
                        ws.Cells(S, (i - 1) * 2 + 3).Value = .Fields(KlasorAdi).Value
                        ws.Cells(S, (i - 1) * 2 + 4).Value = .Fields("yuzde" & KlasorAdi).Value
                        ws.Cells(S, (i - 1) * 2 + 4).NumberFormat = "0.00"
                    Next
                    ' This gives the count column of the correct option. For Dogru "C", Asc("C ")
                    ' is 67, so i = (67 - 65) * 2 + 3 = 7. For a blank Dogru, Asc(" ") is 32,
                    ' which gives -63, so no shading and no formulas are written.
                    i = ((Asc(.Fields("Dogru").Value & " ") - 65) * 2) + 3
                    If i > 0 Then
                        ws.Cells(S, i).Interior.Color = RGB(219, 229, 241)
                        ws.Cells(S, i + 1).Interior.Color = RGB(219, 229, 241)
                    End If
                    ws.Cells(S, 13).Value = .Fields("bos").Value
                    ws.Cells(S, 14).Value = .Fields("yuzdeBos").Value
                    ws.Cells(S, 14).NumberFormat = "0.00"
                    ws.Cells(S, 15).Value = .Fields("gecersiz").Value
                    ws.Cells(S, 16).Value = .Fields("yuzdeGec").Value
                    ws.Cells(S, 16).NumberFormat = "0.00"
                    If i > 0 Then
                        ' Columns 17 and 18 are formulas pointing at the correct option's count
                        ' and percent cells; for i = 7 they become =G and =H followed by the row
                        ' number.
                        ws.Cells(S, 17).Formula = "=" & Chr(64 + i) & Trim(Str(S))
                        ws.Cells(S, 18).Formula = "=" & Chr(65 + i) & Trim(Str(S))
                    End If
                    ws.Cells(S, 19).Value = .Fields("Zorluk").Value
                    ws.Cells(S, 19).NumberFormat = "0.00"
                    ws.Cells(S, 20).Value = .Fields("Ayirici").Value
                    ws.Cells(S, 20).NumberFormat = "0.00"

                    S = S + 1
                End If

                .MoveNext()
            End While
        End With

        ' The loop only saves when a group changes, so the final group is charted and saved here.
        ws.columns("A:Z").entirecolumn.autofit()

        KlasorAdi = "R7:R" & Trim(Str(S - 1))
        wb.Charts.Add()
        g.ActiveChart.SetSourceData(Source:=ws.Range(KlasorAdi))

        If Module1.xAciklama = "" Then
            KlasorAdi = Format(DateAndTime.Now, "yyyyMMdd")
        Else
            KlasorAdi = Module1.xAciklama
        End If
        KlasorAdi = My.Application.Info.DirectoryPath & "\" & KlasorAdi & "\" & KlasorAdi & eski_kitap & eski_ss & ".xlsx"
        Err.Clear()
        g.DisplayAlerts = False
        ws.SaveAs(KlasorAdi)
        If Err.Number <> 0 Then xHata = Trim(Str(Err.Number)) & " " & Err.Description
        wb.Close()

        If Module1.xAciklama = "" Then
            KlasorAdi = Format(DateAndTime.Now, "yyyyMMdd")
        Else
            KlasorAdi = Module1.xAciklama
        End If
        ' The success message reports the folder path, not the individual file names.
        KlasorAdi = My.Application.Info.DirectoryPath & "\" & KlasorAdi
        If xHata <> "" Then
            MsgBox(xHata, MsgBoxStyle.OkOnly)
        Else
            MsgBox(Module1.DilKarsiligi(179) & " " & KlasorAdi)
        End If
        ' Excel is quit here; Resume Next covers any COM call that fails.
        g.Quit()
        r = Nothing
        g = Nothing
        wb = Nothing
        ws = Nothing
        db.Close()
        db = Nothing
    End Sub
End Class
