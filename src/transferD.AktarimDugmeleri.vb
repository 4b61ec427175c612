Partial Friend Class transferD
	Inherits System.Windows.Forms.Form

	Private Sub Command5_Click(sender As Object, e As EventArgs) Handles Command5.Click
		' text2 arrayındaki değerlerin girilmesi gerekir
		Dim secilen As Integer = 1
		Dim ikincisecilen As Integer = 0
		Dim Yrd2 As Integer

		If text2ilkgecis = True Then
			Text2den = False
			text2ilkgecis = False
		Else
			Text2den = True
		End If

		Text2den = False
		' Fields before CevapBasla are laid end to end from column 1. Field i writes its start
		' into Text2(2(i-1)) and its end into the next box. A length of -1 or -2 gets 0/0 and
		' takes no columns.
		For i As Integer = 1 To CevapBasla - 1
			yrd2 = (i - 1) * 2
			If Uzunluk(i) = -1 Or Uzunluk(i) = -2 Then
				Text2(yrd2).Text = 0
				yrd2 += 1 'yrd2 atandığı için 1 arttı
				ikincisecilen = 0
				Text2(yrd2).Text = ikincisecilen
			Else
				Text2(yrd2).Text = secilen
				yrd2 += 1 'yrd2 atandığı için 1 arttı
				' Worked example: starting at column 1 with length 6 gives 1..6, and the next
				' field starts at 7.
				ikincisecilen = secilen + Uzunluk(i) - 1
				Text2(yrd2).Text = ikincisecilen
				secilen = ikincisecilen + 1
			End If
		Next i

		' Pair 48/49 gets one column at the current position, and the multi-answer fields start
		' right after it.
		Text2(48).Text = secilen
		Text2(49).Text = secilen
		secilen = secilen + 1

		' önce coklu seçilen kısımları doldur....
		For i As Integer = CevapBasla To 24
			yrd2 = (i - 1) * 2
			If Text2(yrd2).Visible = True Then
				Text2(yrd2).Text = secilen
				yrd2 += 1 'yrd2 atandığı için 1 arttı
				ikincisecilen = secilen + Uzunluk(i) - 1
				Text2(yrd2).Text = ikincisecilen
				secilen = ikincisecilen + 1
			Else
				' Filling stops at the first hidden field, so later boxes keep their previous
				' values.
				Exit For
			End If
		Next i
		Text2den = False

		label3ler()
	End Sub

	Private Sub Command44_Click(sender As Object, e As EventArgs) Handles Command44.Click
		' Transfer ekranı çalışır.
		' Geçici veritabanındaki transfer tablolarını temizle.
		On Error GoTo AktarimHata

		' From here on, a failing step stops the transfer and its error is shown.
		dbsDBS = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
		rsOgrenci = dbsDBS.OpenRecordset("OSGECICI")


		With rsOgrenci
			' On an empty table EOF and BOF are both true, so MoveLast is skipped and no row is
			' deleted.
			If .EOF = False And .BOF = False Then
				.MoveLast()
				.MoveFirst()
				While Not .EOF
					.Delete()
					.MoveNext()
				End While
			End If
		End With

		Frame13.Visible = False

		Aktarim()


		' The recordsets are released before the database they belong to is closed.
		rsCevap = Nothing
		rsVisual = Nothing
		rsSabit = Nothing
		rsOgrenci = Nothing

		dbsDBS.Close()
		Me.Close()
		Exit Sub

AktarimHata:
		MsgBox(Err.Description, MsgBoxStyle.Critical)
	End Sub


	Private Sub Command45_Click(sender As Object, e As EventArgs) Handles Command45.Click

		Frame13.Visible = False

	End Sub

	Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click


		Siradaki = 1
		Command1_Click(Command1, New System.EventArgs())

	End Sub

	Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click


		Siradaki = EnSonuncu
		Command1_Click(Command1, New System.EventArgs())

	End Sub

	Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

		' The path is quoted so a file name with spaces reaches Notepad as one argument.
		Shell("notepad.exe """ & Text1.Text & """", AppWinStyle.NormalFocus)

	End Sub


End Class
