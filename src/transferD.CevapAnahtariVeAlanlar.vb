' Lets the user mark fixed column ranges in the lines of a text file and then store or transfer
' what those ranges hold. Text2 holds 25 start/end pairs: a pair is chosen by clicking a box,
' filled by clicking ruler labels, and label3ler shows each pair's slice of the current line
' Satir. Command1_Click loads the line numbered Siradaki, which the next, previous and answer-key
' buttons change. Command6 writes one line's slices as an answer key through rsCevap, then
' CevapSil drops a line from the file. Command2 either prepares a column-matching panel for an
' Excel sheet or fixed student fields, or empties OSGECICI and runs Aktarim.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Partial Friend Class transferD
	Inherits System.Windows.Forms.Form
	
	
	Private Sub Text2_GotFocus(ByRef Index As Short)
		' Stores the index of the box that took focus in Kaybolan; there is no Handles clause, so
		' this runs only when called.
		Kaybolan = Index
	End Sub
	
	
	
	Private Sub CevapSil()
		' Errors are resumed, so failures below, such as MoveFirst on an empty table or deleting a
		' missing yedek.dat, do not stop the rewrite.
		On Error Resume Next
        If MsgBox("Cevap Anahtarı olarak atama tamam. Bu kayıt silinecek!", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Cursor.Current = Cursors.WaitCursor
            Dim dbsMemo As DAO.Database = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
            Dim rsMemo As DAO.Recordset = dbsMemo.OpenRecordset("dbsmemo")
            Err.Clear()
            ' FileClose with no arguments closes every open file, so number 71 is free before it
            ' is reopened.
            FileClose()
            FileOpen(71, Text1.Text, OpenMode.Input)
            If Err.Number <> 0 Then
                MsgBox("Dosya açma sorunu.")
            Else
                Dim Ssss As Object = 1
                ' Empties dbsmemo before the text file is copied into it line by line, so only the
                ' current file is rewritten.
                With rsMemo
                    .MoveFirst()
                    Do While Not .EOF
                        .Delete()
                        .MoveNext()
                    Loop
                End With
                Do While Not EOF(71)
                    Err.Clear()
                    Satir = LineInput(71)
                    ' A failed read ends the copy early rather than storing a bad line.
                    If Err.Number <> 0 Then Exit Do
                    With rsMemo
                        .AddNew()
                        .Fields("Memo1").Value = Satir
                        .Update(1, False)
                    End With
                Loop
                FileClose()
                Kill("yedek.dat")
                ' The untouched file is kept as yedek.dat before the original name is rewritten
                ' from the table.
                Rename(Text1.Text, "yedek.dat")
                FileOpen(51, Text1.Text, OpenMode.Output)
                With rsMemo
                    ' Only the record MoveFirst reaches is dropped; all the others are written
                    ' back in recordset order, so the file loses exactly one line.
                    If Not (.EOF And .BOF) Then
                        .MoveFirst()
                        .Delete()
                        .MoveFirst()
                        Do While Not .EOF
                            Satir = .Fields("Memo1").Value
                            PrintLine(51, Satir)
                            .MoveNext()
                        Loop
                    End If

                End With
                FileClose()
                Cursor.Current = Cursors.Default
            End If
            rsMemo.Close()
            dbsMemo.Close()
        End If
        Siradaki = 1
        Command1_Click(Command1, New System.EventArgs())
	End Sub
	
	Private Sub HScroll1_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
		Select Case eventArgs.Type
			' Only the end of a scroll is passed on, so the ruler is redrawn once when the thumb
			' is released, not on every step of a drag.
			Case System.Windows.Forms.ScrollEventType.EndScroll
				HScroll1_Change(eventArgs.NewValue)
		End Select
	End Sub
	
	Private Sub Text2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Text2.MouseClick
		' If the sender is not one of the 50 boxes, BulunduguYer stays 0 and the first pair stays
		' selected.
		BulunduguYer = 0
        Dim Gidilecek As Integer = 999
        For cikti As Integer = 0 To 49
            If sender Is Text2(cikti) Then
                ' Rounds the box index down to the pair's start box: box 7 gives Int(3.5) * 2 = 6,
                ' so boxes 6 and 7 both select pair 3.
                Gidilecek = Int(cikti / 2) * 2
                BulunduguYer = Gidilecek
                Exit For
            End If
        Next cikti
    End Sub
    Private Sub Label6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label6.Click
        ' The ruler column clicked goes into the pair chosen in Text2_MouseClick: a first click sets
        ' start and end, a next click to the right of a one-column pair moves its end.
        Dim Sutun As Integer
        For I As Integer = 0 To 69
            ' The clicked label's offset plus the scroll position gives the absolute column; with
            ' scroll 30 and label 5, Sutun is 35.
            If sender Is Label6.Item(I) Then Sutun = HScroll1.Value + I
        Next
        ' The start is reset when it is unset, when the pair already spans several columns, or
        ' when the click is left of it. Example: empty pair, click 12 gives 12..12; click 15 gives
        ' 12..15; click 20 then gives 20..20; from 12..12, a click on 8 gives 8..8.
        If Val(Text2(BulunduguYer).Text) < 1 Or Val(Text2(BulunduguYer).Text) <> Val(Text2(BulunduguYer + 1).Text) Or Sutun < Val(Text2(BulunduguYer).Text) Then Text2(BulunduguYer).Text = Sutun
        ' Each of these assignments raises Text2_TextChanged, so the samples are refreshed after
        ' each one.
        Text2(BulunduguYer + 1).Text = Sutun
    End Sub
    Private Sub Text2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text2.TextChanged
        ' Samples and ruler follow the positions unless Text2den holds the refresh back.
        If Not Text2den Then label3ler()
    End Sub
    Private Sub label3ler()
        Dim j, A1, A2 As Integer
        ' Pair i uses boxes 2i and 2i+1 and shows its slice in Label3(i).
        For i As Integer = 0 To 24
            j = i * 2
            A1 = Val(Text2(j).Text)
            A2 = Val(Text2(j + 1).Text)
            ' An end value of -1 leaves the pair's label unchanged.
            If A2 <> -1 Then
                ' Turns the end column into a length: start 5 and end 9 give Mid(Satir, 5, 5),
                ' columns 5 to 9.
                A2 = A2 - A1 + 1
                If A1 > 0 Then
                    If A2 > 0 Then
                        ' Pair 2's slice is shown in upper case; all the others are shown as read.
                        If i = 2 Then
                            Label3(i).Text = UCase(Mid(Satir, A1, A2))
                        Else
                            Label3(i).Text = Mid(Satir, A1, A2)
                        End If

                    End If
                Else
                    ' A start of 0 or less clears the label; a positive start with end before
                    ' start leaves the old text in place.
                    Label3(i).Text = ""
                End If
            End If
        Next
        Labeller(CShort(HScroll1.Value))
    End Sub
    Private Sub Command2_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        Cursor.Current = Cursors.WaitCursor
        ' Column positions are saved before any transfer, so they hold even if the steps below
        ' fail.
        DegIniYaz()
        Err.Clear()
        dbsDBS = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rsOgrenci = dbsDBS.OpenRecordset("OSGECICI")
        If Err.Number <> 0 Then MsgBox("Dosya açılamadı. Internet sitemizden ACCDB dosyasını indirin lütfen.") : Exit Sub
        Err.Clear()
        Combo12.Items.Clear()
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ExcelAlinacak = False
        VTAlinacak = False
        Dim ll = 0
        Dim kk = 0
        ' Sorts the 51 Uzunluk entries: 0 is skipped, -1 and -2 go to the three match lists and
        ' set the Excel or fixed-field flag, and every other value goes to Combo12.
        For i As Integer = 0 To 50
            If Uzunluk(i) = 0 Then
                Continue For
            End If
            If Uzunluk(i) = -1 Then
                ComboBox1.Items.Add(Trim(Str(i)) & " - " & Label1(i).Text)
                ComboBox3.Items.Add(Trim(Str(i)) & " - " & Label1(i).Text)
                ComboBox5.Items.Add(Trim(Str(i)) & " - " & Label1(i).Text)
                ExcelAlinacak = True
                ll = ll + 1
                Continue For
            End If
            If Uzunluk(i) = -2 Then
                ComboBox1.Items.Add(Trim(Str(i)) & " - " & Label1(i).Text)
                ComboBox3.Items.Add(Trim(Str(i)) & " - " & Label1(i).Text)
                ComboBox5.Items.Add(Trim(Str(i)) & " - " & Label1(i).Text)
                VTAlinacak = True
                kk = kk + 1
            Else
                Combo12.Items.Add(Trim(Str(i)) & " - " & Label1(i).Text)
            End If
        Next
        ' When both flags are set, only this Excel branch runs, and the number of visible groups
        ' follows ll, the count of -1 entries only.
        If ExcelAlinacak Then
            Combo12.SelectedIndex = 0
            ' Up to three groups are shown, each preselecting the next match entry; a count above
            ' 3 leaves visibility and selection as they were.
            Select Case ll
                Case 1
                    GroupBox1.Visible = True
                    GroupBox2.Visible = False
                    GroupBox3.Visible = False
                    ComboBox1.SelectedIndex = 0
                    ComboBox3.SelectedIndex = -1
                    ComboBox5.SelectedIndex = -1
                Case 2
                    GroupBox1.Visible = True
                    GroupBox2.Visible = True
                    GroupBox3.Visible = False
                    ComboBox1.SelectedIndex = 0
                    ComboBox3.SelectedIndex = 1
                    ComboBox5.SelectedIndex = -1
                Case 3
                    GroupBox1.Visible = True
                    GroupBox2.Visible = True
                    GroupBox3.Visible = True
                    ComboBox1.SelectedIndex = 0
                    ComboBox3.SelectedIndex = 1
                    ComboBox5.SelectedIndex = 2
            End Select
            OpenFileDialog1.FileName = "*.xls"
            DosyaAdi = "*.xlsx; *.xls"
            If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            DosyaAdi = OpenFileDialog1.FileName
            ' Cancelling or keeping the filter text leaves the method with the match panel not
            ' shown.
            If DosyaAdi = "" Or DosyaAdi = "*.xlsx; *.xls" Then Exit Sub
            If Dir(DosyaAdi, FileAttribute.Normal) = "" Then
                MsgBox(DosyaAdi & " isimli dosya bulunamadı")
                Exit Sub
            End If
            Err.Clear()
            ' The workbook is opened through DAO with the connect string from ExcelBaglantisi, and
            ' its first table supplies the column names.
            Dim dbsDBS2 As DAO.Database = AccessDatabaseEngine.OpenDatabase(DosyaAdi, False, 0, ExcelBaglantisi(DosyaAdi))
            Dim rsOgrenci2 As DAO.Recordset = dbsDBS2.OpenRecordset(dbsDBS2.TableDefs(0).Name)
            With rsOgrenci2
                .MoveFirst()
                For i As Integer = 0 To .Fields.Count - 1
                    ' Unnamed columns are skipped, so the lists hold only named ones; ComboBox7 is
                    ' not cleared above, so its items add up over repeated clicks.
                    If .Fields(i).Name = "" Then
                        Continue For
                    Else
                        ComboBox2.Items.Add(.Fields(i).Name)
                        ComboBox4.Items.Add(.Fields(i).Name)
                        ComboBox6.Items.Add(.Fields(i).Name)
                        ComboBox7.Items.Add(.Fields(i).Name)
                    End If
                Next i
            End With
            ' The path is kept in ExcelDosyaAdi and the panel shown; this branch ends here without
            ' transferring anything.
            ExcelDosyaAdi = DosyaAdi
            Frame13.Visible = True
            rsOgrenci2.Close()
            dbsDBS2.Close()
            rsOgrenci2 = Nothing
            dbsDBS2 = Nothing
        Else
            If VTAlinacak Then
                Combo12.SelectedIndex = 0
                Select Case kk
                    Case 1
                        GroupBox1.Visible = True
                        GroupBox2.Visible = False
                        GroupBox3.Visible = False
                        ComboBox1.SelectedIndex = 0
                        ComboBox3.SelectedIndex = -1
                        ComboBox5.SelectedIndex = -1
                    Case 2
                        GroupBox1.Visible = True
                        GroupBox2.Visible = True
                        GroupBox3.Visible = False
                        ComboBox1.SelectedIndex = 0
                        ComboBox3.SelectedIndex = 1
                        ComboBox5.SelectedIndex = -1
                    Case 3
                        GroupBox1.Visible = True
                        GroupBox2.Visible = True
                        GroupBox3.Visible = True
                        ComboBox1.SelectedIndex = 0
                        ComboBox3.SelectedIndex = 1
                        ComboBox5.SelectedIndex = 2
                End Select
                Frame13.Visible = True
                ' Fixed fields take the place of sheet columns: three lists get the four name and
                ' class fields, and ComboBox7 gets only No.
                ComboBox2.Items.Add("Adı")
                ComboBox2.Items.Add("Soyadı")
                ComboBox2.Items.Add("Adı Soyadı")
                ComboBox2.Items.Add("Sınıf")
                ComboBox4.Items.Add("Adı")
                ComboBox4.Items.Add("Soyadı")
                ComboBox4.Items.Add("Adı Soyadı")
                ComboBox4.Items.Add("Sınıf")
                ComboBox6.Items.Add("Adı")
                ComboBox6.Items.Add("Soyadı")
                ComboBox6.Items.Add("Adı Soyadı")
                ComboBox6.Items.Add("Sınıf")
                ComboBox7.Items.Add("No")
            Else
                ' The database is reopened, then OSGECICI is emptied before Aktarim fills it.
                dbsDBS.Close()
                Err.Clear()
                dbsDBS = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
                rsOgrenci = dbsDBS.OpenRecordset("OSGECICI")
                With rsOgrenci
                    If Not (.EOF And .BOF) Then
                        .MoveFirst()
                        Do While Not .EOF
                            .Delete()
                            .MoveNext()
                        Loop
                    End If

                End With
                ' An error in the reopen or the emptying is reported and stops the transfer before
                ' Aktarim runs.
                If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical) : Exit Sub
                Aktarim()
                rsCevap = Nothing

                rsVisual = Nothing
                rsSabit = Nothing
                rsOgrenci = Nothing
                dbsDBS.Close()
                dbsDBS = Nothing
                Close()
            End If
        End If
    End Sub
	
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		
		' Clears the shared file names and recordset references and closes dbsDBS without an error
		' trap, so the database must be open when this runs.
		DosyaAdi = ""
		DosAdisi = ""
		rsCevap = Nothing
		rsVisual = Nothing
		rsSabit = Nothing
		rsOgrenci = Nothing
		dbsDBS.Close()
		
		Close()
		
	End Sub
    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        On Error Resume Next
        DegIniYaz()
        Dim V1, V2, V3, V4, V5, v6, v7, v8, v9, v10, v11, v12, SBul As String
        Dim ggg As Integer
        ' The booklet letter comes from pair 24's slice; if that is empty or not found in ABCDEFGH
        ' the user is asked, and an empty or unfound answer cancels.
        Dim V0 As String = Label3(24).Text
        If V0 = "" OrElse InStr("ABCDEFGH", V0) = 0 Then
            V0 = InputBox("Kitapçığı Giriniz")
            V0 = UCase(V0)
            If V0 = "" OrElse InStr("ABCDEFGH", V0) = 0 Then Exit Sub
        End If
        ' Seeks SinavNo on the S_No index: a match is edited, and no match or an empty table adds
        ' a new record.
        With rsCevap
            ggg = 0
            If Not (.EOF And .BOF) Then
                SBul = "S_NO = '" + SinavNo + "'"
                .Index = "S_No"
                .MoveFirst()
                .Seek("=", SinavNo)
                If .NoMatch Then
                    ggg = 1
                End If
            Else
                ggg = 1
            End If
        End With
        If ggg = 0 Then
            rsCevap.Edit()
        Else
            rsCevap.AddNew()
        End If
        ' Twelve consecutive slices are taken, from Label3(CevapBasla - 1) to Label3(CevapBasla +
        ' 10); with CevapBasla = 3 these are Label3(2) to Label3(13).
        V1 = Label3(CevapBasla - 1).Text
        V2 = Label3(CevapBasla).Text
        V3 = Label3(CevapBasla + 1).Text
        V4 = Label3(CevapBasla + 2).Text
        V5 = Label3(CevapBasla + 3).Text
        v6 = Label3(CevapBasla + 4).Text
        v7 = Label3(CevapBasla + 5).Text
        v8 = Label3(CevapBasla + 6).Text
        v9 = Label3(CevapBasla + 7).Text
        v10 = Label3(CevapBasla + 8).Text
        v11 = Label3(CevapBasla + 9).Text
        v12 = Label3(CevapBasla + 10).Text
        ' An empty slice is stored as a single space.
        If V1 = "" Then V1 = " "
        If V2 = "" Then V2 = " "
        If V3 = "" Then V3 = " "
        If V4 = "" Then V4 = " "
        If V5 = "" Then V5 = " "
        If v6 = "" Then v6 = " "
        If v7 = "" Then v7 = " "
        If v8 = "" Then v8 = " "
        If v9 = "" Then v9 = " "
        If v10 = "" Then v10 = " "
        If v11 = "" Then v11 = " "
        If v12 = "" Then v12 = " "
        ' Only letters A to E have field sets here; for F, G or H no answer fields are set, though
        ' S_No is still written and saved.
        Select Case V0
            Case "A"
                rsCevap.Fields("Sozel01_A").Value = V1
                rsCevap.Fields("Sozel02_A").Value = V2
                rsCevap.Fields("Sozel03_A").Value = V3
                rsCevap.Fields("Sozel04_A").Value = V4
                rsCevap.Fields("Sozel05_A").Value = V5
                rsCevap.Fields("Sozel06_A").Value = v6
                rsCevap.Fields("Sozel07_A").Value = v7
                rsCevap.Fields("Sozel08_A").Value = v8
                rsCevap.Fields("Sozel09_A").Value = v9
                rsCevap.Fields("Sozel10_A").Value = v10
                rsCevap.Fields("Sozel11_A").Value = v11
                rsCevap.Fields("Sozel12_A").Value = v12
            Case "B"
                rsCevap.Fields("Sozel01_B").Value = V1
                rsCevap.Fields("Sozel02_B").Value = V2
                rsCevap.Fields("Sozel03_B").Value = V3
                rsCevap.Fields("Sozel04_B").Value = V4
                rsCevap.Fields("Sozel05_B").Value = V5
                rsCevap.Fields("Sozel06_B").Value = v6
                rsCevap.Fields("Sozel07_B").Value = v7
                rsCevap.Fields("Sozel08_B").Value = v8
                rsCevap.Fields("Sozel09_B").Value = v9
                rsCevap.Fields("Sozel10_B").Value = v10
                rsCevap.Fields("Sozel11_B").Value = v11
                rsCevap.Fields("Sozel12_B").Value = v12
            Case "C"
                rsCevap.Fields("Sozel01_C").Value = V1
                rsCevap.Fields("Sozel02_C").Value = V2
                rsCevap.Fields("Sozel03_C").Value = V3
                rsCevap.Fields("Sozel04_C").Value = V4
                rsCevap.Fields("Sozel05_C").Value = V5
                rsCevap.Fields("Sozel06_C").Value = v6
                rsCevap.Fields("Sozel07_C").Value = v7
                rsCevap.Fields("Sozel08_C").Value = v8
                rsCevap.Fields("Sozel09_C").Value = v9
                rsCevap.Fields("Sozel10_C").Value = v10
                rsCevap.Fields("Sozel11_C").Value = v11
                rsCevap.Fields("Sozel12_C").Value = v12
            Case "D"
                rsCevap.Fields("Sozel01_D").Value = V1
                rsCevap.Fields("Sozel02_D").Value = V2
                rsCevap.Fields("Sozel03_D").Value = V3
                rsCevap.Fields("Sozel04_D").Value = V4
                rsCevap.Fields("Sozel05_D").Value = V5
                rsCevap.Fields("Sozel06_D").Value = v6
                rsCevap.Fields("Sozel07_D").Value = v7
                rsCevap.Fields("Sozel08_D").Value = v8
                rsCevap.Fields("Sozel09_D").Value = v9
                rsCevap.Fields("Sozel10_D").Value = v10
                rsCevap.Fields("Sozel11_D").Value = v11
                rsCevap.Fields("Sozel12_D").Value = v12
            Case "E"
                rsCevap.Fields("Sozel01_E").Value = V1
                rsCevap.Fields("Sozel02_E").Value = V2
                rsCevap.Fields("Sozel03_E").Value = V3
                rsCevap.Fields("Sozel04_E").Value = V4
                rsCevap.Fields("Sozel05_E").Value = V5
                rsCevap.Fields("Sozel06_E").Value = v6
                rsCevap.Fields("Sozel07_E").Value = v7
                rsCevap.Fields("Sozel08_E").Value = v8
                rsCevap.Fields("Sozel09_E").Value = v9
                rsCevap.Fields("Sozel10_E").Value = v10
                rsCevap.Fields("Sozel11_E").Value = v11
                rsCevap.Fields("Sozel12_E").Value = v12
        End Select
        rsCevap.Fields("S_No").Value = SinavNo
        rsCevap.Update(1, False)
        CevMsg = "Cevap Anahtarı olarak atama tamam." & CarR
        ' After the save, the user is asked whether to drop a line from the text file.
        CevapSil()

    End Sub

    Private Sub DegIniYaz()
        ' Writes the 50 positions one per line to Deg plus SinavTipNo plus .ini, where Val turns
        ' an empty box into 0; FileClose then closes every open file.
        FileOpen(155, "Deg" & SinavTipNo & ".ini", OpenMode.Output)
        For i As Integer = 0 To 49
            PrintLine(155, Val(Text2(i).Text))
        Next i
        FileClose()
    End Sub
	
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Siradaki = Siradaki + 1
        Dim ao As Integer = Val(Text2(0).Text)
        ' The first start box is set to 0 with the refresh held back, then put back so its
        ' TextChanged fires label3ler on the old line; when the saved value is 0 no change occurs
        ' and nothing is refreshed.
        Text2den = True
        Text2(0).Text = 0
        Text2den = False
        Text2(0).Text = ao
        ' Command1_Click then loads the line at the incremented Siradaki.
        Command1_Click(Command1, New System.EventArgs())

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Siradaki > 1 Then
            Siradaki = Siradaki - 1
            Command1_Click(Command1, New System.EventArgs)
        Else
            MsgBox("Dosya Başı")
        End If
    End Sub
End Class
