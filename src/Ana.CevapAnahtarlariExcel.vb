' Exports the current exam's answer key from the Cevap table to a new Excel workbook through
' late-bound COM automation. For Button4, the steps run in order: read the exam's row, collect
' each lesson's key per booklet letter into Renk, then lay the keys out in colored column blocks.
' Other handlers return early or open the category form.
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Data.SQLite

Partial Friend Class Ana
	Inherits System.Windows.Forms.Form

	Private Sub _Toolbar1_Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Toolbar1_Button2.Click
		Dim Rs As DAO.Recordset
		If Trim(SinavNo) = "" Then Exit Sub
	End Sub

	Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
		' With On Error Resume Next, any failing call, such as a missing Sozel field or Excel
		' being unavailable, is skipped and execution continues at the next line.
		On Error Resume Next
		Dim xls As Object
		Dim Dersane As String
		Dim Tarih As String
		Dim Yer As String
		Dim xSatir As Integer
		Dim xSutun As Integer
		Dim KategoriSayisi As Integer
		Dim i As Integer
		Dim xEkSatir As Integer
		Dim Harf As String
		Dim Text As String
		Dim xkat As Integer
		Dim xRenk(12) As Color
		Dim Renk(8, 12) As String
		Dim k As Integer
		Dim m As Integer
		Dim sorusayi As Integer

		xRenk(1) = Color.LightBlue
		xRenk(2) = Color.LightCoral
		xRenk(3) = Color.LightCyan
		xRenk(4) = Color.Turquoise
		xRenk(5) = Color.LightGray
		xRenk(6) = Color.LightPink
		xRenk(7) = Color.LightSalmon
		xRenk(8) = Color.LightSeaGreen
		xRenk(9) = Color.LightSkyBlue
		xRenk(10) = Color.LightSlateGray
		xRenk(11) = Color.LightSteelBlue
		xRenk(12) = Color.Wheat

		Dim Rs As DAO.Recordset

		' Doubling single quotes keeps the exam number inside the SQL string literal.
		Rs = dbsOss.OpenRecordset("select * from Cevap where S_No='" & Replace(CStr(SinavNo), "'", "''") & "'")

		xls = Nothing

		Err.Clear()

		Dersane = Dersane_Adi
		Tarih = SinavTarihi

		If Rs.BOF And Rs.EOF Then
			MsgBox(DilKarsiligi(160))
			Exit Sub
		End If

		xls = CreateObject("Excel.Application")

		xls.Visible = True


		Dim Xlb As Object
		Dim xlSheet As Object
		Dim Calisma_Kitabi As Object

		xlSheet = Nothing
		Calisma_Kitabi = Nothing
		Rs.MoveFirst()
		' Positions Rs on the first row whose trimmed S_No matches; if none matches, Rs stays at
		' EOF.
		Do While Not Rs.EOF
			If Trim(Rs.Fields("S_No").Value) = Trim(SinavNo) Then
				Exit Do
			End If
			Rs.MoveNext()
		Loop
		Dim Sutun As String
		Dim satir As String

		satir = "zz"
		Sutun = "zz"

		Dim Deger As String

		Dim Kelime As String

		' Renk(m, k) holds booklet letter m's key for lesson k, read from a field such as
		' Sozel03_B for k=3, m=2, and padded with spaces to Dersimiz(2, k) characters; a Null or
		' blank value becomes all spaces.
		KategoriSayisi = 8
        For m = 1 To 8
            satir = Chr(64 + m)
            For k = 1 To ToplamDersSay
                Kelime = "Sozel"
                If k < 10 Then Kelime = "Sozel0"
                Kelime = Kelime & Trim(Str(k)) & "_" & satir
                If DBNull.Value.Equals(Rs.Fields(Kelime).Value) Then
                    Renk(m, k) = Space(Dersimiz(2, k))
                Else

                    If Trim(Rs.Fields(Kelime).Value) = "" Then
                        Renk(m, k) = Space(Dersimiz(2, k))
                    Else
                        Renk(m, k) = Rs.Fields(Kelime).Value
                    End If
                End If

                If Len(Renk(m, k)) < Dersimiz(2, k) Then Renk(m, k) = Renk(m, k) & Space(Dersimiz(2, k) - Len(Renk(m, k)))
            Next
            ' The first letter whose lesson-1 key is blank ends the scan, so if A and B are filled
            ' and C is blank, KategoriSayisi becomes 2.
            If Trim(Renk(m, 1)) = "" Then
                KategoriSayisi = m - 1
                Exit For
            End If
        Next

		Calisma_Kitabi = xls.Workbooks.Add
		xlSheet = Calisma_Kitabi.ActiveSheet


		With xlSheet.PageSetup
			.LeftMargin = 35
			.RightMargin = 25
			.TopMargin = 40
			.BottomMargin = 35
			' Orientation 2 is Excel's landscape setting.
			.Orientation = 2
		End With

		xlSheet.Cells(1, 1).Value = xAciklama + " " + DilKarsiligi(106)
		xlSheet.Cells(2, 1).Value = "Tarih"
		xlSheet.Cells(2, 2).Value = Format(Now, "dd.MM.yyyy")

		xlSheet.Cells(2, 2).Font.Bold = True

		xlSheet.Cells(5, 1).Value = DilKarsiligi(199)

		xlSheet.Name = "Cevaplar"

		' Each lesson gets KategoriSayisi adjacent columns after the question-number column; with
		' 2 letters, lesson 3's letter B lands in column (3-1)*2+2+1 = 7.
		For k = 1 To ToplamDersSay
			xlSheet.Cells(4, (k - 1) * KategoriSayisi + 2).Value = Dersimiz(1, k)
			For m = 1 To KategoriSayisi
				Harf = Chr(64 + m)
				xlSheet.Cells(5, (k - 1) * KategoriSayisi + m + 1).Value = Harf
				xlSheet.Cells(5, (k - 1) * KategoriSayisi + m + 1).Interior.Color = xRenk(13 - k)
			Next
		Next

		xSatir = 6

		' Question i goes to row 5+i, because xSatir advances once per i. A lesson with fewer than
		' i questions is skipped on that row, and Mid takes the i-th answer character from the
		' padded key.
		For i = 1 To 255
			For k = 1 To ToplamDersSay
				If i > Dersimiz(2, k) Then Continue For
				xlSheet.Cells(xSatir, 1).Value = i.ToString
				For m = 1 To KategoriSayisi
					Harf = Mid(Renk(m, k), i, 1)
					xlSheet.Cells(xSatir, (k - 1) * KategoriSayisi + m + 1).Value = Harf
					xlSheet.Cells(xSatir, (k - 1) * KategoriSayisi + m + 1).Interior.Color = xRenk(k)
				Next
			Next
			xSatir = xSatir + 1
		Next
		Harf = ""
		xls.Visible = True
		' UserControl leaves Excel open for the user after the object references below are
		' released.
		xls.UserControl = True

		Xlb = Nothing
		xls = Nothing
		Calisma_Kitabi = Nothing
		xlSheet = Nothing
		Rs = Nothing
	End Sub

    Private Sub grupgir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles grupgir.Click
        frmKategori.Show()
    End Sub


End Class
