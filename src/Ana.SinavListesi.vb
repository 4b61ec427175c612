' Helper routines of the main form. They turn the Combo2 sort choice into an SQL ORDER BY clause,
' show a two-digit percentage built from a shared image array, fill the exam picker from the sabit
' table, set the window title, write a default ini file and upper-case typed keys. YuzdeSifir
' shows Frame5 with zeroed digits, ilerleme updates those digits, and YuzdeIptal hides the frame
' again.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Access.Dao
Partial Friend Class Ana
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' All three outputs are cleared first, so Combo2 text matching no case leaves no ORDER BY
	''' clause. Both score choices set IndexAdi to "PUAN"; only their SQL clauses differ.
	''' </summary>
	Private Sub Indexsec()
		On Error Resume Next
		IndexDizi = ""
		IndexAdi1 = ""
		IndexAdi = ""
		Select Case Combo2.Text
			Case "Numara"
                IndexAdi1 = " order by E_Derno"
                IndexAdi = "E_Derno"
			Case "Adı Soyadı"
                IndexAdi1 = " order by E_Adi"
                IndexAdi = "E_Adi"
			Case "Toplam Puan"
                IndexAdi1 = " order by der_TOP"
                IndexAdi = "PUAN"
			Case "P.Kodu-Toplam Puan"
                IndexAdi1 = " order by E_Grno, der_TOP"
                IndexAdi = "PUAN"
		End Select
        IndexDizi = Combo2.Text
	End Sub

	Private Sub ilerleme()
		On Error Resume Next
		
		Dim deger As Integer
		
		Dim ikideger, birdeger As Integer
		
		' Example: YuzdeSayac 37 and YuzdeMaks 80 give 46.25, truncated to 46, so ikideger is 4
		' and birdeger is 6. At 100 or more the digits are left unchanged, since only two places
		' exist.
		deger = Int(YuzdeSayac / YuzdeMaks * 100)
		If deger >= 100 Then Exit Sub
		ikideger = Int(deger / 10)
		birdeger = deger - (ikideger * 10)
		
		' Images 0 to 9 act as the digit source; slot 10 shows the units and slot 11 the tens.
		Image13(10).Image = Image13(birdeger).Image
		Image13(11).Image = Image13(ikideger).Image
		
	End Sub

	Private Sub YuzdeSifir()
		On Error Resume Next
        Image13.Item(10).Image = Image13(0).Image
        Image13.Item(11).Image = Image13(0).Image
		Frame5.Visible = True
	End Sub
	
	Private Sub YuzdeIptal()
		On Error Resume Next
        Frame5.Visible = False
	End Sub

    Private Sub txtFields_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
        On Error Resume Next
        Dim Shift As Short = 0
        ' KeyAscii is ByRef, so the upper-cased code replaces the typed key.
        KeyAscii = TusBasildi(KeyAscii, Shift)
    End Sub


	Private Sub SinavNoAl()
		On Error Resume Next
		menuIptal()
        ' The button for the order already in use is disabled, leaving only the other order
        ' selectable.
        If snosiralama = "TARİH" Then
            Button9.Enabled = False
            Button10.Enabled = True
        Else
            Button9.Enabled = True
            Button10.Enabled = False
        End If
        Toolbar1.Refresh()
		Combo12.Items.Clear()
		Frame13.Visible = False
        If snosiralama = "NO" Then
            rsSabit = dbsOss.OpenRecordset("Select * from sabit order by S_NO DESC")
        Else
            rsSabit = dbsOss.OpenRecordset("Select * from sabit order by TARIH DESC, S_NO DESC")

        End If
        With rsSabit
			If .EOF And .BOF Then
			Else
				.MoveFirst()
				Do While Not .EOF
					Dim t As String = ""
                    If IsDBNull(rsSabit.Fields("S_NO").Value) Then
                    Else
                        t = rsSabit.Fields("S_NO").Value
                        ' Pads short numbers to four characters, for example "12" becomes "12  ",
                        ' so the date columns line up in the list.
                        If Len(t) < 4 Then t = t & Space(4 - Len(t))
                    End If
                    If IsDBNull(rsSabit.Fields("TARIH").Value) Then
                    Else
                        t = t + "  -  " + rsSabit.Fields("TARIH").Value
                    End If
                    If IsDBNull(rsSabit.Fields("Aciklama").Value) Then
                    Else
                        t = t + "  -  " + rsSabit.Fields("Aciklama").Value
                    End If
                    Combo12.Items.Add(t)
                    .MoveNext()
				Loop 
			End If
		End With
		' After the sorted listing is closed, rsSabit is left open on the whole sabit table.
		rsSabit.Close()
		rsSabit = dbsOss.OpenRecordset("sabit")
		Frame13.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(ArkaKirmizi, ArkaYesil, ArkaMavi))
		Frame13.ForeColor = System.Drawing.ColorTranslator.FromOle(RGB(OnKirmizi, OnYesil, OnMavi))
		Frame13.Location = New System.Drawing.Point(4, 68)
		Combo12.Text = ""
		' While the picker is shown, Escape triggers Command45 and Enter triggers Command44.
		CancelButton = Command45
		AcceptButton = Command44
		Frame13.Visible = True
		Me.Show()
		Frame13.Focus()
		Combo12.Focus()
	End Sub

	Private Sub AnaKepsin()
		On Error Resume Next
		Dim t2 As String
		Dim t1 As String
		Dim t3 As String = ""
        Dim daldirmik As Integer = 0
		t2 = ""
		t1 = ""
		t2 = CStr(SinavNo)
		If Demomu = 1 Then t1 = t1 & "Demo "
        ' For "D:\x\sinav.accdb" the prefix "D:\x\" goes into the title. A name that starts with,
        ' or lacks, "sinav.accdb" adds nothing.
        daldirmik = InStr(SinavDosyaAdi, "sinav.accdb")
        If daldirmik > 1 Then
            t3 = VB.Left(SinavDosyaAdi, daldirmik - 1)
        End If
        If t2 = "" Then
            Me.Text = t1 & " " & t3 & " " & DilKarsiligi(142)
        Else
            Me.Text = t1 & " " & t3 & " " & DilKarsiligi(16) & " " & t2
        End If
	End Sub

	Private Sub IniYap()
		On Error Resume Next
		' The colour values written to the file differ from the in-memory foreground, which is set
		' to 255, 255, 255.
		FileOpen(2, "sinav.ini", OpenMode.Output)
		PrintLine(2, "Syrino")
		PrintLine(2, "Logo=0")
		PrintLine(2, " ")
		PrintLine(2, "192")
		PrintLine(2, "192")
		PrintLine(2, "255")
		PrintLine(2, "0")
		ArkaKirmizi = 192
		ArkaYesil = 192
		ArkaMavi = 255
		OnKirmizi = 255
		OnMavi = 255
		OnYesil = 255
		PrintLine(2, "0")
		FileClose(2)
        
	End Sub

    Private Function TusBasildi(ByRef KeyCode As Short, ByRef Shift As Short) As Object
        On Error Resume Next
        ' The code goes through a character, upper-cases it and converts it back, so letters come
        ' back as their capital codes.
        Return Asc(UCase(Chr(KeyCode)))
    End Function

End Class
