' Reads a fixed-column text file line by line and appends one row per non-blank line to the
' OSGECICI table of the exam database. Each line is cut into up to 24 fields plus a booklet field,
' at positions typed into the Text2 boxes. Fields flagged in Label1 are skipped. Leading fields go
' into table columns by position and the answer block goes into CEVAP1 to CEVAP12, where
' multi-answer blocks are measured on each line and shift every later field. The field chosen in
' Combo12 becomes the student code, which then fills Alan columns from an Excel workbook and/or
' the Ogrenciler table of sinav.accdb, and errors are passed over rather than stopping the import.
Option Strict Off
Option Explicit On
Imports System.IO
Partial Friend Class transferD
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' For each line this starts a row with AddNew, fills it from the parsed fields and the
	''' lookups, sets Kitapcik and commits with Update. It reads form-level state (SinavDosyaAdi,
	''' CevapBasla, CokluCevap, Uzunluk, utfmi, ExcelAlinacak, VTAlinacak, Demomu) that has to be in
	''' place before it is called.
	''' </summary>
	Private Sub Aktarim()
' With Resume Next active, a failing open, lookup or field write does not stop the import: the
' statement after it runs, and Err keeps the error until the checks after the file open and at the
' end.
On Error Resume Next
On Error Resume Next
        ' An exam database still held open is closed first, so the table is always opened fresh
        ' from SinavDosyaAdi.
        If dbsDBS IsNot Nothing Then dbsDBS.Close()
        dbsDBS = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
		' OSGECICI is the table every parsed line is appended to.
		rsOgrenci = dbsDBS.OpenRecordset("OSGECICI")
		
		' rs and rsOgrenci refer to the same recordset: parsed fields are written through rs and
		' lookup values through rsOgrenci, and both land in the row begun by AddNew.
		Dim rs As DAO.Recordset
		rs = rsOgrenci

        Dim i, j As Integer
		Dim sec As String
		Dim OgrSec As String
		Dim AlanBas, AlanUzun As Integer
		Dim CevapStr As String
		Dim binx, biny, binuz As Integer
		Dim binalan As Single
		
		Dim dbsExcel As DAO.Database
		Dim rsExcel As DAO.Recordset
		
		' utfmi picks how the file is decoded: a UTF-8 StreamReader here, FileOpen/LineInput on a
		' numbered channel below. Here the workbook is opened once for the whole file and the
		' database is used only when Excel is not. The other branch reopens the workbook on each
		' line, can run both lookups and asks the user for a missing student code.
		If utfmi Then
			Dim oReader As StreamReader
			oReader = New StreamReader(Text1.Text, System.Text.Encoding.GetEncoding("UTF-8"))
			'UPGRADE_WARNING: Err has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			If Err.Number <> 0 Then
				' Clearing Err keeps this open failure from being reported again by the check at
				' the end of the method.
				Err.Clear()
				MsgBox("Dosya Hatası   !!!")
				Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
				Exit Sub
			End If
			
			' Sayacimsi counts saved rows starting from 1, and the demo limit compares against it.
			Sayacimsi = 1
			
			rsExcel = Nothing
			'UPGRADE_WARNING: TypeName özelliği yeni davranışlara sahip olabilir. Bkz: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            If ExcelDosyaAdi Is Nothing Then
            Else
                ' The workbook is opened through DAO as an external database, not exclusive and
                ' not read-only, with the connect string from ExcelBaglantisi. Its first TableDef
                ' serves as the lookup table for every line.
                dbsExcel = AccessDatabaseEngine.OpenDatabase(ExcelDosyaAdi, False, 0, ExcelBaglantisi(ExcelDosyaAdi))
                rsExcel = dbsExcel.OpenRecordset((dbsExcel.TableDefs(0)).Name)
            End If

            ' Element 2*i holds the 1-based start column and 2*i+1 the end column of field i, for
            ' fields 0 to 23. The array is filled once before the loop, so positions shifted by a
            ' multi-answer block on one line are still in effect when the next line is parsed.
            Dim DeğilseB(49) As Integer

            For i = 0 To 49
                ' Val turns an empty or non-numeric box into 0, and a start of 0 makes that field
                ' read as a single space.
                DeğilseB(i) = Val(Text2(i).Text)
            Next i

            ' Peek returns -1 at end of stream, so every line is read, including a last line
            ' without a newline.
            Do While Not oReader.Peek() < 0
                Satir = oReader.ReadLine
                ' Blank or all-space lines jump to Devam, so they add no row and do not count
                ' toward Sayacimsi.
                If Len(Trim(Satir)) = 0 Then
                    GoTo Devam
                End If
                ' Every path below fills this new row and ends with Update, so each non-blank line
                ' yields one row.
                rs.AddNew()
                ' OgrSec is reset per line so a line without the key field does not carry the
                ' previous student's code into the lookups.
                OgrSec = ""
                AlanBas = 1
                For i = 0 To 23
                    ' A Label1 value of -1 or -2 marks the field as unused: it is neither read nor
                    ' written, and it cannot become the student code.
                    If Label1(i).Text = "-1" Or Label1(i).Text = "-2" Then
                        GoTo sonraki
                    End If
                    ' End minus start plus one gives the width; start 5 and end 14 give 10
                    ' characters.
                    AlanBas = Val(DeğilseB(i * 2))
                    AlanUzun = Val(DeğilseB(i * 2 + 1)) - AlanBas + 1
                    binalan = 0
                    ' Fields from index CevapBasla-1 to CevapBasla+10 are the twelve answer
                    ' blocks, numbered k = i-CevapBasla+2 from 1 to 12. With CevapBasla 5, fields
                    ' 4 to 15 become answer blocks 1 to 12.
                    If i >= CevapBasla - 1 And i <= CevapBasla + 10 Then
                        ' For a block flagged in CokluCevap the width is not fixed: Uzunluk(i+1)
                        ' gives how many separators the block holds, and the scan finds the column
                        ' where that count is reached.
                        If CokluCevap(i - CevapBasla + 2) Then
                            AlanUzun = Uzunluk(i + 1)
                            ' Each space counts one and each double quote a half, so two quotes
                            ' equal one space. For a block starting at column 10 with Uzunluk 3
                            ' and the text A B""C followed by a space, the space at 11 gives 1,
                            ' the quotes at 13 and 14 give 2, and the space at 16 gives 3, so the
                            ' width becomes 16-10+1 = 7. If the line ends first, AlanUzun keeps
                            ' the count from Uzunluk and is used as the width.
                            For j = AlanBas To Len(Satir)
                                If Mid(Satir, j, 1) = " " Then
                                    binalan = binalan + 1
                                    If binalan = AlanUzun Then
                                        AlanUzun = j - AlanBas + 1
                                        Exit For
                                    End If
                                ElseIf Mid(Satir, j, 1) = """" Then
                                    binalan = binalan + 0.5
                                    If binalan = AlanUzun Then
                                        AlanUzun = j - AlanBas + 1
                                        Exit For
                                    End If
                                End If
                            Next j
                            ' The block's end is rewritten and every later field up to 23 is laid
                            ' end to end after it, each starting one past the previous end with
                            ' width Uzunluk(j+1). Continuing the example, a next field with
                            ' Uzunluk 4 becomes columns 17 to 20. Non-answer fields after the
                            ' block move as well.
                            binx = AlanBas
                            DeğilseB(i * 2 + 1) = AlanBas + AlanUzun - 1
                            biny = AlanUzun
                            For j = i + 1 To 23
                                binuz = j * 2
                                DeğilseB(binuz) = binx + biny
                                binx = binx + biny
                                biny = Uzunluk(j + 1)
                                DeğilseB(binuz + 1) = binx + biny - 1
                            Next j
                        End If
                    End If
                    ' Positions are read back from the array, so multi-answer blocks and fields
                    ' shifted by an earlier block are cut at their updated columns.
                    AlanBas = Val(DeğilseB(i * 2))
                    AlanUzun = Val(DeğilseB(i * 2 + 1)) - AlanBas + 1
                    CevapStr = ""
                    ' Answer text is not trimmed, so blanks inside the columns are kept. A start
                    ' of 0 or a start past the line end gives an empty string, which is stored as
                    ' a single space.
                    If AlanBas > 0 Then
                        CevapStr = Mid(Satir, AlanBas, AlanUzun)
                    End If
                    If CevapStr = "" Then
                        CevapStr = " "
                    End If

                    ' Fields before the answer range are written by column ordinal, so the first
                    ' OSGECICI columns have to be in the same order as the fields; answer blocks
                    ' are written to CEVAP1 to CEVAP12 by name.
                    If i < CevapBasla - 1 Then
                        rs.Fields(i).Value = CevapStr
                    Else
                        ' Fields after the twelfth answer block (k of 13 or more) are parsed but
                        ' not stored, though one of them can still become the student code below.
                        If (i - CevapBasla + 2) < 13 Then
                            gec1str = "CEVAP" & Trim(Str(i - CevapBasla + 2))
                            rs.Fields(gec1str).Value = CevapStr
                        End If
                    End If

                    j = 0
                    ' Combo12 holds text such as "7 - ..."; the number before " - " is the 1-based
                    ' field that carries the student code, so 7 makes field index 6 the OgrSec.
                    ' Without " - " sec stays empty, Val gives 0 and no field is chosen.
                    j = InStr(Combo12.Text, " - ", CompareMethod.Binary)
                    sec = ""
                    If j > 0 Then
                        sec = Trim(Mid(Combo12.Text, 1, j))
                    End If
                    If Val(sec) = i + 1 Then
                        OgrSec = CevapStr
                    End If
sonraki:
                Next i
                ' All Excel rows are scanned for each text line, so each student costs a full pass
                ' over the table. Every matching row is applied in turn, and the last match wins.
                If ExcelAlinacak Then
                    rsExcel.MoveFirst()
                    Do While Not rsExcel.EOF
                        ' ComboBox7's index selects the Excel column holding student codes. DBNull
                        ' cells are skipped because they cannot be trimmed and compared as text.
                        If Not ComboBox7.SelectedIndex = -1 Then
                            If System.DBNull.Value.Equals(rsExcel.Fields(ComboBox7.SelectedIndex).Value) Then
                            Else
                                If Trim(rsExcel.Fields(ComboBox7.SelectedIndex).Value) = Trim(OgrSec) Then
                                    ' Each of the three mapping pairs needs both of its combos
                                    ' chosen: ComboBox1 gives the target column and ComboBox2 the
                                    ' name of the Excel column whose value is copied.
                                    If Not ComboBox1.SelectedIndex = -1 Then
                                        If Not ComboBox2.SelectedIndex = -1 Then
                                            j = 0
                                            j = InStr(ComboBox1.Text, " - ", CompareMethod.Binary)
                                            sec = ""
                                            If j > 0 Then
                                                sec = Trim(Mid(ComboBox1.Text, 1, j))
                                                ' The number before " - " is padded to two digits
                                                ' and prefixed, so "3 - ..." targets Alan03 and "12
                                                ' - ..." targets Alan12.
                                                If Len(sec) = 1 Then
                                                    sec = "0" & sec
                                                End If
                                                sec = "Alan" & sec
                                            End If
                                            ' A target text without " - " leaves sec empty, and
                                            ' that mapping is skipped.
                                            If sec <> "" Then
                                                rsOgrenci.Fields(sec).Value = rsExcel.Fields(ComboBox2.Text).Value
                                            End If
                                        End If
                                    End If
                                    ' Second pair: ComboBox3 names the target Alan column and
                                    ' ComboBox4 the source Excel column, built the same way as the
                                    ' first.
                                    If Not ComboBox3.SelectedIndex = -1 Then
                                        If Not ComboBox4.SelectedIndex = -1 Then
                                            j = 0
                                            j = InStr(ComboBox3.Text, " - ", CompareMethod.Binary)
                                            sec = ""
                                            If j > 0 Then
                                                sec = Trim(Mid(ComboBox3.Text, 1, j))
                                                If Len(sec) = 1 Then
                                                    sec = "0" & sec
                                                End If
                                                sec = "Alan" & sec
                                            End If
                                            If sec <> "" Then
                                                rsOgrenci.Fields(sec).Value = rsExcel.Fields(ComboBox4.Text).Value
                                            End If
                                        End If
                                    End If
                                    ' Third pair, ComboBox5 to ComboBox6, follows the same rules.
                                    If Not ComboBox5.SelectedIndex = -1 Then
                                        If Not ComboBox6.SelectedIndex = -1 Then
                                            j = 0
                                            j = InStr(ComboBox5.Text, " - ", CompareMethod.Binary)
                                            sec = ""
                                            If j > 0 Then
                                                sec = Trim(Mid(ComboBox5.Text, 1, j))
                                                If Len(sec) = 1 Then
                                                    sec = "0" & sec
                                                End If
                                                sec = "Alan" & sec
                                            End If
                                            If sec <> "" Then
                                                rsOgrenci.Fields(sec).Value = rsExcel.Fields(ComboBox6.Text).Value
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        rsExcel.MoveNext()
                    Loop
                Else
                    ' Reached only when Excel is not used. The database sinav.accdb in the program
                    ' folder is opened and closed again for every line.
                    If VTAlinacak Then
                        Dim dbs As DAO.Database
                        Dim rs1, rs2 As DAO.Recordset
                        Dim qdf As DAO.QueryDef
                        Dim vtyol As String
                        vtyol = My.Application.Info.DirectoryPath
                        dbs = AccessDatabaseEngine.OpenDatabase(vtyol & "\sinav.accdb")
                        ' The code is passed as a query parameter, so its text is never spliced
                        ' into the SQL.
                        qdf = dbs.CreateQueryDef("", "PARAMETERS pKod Text; Select * from Ogrenciler  where Sec_Kod=[pKod]")
                        qdf.Parameters("pKod").Value = Trim(OgrSec)
                        rs1 = qdf.OpenRecordset()
                        rs2 = rs1
                        ' Only one mapping is applied here, and its target column follows the
                        ' ComboBox2 choice rather than ComboBox1. Both name choices write Alan02,
                        ' Soyadı writes Alan03 and Sınıf writes Sec_Grup into Alan04. There is no
                        ' empty-result check, so with no match the read fails under Resume Next
                        ' and those columns stay unset.
                        If Not ComboBox2.SelectedIndex = -1 Then
                            Select Case ComboBox2.Text
                                Case "Adı Soyadı"
                                    rsOgrenci.Fields("Alan02").Value = rs2.Fields("Sec_AdSoyad").Value
                                Case "Adı"
                                    rsOgrenci.Fields("Alan02").Value = rs2.Fields("Sec_AdSoyad").Value
                                Case "Soyadı"
                                    rsOgrenci.Fields("Alan03").Value = rs2.Fields("Sec_AdSoyad").Value
                                Case "Sınıf"
                                    rsOgrenci.Fields("Alan04").Value = rs2.Fields("Sec_Grup").Value
                            End Select
                        End If
                        ' This line's recordsets and database are released before the next line
                        ' opens them again.
                        rs2 = Nothing
                        rs1 = Nothing
                        dbs.Close()
                        dbs = Nothing
                    End If
                End If
                ' The booklet field takes the raw Text2(48) and Text2(49) values, which the
                ' multi-answer shifting never touches, and unlike the answer fields its text is
                ' trimmed.
                AlanBas = Val(Text2(48).Text)
                AlanUzun = Val(Text2(49).Text) - AlanBas + 1
                CevapStr = ""
                If AlanBas > 0 Then
                    CevapStr = Trim(Mid(Satir, AlanBas, AlanUzun))
                End If
                If CevapStr = "" Then
                    CevapStr = " "
                End If
                rs.Fields("Kitapcik").Value = CevapStr
                ' Update(1, False) is a regular, non-forced update that commits the row begun by
                ' AddNew.
                rs.Update(1, False)
                Sayacimsi = Sayacimsi + 1
                ' In demo mode Sayacimsi passes 10 after the tenth saved row, so at most ten rows
                ' are imported.
                If Demomu = 1 Then
                    If Sayacimsi > 10 Then
                        Exit Do
                    End If
                End If
Devam:
            Loop
			oReader.Close()
		Else
			' Channel 81 is shared by this FileOpen and by EOF and LineInput below; FileClose at
			' the end of the branch releases it.
			FileOpen(81, Text1.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
			'UPGRADE_WARNING: Err has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			If Err.Number <> 0 Then
				Err.Clear()
				MsgBox("Dosya Hatası   !!!")
				Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
				Exit Sub
			End If
			
			Sayacimsi = 1
			
			' Unlike the UTF-8 branch, the workbook is not opened here but on every line further
			' down.
			rsExcel = Nothing

            Dim DeğilseB(49) As Integer

            For i = 0 To 49
                DeğilseB(i) = Val(Text2(i).Text)
            Next i

            ' This loop repeats the parsing of the UTF-8 branch step for step, so a change to how
            ' fields are cut has to be made in both places to keep the branches alike.
            Do While Not EOF(81)
                Satir = LineInput(81)
                If Len(Trim(Satir)) = 0 Then
                    GoTo Devam1
                End If
                rs.AddNew()
                OgrSec = ""
                AlanBas = 1
                For i = 0 To 23
                    If Label1(i).Text = "-1" Or Label1(i).Text = "-2" Then
                        GoTo sonraki1
                    End If
                    AlanBas = Val(DeğilseB(i * 2))
                    AlanUzun = Val(DeğilseB(i * 2 + 1)) - AlanBas + 1
                    binalan = 0
                    If i >= CevapBasla - 1 And i <= CevapBasla + 10 Then
                        If CokluCevap(i - CevapBasla + 2) Then
                            AlanUzun = Uzunluk(i + 1)
                            For j = AlanBas To Len(Satir)
                                If Mid(Satir, j, 1) = " " Then
                                    binalan = binalan + 1
                                    If binalan = AlanUzun Then
                                        AlanUzun = j - AlanBas + 1
                                        Exit For
                                    End If
                                ElseIf Mid(Satir, j, 1) = """" Then
                                    binalan = binalan + 0.5
                                    If binalan = AlanUzun Then
                                        AlanUzun = j - AlanBas + 1
                                        Exit For
                                    End If
                                End If
                            Next j
                            binx = AlanBas
                            DeğilseB(i * 2 + 1) = AlanBas + AlanUzun - 1
                            biny = AlanUzun
                            For j = i + 1 To 23
                                binuz = j * 2
                                DeğilseB(binuz) = binx + biny
                                binx = binx + biny
                                biny = Uzunluk(j + 1)
                                DeğilseB(binuz + 1) = binx + biny - 1
                            Next j
                        End If
                    End If
                    AlanBas = Val(DeğilseB(i * 2))
                    AlanUzun = Val(DeğilseB(i * 2 + 1)) - AlanBas + 1
                    CevapStr = ""
                    If AlanBas > 0 Then
                        CevapStr = Mid(Satir, AlanBas, AlanUzun)
                    End If
                    If CevapStr = "" Then
                        CevapStr = " "
                    End If

                    If i < CevapBasla - 1 Then
                        rs.Fields(i).Value = CevapStr
                    Else
                        If (i - CevapBasla + 2) < 13 Then
                            gec1str = "CEVAP" & Trim(Str(i - CevapBasla + 2))
                            rs.Fields(gec1str).Value = CevapStr
                        End If
                    End If

                    j = 0
                    j = InStr(Combo12.Text, " - ", CompareMethod.Binary)
                    sec = ""
                    If j > 0 Then
                        sec = Trim(Mid(Combo12.Text, 1, j))
                    End If
                    If Val(sec) = i + 1 Then
                        OgrSec = CevapStr
                    End If
sonraki1:
                Next i
                ' Here the Excel and database lookups are independent, so both can run for one
                ' line, and the database values are written after the Excel ones.
                If ExcelAlinacak Then
                    'UPGRADE_WARNING: TypeName özelliği yeni davranışlara sahip olabilir. Bkz: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    If ExcelDosyaAdi Is Nothing Then
                    Else
                        ' The workbook is closed and reopened on every line, so its first table is
                        ' read from the start each time. rsExcel stays Nothing when no workbook
                        ' name is set.
                        If dbsExcel IsNot Nothing Then dbsExcel.Close()
                        dbsExcel = AccessDatabaseEngine.OpenDatabase(ExcelDosyaAdi, False, 0, ExcelBaglantisi(ExcelDosyaAdi))
                        rsExcel = dbsExcel.OpenRecordset((dbsExcel.TableDefs(0)).Name)
                    End If
                    rsExcel.MoveFirst()
                    Do While Not rsExcel.EOF
                        If Not ComboBox7.SelectedIndex = -1 Then
                            If System.DBNull.Value.Equals(rsExcel.Fields(ComboBox7.SelectedIndex).Value) Then
                            Else
                                If Trim(rsExcel.Fields(ComboBox7.SelectedIndex).Value) = Trim(OgrSec) Then
                                    If Not ComboBox1.SelectedIndex = -1 Then
                                        If Not ComboBox2.SelectedIndex = -1 Then
                                            j = 0
                                            j = InStr(ComboBox1.Text, " - ", CompareMethod.Binary)
                                            sec = ""
                                            If j > 0 Then
                                                sec = Trim(Mid(ComboBox1.Text, 1, j))
                                                If Len(sec) = 1 Then
                                                    sec = "0" & sec
                                                End If
                                                sec = "Alan" & sec
                                            End If
                                            If sec <> "" Then
                                                rsOgrenci.Fields(sec).Value = rsExcel.Fields(ComboBox2.Text).Value
                                            End If
                                        End If
                                    End If
                                    If Not ComboBox3.SelectedIndex = -1 Then
                                        If Not ComboBox4.SelectedIndex = -1 Then
                                            j = 0
                                            j = InStr(ComboBox3.Text, " - ", CompareMethod.Binary)
                                            sec = ""
                                            If j > 0 Then
                                                sec = Trim(Mid(ComboBox3.Text, 1, j))
                                                If Len(sec) = 1 Then
                                                    sec = "0" & sec
                                                End If
                                                sec = "Alan" & sec
                                            End If
                                            If sec <> "" Then
                                                rsOgrenci.Fields(sec).Value = rsExcel.Fields(ComboBox4.Text).Value
                                            End If
                                        End If
                                    End If
                                    If Not ComboBox5.SelectedIndex = -1 Then
                                        If Not ComboBox6.SelectedIndex = -1 Then
                                            j = 0
                                            j = InStr(ComboBox5.Text, " - ", CompareMethod.Binary)
                                            sec = ""
                                            If j > 0 Then
                                                sec = Trim(Mid(ComboBox5.Text, 1, j))
                                                If Len(sec) = 1 Then
                                                    sec = "0" & sec
                                                End If
                                                sec = "Alan" & sec
                                            End If
                                            If sec <> "" Then
                                                rsOgrenci.Fields(sec).Value = rsExcel.Fields(ComboBox6.Text).Value
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        rsExcel.MoveNext()
                    Loop
                End If
                ' The database lookup runs whether or not Excel was used.
                If VTAlinacak Then
                    Dim dbs As DAO.Database
                    Dim rs1, rs2 As DAO.Recordset
                    Dim qdf As DAO.QueryDef
                    Dim vtyol As String
                    vtyol = My.Application.Info.DirectoryPath
                    dbs = AccessDatabaseEngine.OpenDatabase(vtyol & "\sinav.accdb")
' tekraryap1 is the retry point: the query is rebuilt with whatever code the user typed.
tekraryap1:
                    qdf = dbs.CreateQueryDef("", "PARAMETERS pKod Text; Select * from Ogrenciler  where Sec_Kod=[pKod]")
                    qdf.Parameters("pKod").Value = Trim(OgrSec)
                    rs1 = qdf.OpenRecordset()
                    rs2 = rs1
                    ' EOF and BOF both true means the query found no student with that code.
                    If Not (rs2.EOF And rs2.BOF) Then
                        ' Here the target column comes from ComboBox1 and ComboBox2 picks the
                        ' source: each name choice copies Sec_AdSoyad and Sınıf copies Sec_Grup.
                        If Not ComboBox1.SelectedIndex = -1 Then
                            If Not ComboBox2.SelectedIndex = -1 Then
                                j = 0
                                j = InStr(ComboBox1.Text, " - ", CompareMethod.Binary)
                                sec = ""
                                If j > 0 Then
                                    sec = Trim(Mid(ComboBox1.Text, 1, j))
                                    If Len(sec) = 1 Then
                                        sec = "0" & sec
                                    End If
                                    sec = "Alan" & sec
                                End If
                                If sec <> "" Then
                                    Select Case ComboBox2.Text
                                        Case "Adı Soyadı"
                                            rsOgrenci.Fields(sec).Value = rs2.Fields("Sec_AdSoyad").Value
                                        Case "Adı"
                                            rsOgrenci.Fields(sec).Value = rs2.Fields("Sec_AdSoyad").Value
                                        Case "Soyadı"
                                            rsOgrenci.Fields(sec).Value = rs2.Fields("Sec_AdSoyad").Value
                                        Case "Sınıf"
                                            rsOgrenci.Fields(sec).Value = rs2.Fields("Sec_Grup").Value
                                    End Select
                                End If
                            End If
                        End If
                        ' Second pair: ComboBox3 gives the target and ComboBox4 the choice, with
                        ' the same mapping as the first.
                        If Not ComboBox3.SelectedIndex = -1 Then
                            If Not ComboBox4.SelectedIndex = -1 Then
                                j = 0
                                j = InStr(ComboBox3.Text, " - ", CompareMethod.Binary)
                                sec = ""
                                If j > 0 Then
                                    sec = Trim(Mid(ComboBox3.Text, 1, j))
                                    If Len(sec) = 1 Then
                                        sec = "0" & sec
                                    End If
                                    sec = "Alan" & sec
                                End If
                                If sec <> "" Then
                                    Select Case ComboBox4.Text
                                        Case "Adı Soyadı"
                                            rsOgrenci.Fields(sec).Value = rs2.Fields("Sec_AdSoyad").Value
                                        Case "Adı"
                                            rsOgrenci.Fields(sec).Value = rs2.Fields("Sec_AdSoyad").Value
                                        Case "Soyadı"
                                            rsOgrenci.Fields(sec).Value = rs2.Fields("Sec_AdSoyad").Value
                                        Case "Sınıf"
                                            rsOgrenci.Fields(sec).Value = rs2.Fields("Sec_Grup").Value
                                    End Select
                                End If
                            End If
                        End If
                    Else
                        ' The user is asked to type the code by hand, and the typed text replaces
                        ' OgrSec. Empty or cancelled input ends the retry and the row is saved
                        ' without lookup values, while another unknown code asks again.
                        OgrSec = InputBox("" & OgrSec & " numaralı öğrenci bulunamadı. Elle yazınız.", "" & OgrSec & "")
                        If Trim(OgrSec) <> "" Then
                            GoTo tekraryap1
                        End If
                    End If
                    ' The recordsets and database are released once per line, including after a
                    ' retry.
                    rs2 = Nothing
                    rs1 = Nothing
                    dbs.Close()
                    dbs = Nothing
                End If
                AlanBas = Val(Text2(48).Text)
                AlanUzun = Val(Text2(49).Text) - AlanBas + 1
                CevapStr = ""
                If AlanBas > 0 Then
                    CevapStr = Trim(Mid(Satir, AlanBas, AlanUzun))
                End If
                If CevapStr = "" Then
                    CevapStr = " "
                End If
                rs.Fields("Kitapcik").Value = CevapStr
                rs.Update(1, False)
                Sayacimsi = Sayacimsi + 1
                If Demomu = 1 Then
                    If Sayacimsi > 10 Then
                        Exit Do
                    End If
                End If
Devam1:
            Loop
			' FileClose with no arguments closes every file opened through FileOpen, channel 81
			' included.
			FileClose()
		End If
		
		' After either branch the import recordset, the workbook and rsVisual are released, while
		' dbsDBS and the table behind rsOgrenci stay open.
		rs = Nothing
		'UPGRADE_NOTE: rsExcel nesnesi çöp toplayıcı tarafından yok edilir. Bkz: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rsExcel = Nothing
        'UPGRADE_NOTE: dbsExcel nesnesi çöp toplayıcı tarafından yok edilir. Bkz: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If dbsExcel IsNot Nothing Then dbsExcel.Close()
        dbsExcel = Nothing
        rsVisual = Nothing
        ' A record or field that could not be written is reported.
        If Err.Number <> 0 Then MsgBox(Err.Description)
		
	End Sub

	' DAO's connect string for a workbook: an .xlsx needs the Excel 12.0 driver, older files Excel 5.0.
	Private Function ExcelBaglantisi(ByVal Dosya As String) As String
		' LCase makes the extension test case-insensitive, so "Book.XLSX" gets "Excel 12.0 Xml;"
		' while ".xls" or any other ending gets "Excel 5.0;".
		Return If(LCase(Strings.Right(Dosya, 5)) = ".xlsx", "Excel 12.0 Xml;", "Excel 5.0;")
	End Function
End Class
