' Exports per-question answer statistics from the Frekans table into Excel workbooks, one workbook
' for each run of records sharing a Kitap and SozelSayisal value, using late-bound Excel COM
' automation. The routine walks the recordset once. Each time either value changes, it finishes
' the open workbook (autofit, a chart over column R, save as .xlsx, close) and starts a new one
' with a header block and a heading row. Each record fills one row with option counts and
' percentages, Bos and Gecersiz figures, the correct option's figures and the Zorluk and Ayirici
' values. Files go into a folder under the application directory, and a message box reports that
' folder or the last save error.
Imports DAO
Imports GemBox.Document
Imports GemBox.Document.Tables

Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering
Imports MigraDoc.DocumentObjectModel.Styles
Imports MigraDoc.DocumentObjectModel.Tables
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Data.SQLite
Imports System.Runtime.InteropServices.Marshal


Partial Friend Class Ana
    Inherits System.Windows.Forms.Form


    Private Sub SA_Excel_Yaz_Toplu_Ogrenci()
        ' With Resume Next, a failing COM or DAO call is skipped silently, so errors are captured
        ' explicitly only around SaveAs.
        On Error Resume Next
        Dim ilksatir As Integer
        Dim SinavTarihi As String
        Dim Dersane_Adi As String
        Dim i1 As Integer
        Dim i2 As Integer
        Dim Ana_Excel As Object
        Dim Ana_Workbook As Object
        Dim SonKolon As String
        Dim Ana_WorkSheet As Object
        Dim objExcel As Object
        Dim xHata As String = ""

        Dim rs As Recordset
        ' Setting Index makes this table-type recordset return rows in Kitap index order. The
        ' group breaks below rely on rows of one Kitap and SozelSayisal arriving together.
        rs = dbsOss.OpenRecordset("Frekans")
        rs.Index = "Kitap"

        If IsNothing(rs) Then
            MsgBox(DilKarsiligi(170)) ' basarisiz.
            Exit Sub
        End If

        Ana_Excel = Nothing

        Err.Clear()

        Dim ilk_kitap As String
        Dim ilk_sube As String
        Dim yeni As Boolean

        Dim SirketAdi As String
        Dim i As Long


        Dersane_Adi = Module1.Dersane_Adi
        SinavTarihi = Module1.SinavTarihi

        ' The output folder is named after xAciklama, or after today's date as yyyyMMdd when
        ' xAciklama is empty. The same rule is repeated before every save and before the final
        ' message.
        If xAciklama = "" Then
            SonKolon = Format(Now, "yyyyMMdd")
        Else
            SonKolon = xAciklama
        End If

        SonKolon = My.Application.Info.DirectoryPath & "\" & SonKolon

        If System.IO.Directory.Exists(SonKolon) Then
        Else
            System.IO.Directory.CreateDirectory(SonKolon)
        End If

        ' Excel is shown to the user while it runs. Quit is never called, so it stays open after
        ' the routine ends.
        Ana_Excel = CreateObject("Excel.Application")
        Ana_Excel.Visible = True

        Ana_WorkSheet = Nothing
        Ana_Workbook = Nothing
        Err.Clear()

        With rs

            .MoveFirst()

            ' "zz" is a sentinel that differs from any real Kitap, so the first usable record
            ' always opens a workbook.
            ilk_kitap = "zz"
            ilk_sube = "zz"


            Do While Not .EOF


                yeni = False
                ' Rows with a blank Kitap are skipped entirely but still advanced past by
                ' MoveNext.
                If Trim(.Fields("Kitap").Value) = "" Then
                Else


                    If ilk_kitap <> .Fields("Kitap").Value Then yeni = True
                    If ilk_sube <> .Fields("SozelSayisal").Value AndAlso Not (ilk_sube = "Ders" AndAlso Trim(.Fields("SozelSayisal").Value) = "") Then yeni = True
                    If yeni Then
                        Ana_WorkSheet.columns("A:Z").entirecolumn.autofit()
                        ' i1 is 0 until the first group has been started, so nothing is saved
                        ' before any workbook exists.
                        If i1 > 0 Then
                            ' Column R holds the correct option's percentage; the range runs from
                            ' the first data row to the last data row.
                            SonKolon = "R7:R" & Trim(Str(i1 - 1))
                            Ana_Workbook.Charts.Add()

                            ' PlotBy 2 is xlColumns. The chart plots only the percentage column R,
                            ' from row 7 to the last written row.
                            Ana_Excel.ActiveChart.SetSourceData(Source:=Ana_WorkSheet.Range(SonKolon), PlotBy:=2)
                            If xAciklama = "" Then
                                SonKolon = Format(Now, "yyyyMMdd")
                            Else
                                SonKolon = xAciklama
                            End If

                            ' MkDir gets a bare folder name, so it resolves against the current
                            ' directory. Any error it raises is swallowed by Resume Next.
                            MkDir(SonKolon)
                            ' The file name repeats the folder name, then adds the group keys. For
                            ' example, folder X, SozelSayisal "Ders" and Kitap "A" give
                            ' ...\X\XDersA.xlsx.
                            SonKolon = My.Application.Info.DirectoryPath & "\" & SonKolon & "\" & SonKolon & ilk_sube & ilk_kitap & ".xlsx"

                            Ana_Excel.DisplayAlerts = False
                            ' Clearing first means xHata records only a SaveAs failure. A later
                            ' failure overwrites an earlier one.
                            Err.Clear()
                            Ana_WorkSheet.SaveAs(SonKolon)
                            If Err.Number <> 0 Then xHata = Trim(Str(Err.Number)) & " " & Err.Description
                            Ana_Workbook.Close()
                        End If
                        ilk_kitap = .Fields("Kitap").Value
                        ilk_sube = .Fields("SozelSayisal").Value

                        If Trim(ilk_sube) = "" Then ilk_sube = "Ders"
                        Ana_Workbook = Ana_Excel.Workbooks.Add
                        Ana_WorkSheet = Ana_Workbook.ActiveSheet

                        ' Margins are in points, and Orientation 2 is xlLandscape.
                        With Ana_WorkSheet.PageSetup
                            .LeftMargin = 35
                            .RightMargin = 25
                            .TopMargin = 40
                            .BottomMargin = 35
                            .Orientation = 2
                        End With

                        ' Rows 1–5 form the header block, with labels in column A and bold values
                        ' in column B. Row 5 shows KR20 to two decimals.
                        Ana_WorkSheet.Cells(1, 1).Value = DilKarsiligi(197)
                        Ana_WorkSheet.Cells(1, 2).Value = DilKarsiligi(105) ' Sinav se
                        Ana_WorkSheet.Cells(1, 2).Font.Bold = True
                        Ana_WorkSheet.Cells(2, 1).Value = DilKarsiligi(33) 'tarih
                        Ana_WorkSheet.Cells(2, 2).Value = Format(Now, "dd.MM.yyyy")
                        Ana_WorkSheet.Cells(2, 2).Font.Bold = True

                        Ana_WorkSheet.Cells(3, 1).Value = DilKarsiligi(198) ' ders
                        Ana_WorkSheet.Cells(3, 2).Value = ilk_sube
                        Ana_WorkSheet.Cells(3, 2).Font.Bold = True
                        Ana_WorkSheet.Cells(4, 1).Value = DilKarsiligi(84) ' kitapcik
                        Ana_WorkSheet.Cells(4, 2).Value = ilk_kitap
                        Ana_WorkSheet.Cells(4, 2).Font.Bold = True
                        Ana_WorkSheet.Cells(5, 1).Value = "KR20"
                        Ana_WorkSheet.Cells(5, 2).Value = KR20

                        Ana_WorkSheet.Cells(5, 2).Font.Bold = True
                        Ana_WorkSheet.Cells(5, 2).NumberFormat = "0.00"
                        i = 6
                        Ana_WorkSheet.Cells(i, 1).Value = DilKarsiligi(199) ' soru


                        Ana_WorkSheet.Cells(i, 2).Value = DilKarsiligi(200) ' Dogru cevap
                        Ana_WorkSheet.Name = ilk_sube


                        ' Writes the option headings in pairs from column C. For example, i2=1
                        ' puts "A" in C and "% A" in D, and i2=5 puts "E" in K and "% E" in L.
                        For i2 = 1 To 5
                            SonKolon = Chr(64 + i2)
                            Ana_WorkSheet.Cells(i, (i2 - 1) * 2 + 3).Value = SonKolon
                            Ana_WorkSheet.Cells(i, (i2 - 1) * 2 + 4).Value = "% " + SonKolon
                        Next

                        Ana_WorkSheet.Cells(i, 13).Value = DilKarsiligi(201)
                        Ana_WorkSheet.Cells(i, 14).Value = "% " & DilKarsiligi(201)
                        Ana_WorkSheet.Cells(i, 15).Value = DilKarsiligi(202)
                        Ana_WorkSheet.Cells(i, 16).Value = "% " & DilKarsiligi(202)
                        Ana_WorkSheet.Cells(i, 17).Value = DilKarsiligi(200)
                        Ana_WorkSheet.Cells(i, 18).Value = "% " & DilKarsiligi(200)
                        Ana_WorkSheet.Cells(i, 19).Value = DilKarsiligi(203)
                        Ana_WorkSheet.Cells(i, 20).Value = DilKarsiligi(204)

                        ' Data rows start at 7, directly under the heading row 6. This matches the
                        ' fixed R7 chart start.
                        i1 = i + 1

                    End If
                    Ana_WorkSheet.Cells(i1, 1).Value = .Fields("SoruNo").Value
                    Ana_WorkSheet.Cells(i1, 2).Value = .Fields("Dogru").Value
                    SonKolon = ""
                    For i2 = 1 To 5
                        SonKolon = Chr(64 + i2)
                        Ana_WorkSheet.Cells(i1, (i2 - 1) * 2 + 3).Value = .Fields(SonKolon).Value
                        Ana_WorkSheet.Cells(i1, (i2 - 1) * 2 + 4).Value = .Fields("yuzde" & SonKolon).Value
                        Ana_WorkSheet.Cells(i1, (i2 - 1) * 2 + 4).NumberFormat = "0.00"
                    Next

                    ' Maps the correct option letter to its count column. "A" gives (65-65)*2+3=3
                    ' (C), and "C" gives 7 (G). A blank Dogru becomes " ", giving (32-65)*2+3=-63,
                    ' so no highlight or formula is written.
                    i2 = (Asc(.Fields("Dogru").Value & " ") - 65) * 2 + 3
                    If i2 > 0 Then
                        ' Shades the correct option's count and percentage cells.
                        Ana_WorkSheet.Cells(i1, i2).Interior.Color = RGB(219, 229, 241)



                        Ana_WorkSheet.Cells(i1, i2 + 1).Interior.Color = RGB(219, 229, 241)

                    End If
                    ' Columns M–N hold the bos count and percentage, and O–P hold gecersiz.
                    Ana_WorkSheet.Cells(i1, 13).Value = .Fields("bos").Value
                    Ana_WorkSheet.Cells(i1, 14).Value = .Fields("yuzdeBos").Value
                    Ana_WorkSheet.Cells(i1, 14).NumberFormat = "0.00"
                    Ana_WorkSheet.Cells(i1, 15).Value = .Fields("gecersiz").Value

                    Ana_WorkSheet.Cells(i1, 16).Value = .Fields("yuzdeGec").Value
                    Ana_WorkSheet.Cells(i1, 16).NumberFormat = "0.00"
                    If i2 > 0 Then
                        ' Columns Q and R reference the correct option's cells rather than copying
                        ' values. For example, Dogru "B" gives i2=5, so Q7 is "=E7" and R7 is
                        ' "=F7".
                        Ana_WorkSheet.Cells(i1, 17).Formula = "=" & Chr(64 + i2) & Trim(Str(i1))
                        Ana_WorkSheet.Cells(i1, 18).Formula = "=" & Chr(65 + i2) & Trim(Str(i1))
                    End If
                    ' Columns S and T carry Zorluk and Ayirici to two decimals.
                    Ana_WorkSheet.Cells(i1, 19).Value = .Fields("Zorluk").Value
                    Ana_WorkSheet.Cells(i1, 19).NumberFormat = "0.00"
                    Ana_WorkSheet.Cells(i1, 20).Value = .Fields("Ayirici").Value
                    Ana_WorkSheet.Cells(i1, 20).NumberFormat = "0.00"
                    i1 = i1 + 1
                End If
                .MoveNext()
            Loop

        End With

        Ana_WorkSheet.columns("A:Z").entirecolumn.autofit()
        SonKolon = "R7:R" & Trim(Str(i1 - 1))
        Ana_Workbook.Charts.Add()

        Ana_Excel.ActiveChart.SetSourceData(Source:=Ana_WorkSheet.Range(SonKolon))

        If xAciklama = "" Then
            SonKolon = Format(Now, "yyyyMMdd")
        Else
            SonKolon = xAciklama
        End If


        SonKolon = My.Application.Info.DirectoryPath & "\" & SonKolon & "\" & SonKolon & ilk_sube & ilk_kitap & ".xlsx"
        Ana_Excel.DisplayAlerts = False
        Err.Clear()
        Ana_WorkSheet.SaveAs(SonKolon)
        If Err.Number <> 0 Then xHata = Trim(Str(Err.Number)) & " " & Err.Description
        Ana_Workbook.Close()

        If xAciklama = "" Then
            SonKolon = Format(Now, "yyyyMMdd")
        Else
            SonKolon = xAciklama
        End If
        ' Rebuilds the full folder path only for the completion message.
        SonKolon = My.Application.Info.DirectoryPath & "\" & SonKolon


        ' Reports the folder the workbooks went to, or the last save that failed.
        If xHata <> "" Then
            MsgBox(xHata, MsgBoxStyle.OkOnly)
        Else
            MsgBox(DilKarsiligi(179) & " " & SonKolon)
        End If

        ' Clears the object references. The Excel application and the recordset object are handled
        ' separately, and the recordset is closed below.
        objExcel = Nothing
        Ana_Excel = Nothing
        Ana_Workbook = Nothing
        Ana_WorkSheet = Nothing
        rs.Close()
        rs = Nothing

    End Sub


End Class
