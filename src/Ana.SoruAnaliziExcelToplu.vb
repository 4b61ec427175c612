' Exports per-question answer statistics from the DAO table Frekans to Excel, one workbook per
' group of book (Kitap) and verbal/numeric section (SozelSayisal), all saved in a single output
' folder under the application directory. The single routine walks the table in Kitap index order
' and detects group changes. It closes and saves the previous workbook, with a chart of column R,
' before starting a new one. The Excel instance, the current workbook and sheet, and the row
' counter carry over from one group to the next.
Imports DAO
Imports System.IO

Partial Friend Class Ana
	Inherits System.Windows.Forms.Form
    Private Sub SA_Excel_Yaz_Toplu()
        ' Every failing statement is skipped and execution continues, so save failures are caught
        ' only by clearing and reading Err around SaveAs.
        On Error Resume Next

        Dim xrow As Integer
        Dim tmpSTR1 As String
        Dim tmpSTR2 As String

        Dim xSoz_SayTamami As Integer
        Dim xDogru_Kod As Integer

        Dim dbsRST As Recordset


        Dim sday As Object
        Dim xWB As Object
        Dim xSH As Object
        Dim xGrafik As Object

        Dim xKitap As String
        Dim xSoz_Say As String

        Dim xCell As String
        Dim xHata As String = ""

        ' The Missing arguments leave DAO's defaults in place. Setting Index makes the walk follow
        ' Kitap order, so rows of the same book arrive together, which the group-change test below
        ' relies on.
        dbsRST = dbsOss.OpenRecordset("Frekans", Type:=Reflection.Missing.Value, Options:=Reflection.Missing.Value, LockEdit:=Reflection.Missing.Value)
        dbsRST.Index = "Kitap"

        If IsNothing(dbsRST) Then
            MsgBox(DilKarsiligi(170), MsgBoxStyle.OkOnly)
            Return
        End If

        sday = Nothing
        Err.Clear()

        tmpSTR2 = Module1.Dersane_Adi
        tmpSTR1 = Module1.SinavTarihi
        ' The folder is named after xAciklama, or today's date as yyyyMMdd when it is empty. The
        ' same rule is repeated before each save and before the final message.
        If xAciklama = "" Then
            xCell = Format(Now, "yyyyMMdd")
        Else
            xCell = xAciklama
        End If
        xCell = My.Application.Info.DirectoryPath & "\" & xCell


        If System.IO.Directory.Exists(xCell) Then
        Else
            'Bulunamazsa Klasör Yaratalim
            System.IO.Directory.CreateDirectory(xCell)
        End If


        sday = CreateObject("Excel.Application")
        sday.Visible = True

        xSH = Nothing
        xWB = Nothing

        Err.Clear()
        With dbsRST
            .MoveFirst()

            ' The sentinel "zz" differs from any real group, so the first non-blank record opens
            ' the first workbook.
            xKitap = "zz"
            xSoz_Say = "zz"

            Do Until .EOF

                Dim xOK = False

                If Trim(.Fields("Kitap").Value) = "" Then
                    GoTo Surekle
                End If

                If xKitap <> .Fields("Kitap").Value Then
                    xOK = True
                End If

                ' A blank SozelSayisal is compared as "Ders", matching how the stored group value
                ' is normalised below. Otherwise every blank row would start a new workbook.
                If xSoz_Say <> IIf(Trim(.Fields("SozelSayisal").Value) = "", "Ders", .Fields("SozelSayisal").Value) Then
                    xOK = True
                End If

                If xOK Then

                    xSH.columns("A:Z").entirecolumn.autofit()

                    'Grafik Cizimi
                    If xrow > 0 Then

                        ' The chart runs from data row 7 to the last written row. For 10
                        ' questions, data fills rows 7 to 16 and xrow is 17, so the range is
                        ' R7:R16.
                        xCell = "R7:R" & Trim(Str(xrow - 1))
                        xWB.Charts.Add()
                        sday.ActiveChart.SetSourceData(Source:=xSH.Range(xCell), PlotBy:=2)

                        If xAciklama = "" Then
                            xCell = Format(Now, "yyyyMMdd")
                        Else
                            xCell = xAciklama
                        End If
                        MkDir(xCell)
                        ' The file name repeats the folder name, then the section and the book,
                        ' e.g. folder X, section Ders, book K1 gives X\XDersK1.xlsx.
                        xCell = My.Application.Info.DirectoryPath & "\" & xCell & "\" & xCell & xSoz_Say & xKitap & ".xlsx"

                        Err.Clear()
                        sday.DisplayAlerts = False
                        xSH.SaveAs(xCell)
                        ' Only the most recent save error is kept for the final message.
                        If Err.Number <> 0 Then xHata = Trim(Str(Err.Number)) & " " & Err.Description
                        xWB.Close()
                    End If


                    xKitap = .Fields("Kitap").Value
                    xSoz_Say = .Fields("SozelSayisal").Value

                    If Trim(xSoz_Say) = "" Then
                        xSoz_Say = "Ders"
                    End If

                    xWB = sday.Workbooks.Add
                    xSH = xWB.ActiveSheet
                    With xSH.PageSetup
                        .LeftMargin = 35
                        .RightMargin = 25
                        .TopMargin = 40
                        .BottomMargin = 35
                        .Orientation = 2
                    End With


                    xSH.Cells(1, 1).Value = DilKarsiligi(197)
                    xSH.Cells(1, 2).Value = DilKarsiligi(105)
                    xSH.Cells(1, 2).Font.Bold = True
                    xSH.Cells(2, 1).Value = DilKarsiligi(33)
                    xSH.Cells(2, 2).Value = Format(Now, "dd.MM.yyyy")
                    xSH.Cells(2, 2).Font.Bold = True

                    xSH.Cells(3, 1).Value = DilKarsiligi(198)
                    xSH.Cells(3, 2).Value = xSoz_Say
                    xSH.Cells(3, 2).Font.Bold = True

                    xSH.Cells(4, 1).Value = DilKarsiligi(84)
                    xSH.Cells(4, 2).Value = xKitap
                    xSH.Cells(4, 2).Font.Bold = True

                    xSH.Cells(5, 1).Value = "KR20"
                    xSH.Cells(5, 2).Value = KR20
                    xSH.Cells(5, 2).Font.Bold = True
                    xSH.Cells(5, 2).NumberFormat = "0.00"


                    ' Row 6 holds the column headers, so data begins at row 7, the start of the
                    ' chart range.
                    xrow = 6

                    xSH.Cells(xrow, 1).Value = DilKarsiligi(199)
                    xSH.Cells(xrow, 2).Value = DilKarsiligi(200)

                    xSH.Name = xSoz_Say

                    ' Options A to E occupy column pairs count/percent: A in C and D, up to E in K
                    ' and L.
                    For xSoz_SayTamami = 1 To 5

                        xCell = Chr(64 + xSoz_SayTamami)
                        xSH.Cells(xrow, (xSoz_SayTamami - 1) * 2 + 3).Value = xCell
                        xSH.Cells(xrow, (xSoz_SayTamami - 1) * 2 + 4).Value = "% " & xCell

                    Next


                    xSH.Cells(xrow, 13).Value = DilKarsiligi(201)
                    xSH.Cells(xrow, 14).Value = "% " & DilKarsiligi(201)
                    xSH.Cells(xrow, 15).Value = DilKarsiligi(202)
                    xSH.Cells(xrow, 16).Value = "% " & DilKarsiligi(202)
                    xSH.Cells(xrow, 17).Value = DilKarsiligi(200)
                    xSH.Cells(xrow, 18).Value = "% " & DilKarsiligi(200)

                    xSH.Cells(xrow, 19).Value = DilKarsiligi(203)
                    xSH.Cells(xrow, 20).Value = DilKarsiligi(204)

                    xrow = xrow + 1

                End If


                xSH.Cells(xrow, 1).Value = .Fields("SoruNo").Value
                xSH.Cells(xrow, 2).Value = .Fields("Dogru").Value

                xCell = ""

                For xSoz_SayTamami = 1 To 5
                    xCell = Chr(64 + xSoz_SayTamami)
                    xSH.Cells(xrow, (xSoz_SayTamami - 1) * 2 + 3).Value = .Fields(xCell).Value
                    xSH.Cells(xrow, (xSoz_SayTamami - 1) * 2 + 4).Value = .Fields("yuzde" & xCell).Value
                    xSH.Cells(xrow, (xSoz_SayTamami - 1) * 2 + 4).NumberFormat = "0.00"
                Next

                ' If Asc fails on an empty or null Dogru, the error skips the assignment and the
                ' value stays 0. In that case no highlight or formula is written.
                xSoz_SayTamami = 0
                ' The correct letter is mapped to its count column, e.g. "C": (67-65)*2+3 = 7,
                ' column G. Columns G and H are then shaded.
                xSoz_SayTamami = ((Asc(.Fields("Dogru").Value) - 65) * 2) + 3

                If xSoz_SayTamami > 0 Then
                    xSH.Cells(xrow, xSoz_SayTamami).Interior.Color = RGB(219, 229, 241)
                    xSH.Cells(xrow, xSoz_SayTamami + 1).Interior.Color = RGB(219, 229, 241)
                End If


                xSH.Cells(xrow, 13).Value = .Fields("bos").Value
                xSH.Cells(xrow, 14).Value = .Fields("yuzdeBos").Value
                xSH.Cells(xrow, 14).NumberFormat = "0.00"

                xSH.Cells(xrow, 15).Value = .Fields("gecersiz").Value
                xSH.Cells(xrow, 16).Value = .Fields("yuzdeGec").Value
                xSH.Cells(xrow, 16).NumberFormat = "0.00"

                If xSoz_SayTamami > 0 Then
                    ' Q and R copy the correct option's count and percent. For column 7 the
                    ' formulas are =G<row> and =H<row>.
                    xSH.Cells(xrow, 17).Formula = "=" & Chr(64 + xSoz_SayTamami) & Trim(Str(xrow))
                    xSH.Cells(xrow, 18).Formula = "=" & Chr(65 + xSoz_SayTamami) & Trim(Str(xrow))
                End If


                xSH.Cells(xrow, 19).Value = .Fields("Zorluk").Value
                xSH.Cells(xrow, 19).NumberFormat = "0.00"
                xSH.Cells(xrow, 20).Value = .Fields("Ayirici").Value
                xSH.Cells(xrow, 20).NumberFormat = "0.00"

                xrow = xrow + 1

Surekle:
                .MoveNext()
            Loop

        End With


        ' The last group never sees a following change, so it is closed here the same way as
        ' inside the loop.
        xSH.columns("A:Z").entirecolumn.autofit()

        'Grafik Cizimi
        xCell = "R7:R" & Trim(Str(xrow - 1))

        xWB.Charts.Add()
        sday.ActiveChart.SetSourceData(Source:=xSH.Range(xCell))

        If xAciklama = "" Then
            xCell = Format(Now, "yyyyMMdd")
        Else
            xCell = xAciklama
        End If
        xCell = My.Application.Info.DirectoryPath & "\" & xCell & "\" & xCell & xSoz_Say & xKitap & ".xlsx"

        Err.Clear()
        sday.DisplayAlerts = False
        xSH.SaveAs(xCell)
        If Err.Number <> 0 Then xHata = Trim(Str(Err.Number)) & " " & Err.Description
        xWB.Close()


        ' The folder path is rebuilt only for the completion message.
        If xAciklama = "" Then
            xCell = Format(Now, "yyyyMMdd")
        Else
            xCell = xAciklama
        End If
        xCell = My.Application.Info.DirectoryPath & "\" & xCell

        If xHata <> "" Then
            MsgBox(xHata, MsgBoxStyle.OkOnly)
        Else
            MsgBox(DilKarsiligi(179) & " " & xCell, MsgBoxStyle.OkOnly)
        End If


        dbsRST.Close()
        ' Quitting Excel and releasing the COM references lets the Excel process end after the
        ' export.
        sday.Quit()
        System.Runtime.InteropServices.Marshal.ReleaseComObject(xSH)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(xWB)
        System.Runtime.InteropServices.Marshal.FinalReleaseComObject(sday)

        xGrafik = Nothing
        sday = Nothing
        xWB = Nothing
        xSH = Nothing
        dbsRST = Nothing

    End Sub

End Class
