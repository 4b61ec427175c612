' Builds and seeds tables in the exam's Access database through DAO, grades single answers against
' an answer key, and handles two menu actions and the closing rule of the main form.
' CreateTableFre, CreateKod004 and CreateKod999 each open the file named by SinavDosyaAdi, define
' a table's fields, append the table and then add an index. The last two first scan TableDefs, so
' a table that already exists is left untouched. DogruBul and DogruBul1 return 0, 1 or 2 for one
' answer, and DogruBul1 also appends each letter it judges to the shared CokluOgrenci string.
' fre1_Click runs Hesapla between menuIptal and menuGel and shows status text taken from
' DilKarsiligi.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access.Dao 'Microsoft DAO 3.6 Object Library

Imports VB = Microsoft.VisualBasic

Partial Friend Class Ana
	Inherits System.Windows.Forms.Form

	'----------------------------------------------------------------------------------------------------
	Private Sub CreateTableFre()
		'----------------------------------------------------------------------------------------------------
		On Error Resume Next
		Dim AccessDatabase As Database
		Dim AccessTableDef As TableDef
		Dim AccessIndex As DAO.Index
		' No existence check comes before the table is created here; under On Error Resume Next, a
		' step that fails is skipped and the following lines still run.
		AccessDatabase = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
		AccessTableDef = AccessDatabase.CreateTableDef("Frekans")
		With AccessTableDef
            ' Kitap and Dogru are text of size 1, so each holds exactly one character, while every
            ' count and ratio column is Single.
            .Fields.Append(.CreateField("Kitap", DAO.DataTypeEnum.dbText, 1))
            .Fields.Append(.CreateField("SozelSayisal", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("SoruNo", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("Dogru", DAO.DataTypeEnum.dbText, 1))
			.Fields.Append(.CreateField("A", DAO.DataTypeEnum.dbSingle))
			.Fields.Append(.CreateField("B", DAO.DataTypeEnum.dbSingle))
			.Fields.Append(.CreateField("C", DAO.DataTypeEnum.dbSingle))
			.Fields.Append(.CreateField("D", DAO.DataTypeEnum.dbSingle))
			.Fields.Append(.CreateField("E", DAO.DataTypeEnum.dbSingle))
			.Fields.Append(.CreateField("bos", DAO.DataTypeEnum.dbSingle))
			.Fields.Append(.CreateField("gecersiz", DAO.DataTypeEnum.dbSingle))
			' The yuzde columns repeat the order of the count columns A through gecersiz.
			.Fields.Append(.CreateField("yuzdeA", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("yuzdeB", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("yuzdeC", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("yuzdeD", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("yuzdeE", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("yuzdeBos", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("yuzdeGec", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("Grup", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Zorluk", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("Ayirici", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("ZorUst", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("AyiriciUstUst", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("AyiriciUstAlt", DAO.DataTypeEnum.dbSingle))
        End With
        ' The index block comes after this append, so the table is already in the database when
        ' Indexes.Append runs.
        AccessDatabase.TableDefs.Append(AccessTableDef)
		With AccessTableDef
			' The index named Kitap covers Kitap, SozelSayisal and SoruNo in that order; neither
			' Primary nor Unique is set on it.
			AccessIndex = .CreateIndex("Kitap")
            AccessIndex.Fields.Append(.CreateField("Kitap"))
            AccessIndex.Fields.Append(.CreateField("SozelSayisal"))
            AccessIndex.Fields.Append(.CreateField("SoruNo"))
            .Indexes.Append(AccessIndex)
			.Indexes.Refresh()
		End With
		' References are released and the database is closed, so the file is not held open after
		' the table is built.
		AccessIndex = Nothing
		AccessTableDef = Nothing
		AccessDatabase.Close()
		AccessDatabase = Nothing
	End Sub
	'----------------------------------------------------------------------------------------------------
	Private Sub CreateKod004()
		'----------------------------------------------------------------------------------------------------
		On Error Resume Next
		Dim AccessTableDef As TableDef
        Dim AccessIndex As DAO.Index
        Dim I As Integer
        Dim T As Boolean
		Dim Grup As Database
		Dim Tablo As DAO.Recordset
		T = False
		Grup = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
		' Compares trimmed table names; T set to True skips the whole create-and-seed block when
		' Kod_004 already exists.
		For I = 0 To Grup.TableDefs.Count - 1
			If Trim("Kod_004") = Trim(Grup.TableDefs(I).Name) Then
				T = True
				Exit For
			End If
		Next I
		If T = False Then
			AccessTableDef = Grup.CreateTableDef("Kod_004")
			With AccessTableDef
	            ' Sec_Kod holds one character and Sec_Ad up to 25.
	            .Fields.Append(.CreateField("Sec_Kod", DAO.DataTypeEnum.dbText, 1))
	            .Fields.Append(.CreateField("Sec_Ad", DAO.DataTypeEnum.dbText, 25))
	        End With
	        Grup.TableDefs.Append(AccessTableDef)
	        With AccessTableDef
	            AccessIndex = .CreateIndex("Sec_Kod")
	            AccessIndex.Fields.Append(.CreateField("Sec_Kod"))
	            .Indexes.Append(AccessIndex)
	            .Indexes.Refresh()
	        End With
	        ' Clears any error raised while building the table or index, so it is not left in Err
	        ' for the recordset step.
	        Err.Clear()
	        AccessIndex = Nothing
	        AccessTableDef = Nothing
			Tablo = Grup.OpenRecordset("Kod_004")
			With Tablo
				' Seeds only an empty table, where EOF and BOF are both true: five rows with
				' Sec_Kod "1" to "5" and a single-space Sec_Ad.
				If .EOF And .BOF Then
					For I = 1 To 5
						.AddNew()
						.Fields("Sec_Kod").Value = I
						.Fields("Sec_Ad").Value = " "
						.Update()
					Next I
				End If
			End With
			Tablo = Nothing
		End If
		' Runs on both paths, whether the table was created or found.
		Grup.Close()
		Grup = Nothing
	End Sub
	'----------------------------------------------------------------------------------------------------
	Private Sub CreateKod999()
		'----------------------------------------------------------------------------------------------------
		On Error Resume Next
		Dim AccessTableDef As TableDef
		Dim AccessIndex As DAO.Index
		Dim I As Integer
		Dim T As Boolean
		Dim Grup As Database
		T = False
		Grup = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
		' Same name scan as CreateKod004, here for Kod_999.
		For I = 0 To Grup.TableDefs.Count - 1
			If Trim("Kod_999") = Trim(Grup.TableDefs(I).Name) Then
				T = True
				Exit For
			End If
		Next I
		If T = False Then
			AccessTableDef = Grup.CreateTableDef("Kod_999")
			With AccessTableDef
				.Fields.Append(.CreateField("Dersadi", DAO.DataTypeEnum.dbText, 20))
	            .Fields.Append(.CreateField("SoruNo", DAO.DataTypeEnum.dbText, 10))
	            .Fields.Append(.CreateField("Yorum", DAO.DataTypeEnum.dbText, 250))
	        End With
	        Grup.TableDefs.Append(AccessTableDef)
	        ' frmYorum seeks a comment by lesson and score threshold through this index.
	        With AccessTableDef
	            ' The index is named Sec_Kod but covers Dersadi and then SoruNo.
	            AccessIndex = .CreateIndex("Sec_Kod")
	            AccessIndex.Fields.Append(.CreateField("Dersadi"))
	            AccessIndex.Fields.Append(.CreateField("SoruNo"))
	            .Indexes.Append(AccessIndex)
	        End With
		End If
        ' Runs whether or not Kod_999 was created.
        Err.Clear()
		AccessTableDef = Nothing
	End Sub
	'----------------------------------------------------------------------------------------------------
	Private Function DogruBul(ByRef Dogrusu As Object, ByRef Ogrencininki As Object) As Short
		'----------------------------------------------------------------------------------------------------
		On Error Resume Next
		' Aksi cevap varsa, DogruCevap=2 ırjsd 0= yanlis, 1=dogru
		Dim bak, indis As Object
		' An empty key becomes a space; Asc(" ") - Asc("0") = 32 - 48 = -16, so it takes the
		' message path.
		If Dogrusu = "" Then Dogrusu = " "
		' indis is the key character's offset from "0": "0" gives 0 and "A" gives 17; anything
		' before "0" or after "P" (offset 32) is rejected.
		indis = Asc(Dogrusu) - Asc("0")
		If indis < 0 Or indis > 32 Then
			' Shows the rejected key character with its character code and returns 0.
			MessageBox.Show(Dogrusu + "    " + Trim(Str(AscW(Dogrusu))))
			DogruBul = 0
			Exit Function
		Else
			bak = CevapDog(indis)
			' Returns 1 when the student's answer appears as a substring of the accepted string
			' CevapDog(indis), otherwise 2.
			If InStr(bak, Ogrencininki) > 0 Then
				DogruBul = 1
			Else
				DogruBul = 2
			End If
		End If
	End Function

	''' <summary>
	''' Picks the soruno-th answer from the student line and the soruno-th semicolon-separated entry
	''' of the key, then scores them.
	''' </summary>
	Private Function DogruBul1(ByRef Dogrusu As Object, ByVal Ogrencininki As Object, ByRef soruno As Integer) As Short
		'----------------------------------------------------------------------------------------------------
		On Error Resume Next
		' aksi cevap varsa DogruCevap=2 ırjsd 0= yanlis, 1=dogru
		DogruBul1 = 0
		' A blank key or a blank student line returns 0 at once.
		If Trim(Dogrusu) = "" Then Exit Function
		If Trim(Ogrencininki) = "" Then Exit Function
		Dim DL, CL, II, Uzl As Integer
		Dim X As Single
		Dim Y, Z, P, Basla As Integer
		Dim BasSoru, BasCevaz, DogruCevap, OkunanCevap, CevapParcasi, aChar As String
        Dim Say, SaySoz, sayac2 As Integer
        DL = Len(Dogrusu)
        ' Dogrusu is ByRef, so the caller's key also gains the trailing semicolon.
        If Mid(Dogrusu, DL, 1) <> ";" Then Dogrusu = Dogrusu + ";" 'cevaplar ; ile bitmeli
        Z = 0
		P = 0
		Uzl = 1
		' CL starts as the question number and is then reused as the length of the student slice.
		CL = soruno
		X = 0
		' Spaces and quotes separate answers in the student line; each quote counts half, so a
		' quoted pair is one answer. For "AB" at question 1: P=1, X reaches 1 at position 4,
		' CL=4-1+1=4, and the slice is the whole quoted text. For "A BC D" at question 2, Z is the
		' space before it and CL=5-2=3, so the slice is " BC".
		For II = Uzl To VB.Len(Ogrencininki) 'cevap satırında sıra geresenin konumu
			If Mid(Ogrencininki, II, 1) = " " Then
				X = X + 1
				If X <> CL Then
					Z = II
				Else
					CL = II - Z
					Exit For
				End If
			Else
				If Mid(Ogrencininki, II, 1) = """" Then
					If P = 0 Then P = II
					X = X + 0.5
					If Int(X) <> X Then P = II
					If X <> CL Then
					Else
						CL = II - P + 1
						Exit For
					End If
				End If
			End If
		Next II
		' Z falls back to 1 when no space came before the answer; a later quote start P takes its
		' place.
		If Z = 0 Then Z = 1
		If P > Z Then Z = P
		BasCevaz = Mid(Ogrencininki, Z, CL)
        Y = 1
        Basla = 1
        sayac2 = 0
        ' Each pass finds the next ";" from Y; on pass soruno, Y is that semicolon and Basla is
        ' where its entry starts. For key "A;BC;D;" and soruno 2: pass 1 gives Y=2 and Basla=3,
        ' pass 2 gives Y=5, so BasSoru is "BC".
        Do
            sayac2 = sayac2 + 1
            Y = InStr(Y, Dogrusu, ";")
            If sayac2 = soruno Then Exit Do
            Y = Y + 1
            Basla = Y
        Loop
        If Basla > Y Then
			Y = Len(Dogrusu)
		End If
		BasSoru = Mid(Dogrusu, Basla, Y - Basla)

        ' A key entry of one space scores 0.
        If BasSoru = " " Then
            DogruBul1 = 0
        Else
            CevapParcasi = ""
		' CevapParcasi collects the slice without quotes, semicolons, commas or spaces. A letter
		' missing from BasSoru counts in Say and goes lowercase into CokluOgrenci; a letter found
		' in it counts in SaySoz and goes uppercase. Say and SaySoz start at 0 on each call.
		For II = 1 To Len(BasCevaz)
				aChar = Mid(BasCevaz, II, 1)
				If aChar <> """" Then
					If aChar <> ";" Then
						If aChar <> "," Then
							If aChar <> " " Then
								CevapParcasi = CevapParcasi & aChar
								If InStr(BasSoru, aChar) = 0 Then
									Say = Say + 1
									CokluOgrenci = CokluOgrenci & LCase(aChar)
								Else
									SaySoz = SaySoz + 1
									CokluOgrenci = CokluOgrenci & UCase(aChar)
								End If
							End If
						End If
					End If
				End If
			Next II
			' With no wrong letters: missing two or more key letters gives 0, missing exactly one
			' gives 1, and giving all of them or more gives 2. Against "BC", "B" scores 1 and "BC"
			' scores 2; a repeated letter makes the length difference negative, which also scores
			' 2.
			If Say = 0 Then
                If ((Len(BasSoru) - Len(CevapParcasi))) > 1 Then
                    DogruBul1 = 0
                Else
                    If (Len(BasSoru) - Len(CevapParcasi)) = 1 Then
                        If SaySoz > 0 Then
                            DogruBul1 = 1
                        End If
                    Else
                        If SaySoz > 0 Then DogruBul1 = 2
                    End If
                End If

            Else
                ' With wrong letters: two or more give 0. Exactly one gives 1 only alongside a
                ' right letter, as "BD" against "BC"; a lone wrong letter gives 0.
                If Say >= 2 Then
                    DogruBul1 = 0
                Else
                    If Say = 1 Then
                        If Len(CevapParcasi) > 1 Then
                            If SaySoz > 0 Then DogruBul1 = 1
                        Else
                            DogruBul1 = 0
                        End If
                    End If
                End If
            End If
		End If
	End Function
	Private Sub Ana_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		'----------------------------------------------------------------------------------------------------
		On Error Resume Next
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        ' Closing is allowed only while sinav is enabled, whatever the close reason.
        If sinav.Enabled = True Then
            Cancel = False
        Else
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub
    Public Sub fre1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        '----------------------------------------------------------------------------------------------------
        On Error Resume Next
        Cursor.Current = Cursors.WaitCursor
        ' The status text is set and refreshed before the work starts, so it is drawn while
        ' Hesapla runs.
        staLabel.Text = DilKarsiligi(163)
        staLabel.Refresh()
        menuIptal()
        ' Under On Error Resume Next, an error in Hesapla does not stop the menuGel call or the
        ' cleanup that follows.
        Hesapla()
        Cursor.Current = Cursors.Default
        menuGel()
        staLabel.Text = ""
        staLabel.Refresh()
        ' After the status is cleared, text 164 replaces it when SinavNoVar is True.
        If SinavNoVar = True Then
            staLabel.Text = DilKarsiligi(164)
            staLabel.Refresh()
        End If
        Cursor.Current = Cursors.Default
        ' YuzdeIptal runs last, after the cursor is restored.
        YuzdeIptal()
    End Sub
    Public Sub gensab_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		'----------------------------------------------------------------------------------------------------
		On Error Resume Next
		' Only shows the GenSabit form.
		GenSabit.Show()
	End Sub
End Class
