' Builds one printable Excel report card per student for an exam. Labels from a Kod_002 settings
' row are turned into column names of the exam's oss result table by matching them against field
' values of the Kod_001 and Kod_003 rows, and those column names then drive the sort order of the
' results. The method also reads form-level values it does not set here, such as SinavDosyaAdi,
' SinavNo, SinavTipNo, Dersimiz, xAciklama and Dersane_Adi, along with several combo boxes, text
' boxes and a radio button. For each student in the chosen position range it writes a header
' block, the total score, the ranks and counts under the Sınıf and Okul headings, and a table of
' GRAMMAR, VOCABULARY, READING, LISTENING and WRITING rows, each with a comment picked from
' Kod_999 by score threshold. Excel is driven through late-bound calls on Object variables, which
' compile only with Option Strict Off; one row cursor runs through all cards, with a page break
' after each.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Enum

Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.RtfRendering
Imports MigraDoc.DocumentObjectModel.Tables


Partial Friend Class Ana
    Inherits Form
#Disable Warning BC42105 ' Function sonunda dönüş değeri kullanılabilir değil
#Disable Warning BC42105 ' Function sonunda dönüş değeri kullanılabilir değil
#Disable Warning BC42105 ' Function sonunda dönüş değeri kullanılabilir değil
	''' <summary>
	''' Runs the whole report in one pass on the UI thread. The steps depend on their order: the
	''' label-to-column map in Alan and AlanOrj must exist before the sort keys are looked up, and
	''' the sort keys must exist before the result recordset is reopened with its ORDER BY. The DB
	''' handle opened at the start is closed on each early exit and once more at the end.
	''' </summary>
	Private Sub Button13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button13.Click
#Disable Warning BC42105 ' Function sonunda dönüş değeri kullanılabilir değil
#Disable Warning BC42105 ' Function sonunda dönüş değeri kullanılabilir değil
#Disable Warning BC42105 ' Function sonunda dönüş değeri kullanılabilir değil
        ' Any runtime error sends execution on to the next statement, so a missing field, a failed
        ' query or a rejected Excel call leaves the affected variable or cell unchanged instead of
        ' stopping the report; the IsNothing check below depends on this.
        On Error Resume Next
        Dim zz As Long
        Dim Konu, YeniIsim As String
        Dim indx, i As Integer
        ' These Excel objects are typed Object, so their members are resolved only at run time.
        Dim oExcel, oWkb, oShe, DosyaAdi As Object
        ' Three parallel arrays are indexed by Alan slot number 1 to 99, and index 0 is never
        ' used: Alan holds the label text read from Kod_002, AlanOrj the column name matched to
        ' it, and AlanL a shortened form of the label.
        Dim Alan(100) As String
        Dim AlanOrj(100) As String
        Dim AlanL(100) As String
        ' Every slot starts empty, so an unused slot can only match an empty combo-box text, and
        ' the sort-key lookups below skip empty texts.
        For indx = 1 To 100
            Alan(indx) = ""
            AlanOrj(indx) = ""
            AlanL(indx) = ""
        Next
        Dim ABC, T1, T2, T3 As String
        Dim TR, TabloSay As Integer
        Dim Bilgi1, Bilgi2 As String
        Dim DB As DAO.Database
        Dim RS, Kod002, Kod003, Rs_oss As DAO.Recordset
        Dim PuanSay As Integer
        Dim indx8, indx9 As Integer
        Dim ZS As Integer
        Dim OBilgi As String

        ' GizliS1 to GizliS4 receive Kod_003 field names for labels of the form 'Kod karşılığı 1'
        ' to 'Kod karşılığı 4'.
        Dim GizliS1, GizliS2, GizliS3, GizliS4 As String
        GizliS1 = ""
        GizliS2 = ""
        GizliS3 = ""
        GizliS4 = ""
        ' Duracak is shared with the rest of the form. It is cleared here and checked at the top
        ' of each pass of the student loop, so any handler that sets it ends the run before the
        ' next record.
        Duracak = False


        ' All the queries in this method use the database file at SinavDosyaAdi; the per-student
        ' lookups open their own second handle to the same file.
        DB = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        ' The result table name is 'oss' followed by SinavNo; for example, SinavNo '5' gives table
        ' oss5.
        Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo)

        ' Under On Error Resume Next a failed OpenRecordset leaves Rs_oss as Nothing, and that is
        ' how a missing result table is detected here.
        If IsNothing(Rs_oss) = True Then
            MsgBox(DilKarsiligi(170))
            DB.Close()
            Exit Sub
        End If


        ' Takes the leading number of the List3 text without leading zeros. A text starting '07'
        ' gives Val 7, Str turns that into ' 7', and Trim leaves the key '7' that is compared with
        ' Sec_Kod.
        ABC = Trim(Str(Val(Mid(List3.Text, 1, 2))))
        ' RS is the Kod_002 row for that key. The variable Kod002 holds the Kod_001 row for the
        ' exam type SinavTipNo, and Kod003 holds the Kod_003 row for the same type; for both, the
        ' code takes a field's name as the column name and the field's value as its label.
        RS = DB.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" + ABC + "'")
        Kod002 = DB.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" + SinavTipNo + "'")
        Kod003 = DB.OpenRecordset("select * from [Kod_003] where Sec_Kod = '" + SinavTipNo + "'")

        With RS
            ' An empty settings row ends the run before Excel is started.
            If .EOF And .BOF Then
                MsgBox(DilKarsiligi(177))
                DB.Close()
                Exit Sub
            Else
                .MoveFirst()
                PuanSay = 0
                ' Slots 1 to 99 are read from fields Alan01 to Alan99. Each slot first gets the
                ' placeholder 'zz', which stays for skipped slots and for labels that match
                ' nothing.
                For indx = 1 To 99
                    AlanOrj(indx) = "zz"
                    ABC = Trim(Str(indx))
                    ' Pads the slot number to two digits, so slot 5 reads field Alan05 and slot 12
                    ' reads Alan12.
                    If Len(ABC) = 1 Then ABC = "0" + ABC
                    ABC = "Alan" + ABC

                    ' A null or '0' value marks an unused slot: Alan stays empty, and TR does not
                    ' move.
                    If Not (IsDBNull(.Fields(ABC).Value)) Then
                        If .Fields(ABC).Value = "0" Then
                        Else
                            Alan(indx) = .Fields(ABC).Value
                            AlanL(indx) = Alan(indx)

                            ' Lesson labels look like 'Ders 3 Doğru' or 'Ders 12 Net'. Characters
                            ' 6 to 7 after Trim give the lesson number ('3' or '12'), and the text
                            ' from position 8 after Trim gives the part ('Doğru' or 'Net'); so
                            ' 'Ders 3 Doğru' maps to column DersDog3.
                            If Mid(Alan(indx), 1, 5) = "Ders " Then
                                TabloSay = 8
                                Bilgi1 = Trim(Mid(Alan(indx), TabloSay))
                                Bilgi2 = Trim(Mid(Alan(indx), 6, 2))
                                ' A label that starts with 'Ders ' but has no positive number in
                                ' positions 6 to 7 is treated as a plain label and looked up in
                                ' Kod002.
                                If Val(Bilgi2) > 0 Then
                                    AlanL(indx) = Bilgi1

                                    ' Known parts map to a fixed column prefix plus the lesson
                                    ' number, and 'Puan' also increments PuanSay. 'Sıra 1' and
                                    ' 'Sıra 2' keep the placeholder 'zz', and any other part falls
                                    ' back to a Kod002 lookup of the full label.
                                    Select Case Bilgi1
                                        Case "Doğru"
                                            AlanOrj(indx) = "DersDog" & Bilgi2
                                        Case "Yanlış"
                                            AlanOrj(indx) = "DersYan" & Bilgi2
                                        Case "Net"
                                            AlanOrj(indx) = "DersNet" & Bilgi2
                                        Case "Puan"
                                            AlanOrj(indx) = "DersPuan" & Bilgi2
                                            PuanSay = PuanSay + 1

                                        Case "Sıra 1"
                                        Case "Sıra 2"
                                        Case "Öğrenci Cevapları"
                                            AlanOrj(indx) = "OgrCev" & Bilgi2
                                        Case "Doğru Cevap"
                                            AlanOrj(indx) = "Dogru" & Bilgi2
                                        Case "Soru Sayısı"
                                            AlanOrj(indx) = "Soru Sayısı" & Bilgi2
                                        Case "Boş"
                                            AlanOrj(indx) = "Boş" & Bilgi2
                                        Case Else
                                            ' The search starts at field index 1, so field 0 is
                                            ' never compared. The first field whose value equals
                                            ' the full label supplies the column name.
                                            For i = 1 To Kod002.Fields.Count - 1
                                                If Kod002.Fields(i).Value = Alan(indx) Then
                                                    AlanOrj(indx) = Kod002.Fields(i).Name
                                                    Exit For
                                                End If
                                            Next
                                    End Select
                                Else
                                    For i = 1 To Kod002.Fields.Count - 1
                                        If Kod002.Fields(i).Value = Alan(indx) Then
                                            AlanOrj(indx) = Kod002.Fields(i).Name
                                            Exit For
                                        End If
                                    Next
                                End If
                            Else
                                ' 'Sıralama 3' maps to column sira13: the text after the
                                ' 9-character prefix, trimmed, is appended to 'sira1'.
                                If Mid(Alan(indx), 1, 9) = "Sıralama " Then
                                    TabloSay = 10
                                    Bilgi1 = Trim(Mid(Alan(indx), TabloSay))
                                    AlanOrj(indx) = "sira1" & Bilgi1
                                ElseIf Mid(Alan(indx), 1, 13) = "Kod karşılığı" Then
                                    Bilgi2 = Mid(Alan(indx), 15)
                                    For i = 1 To Kod003.Fields.Count - 1
                                        If Kod003.Fields(i).Value = Bilgi2 Then
                                            Select Case Bilgi2
                                                Case "1"
                                                    GizliS1 = Kod003.Fields(i).Name
                                                Case "2"
                                                    GizliS2 = Kod003.Fields(i).Name
                                                Case "3"
                                                    GizliS3 = Kod003.Fields(i).Name
                                                Case "4"
                                                    GizliS4 = Kod003.Fields(i).Name
                                            End Select
                                            AlanOrj(indx) = Kod003.Fields(i).Name
                                        End If
                                    Next
                                Else
                                    ' These fixed labels map straight to fixed column names, with
                                    ' no table lookup.
                                    If Alan(indx) = "Kitapçık" Then
                                        AlanOrj(indx) = "E_KT"
                                    Else
                                        If Alan(indx) = "Sıra Numarası" Then
                                            AlanOrj(indx) = "xxSıraNo"
                                        Else
                                            If Alan(indx) = "Toplam Puan" Then
                                                AlanOrj(indx) = "toppuan"
                                            Else
                                                ' A label containing 'Writing Score' is counted in
                                                ' PuanSay like a lesson 'Puan' label, then mapped
                                                ' through Kod002 like any other label.
                                                If InStr(Alan(indx), "Writing Score") > 0 Then
                                                    PuanSay = PuanSay + 1
                                                    For i = 1 To Kod002.Fields.Count - 1
                                                        If Kod002.Fields(i).Value = Alan(indx) Then
                                                            AlanOrj(indx) = Kod002.Fields(i).Name
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    For i = 1 To Kod002.Fields.Count - 1
                                                        If Kod002.Fields(i).Value = Alan(indx) Then
                                                            AlanOrj(indx) = Kod002.Fields(i).Name
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' TR ends as the highest slot number that holds a label.
                            TR = indx
                        End If
                    End If
                Next
            End If
            ' ListeAdi is read from the same Kod_002 row after the loop, replacing the last part
            ' name that was stored in Bilgi1.
            Bilgi1 = .Fields("ListeAdi").Value
        End With


        oExcel = Nothing
        ' Fills Sutunlar with Excel column letters for columns 1 to 78: index 1 is 'A', 27 is 'AA'
        ' and 53 is 'BA'. For example, indx 3 fills 'C', 'AC' and 'BC'.
        For indx = 1 To 26
            Sutunlar(indx) = Chr(64 + indx)
            Sutunlar(indx + 26) = "A" + Chr(64 + indx)
            Sutunlar(indx + 52) = "B" + Chr(64 + indx)
        Next

        ' An empty exam number ends the run before Excel is started.
        If SinavNo = "" Then
            MsgBox(DilKarsiligi(178))
            DB.Close()
            Exit Sub
        End If


        Err.Clear()
        If Err.Number > 0 Then
            MsgBox(DilKarsiligi(170))
        Else

            YeniIsim = Dersane_Adi
            Konu = SinavTarihi
            ' Excel is started and shown at once, so the cards appear on screen as they are
            ' written.
            oExcel = CreateObject("Excel.Application")
            oExcel.Visible = True
            oWkb = oExcel.Workbooks.Add
            oShe = oWkb.ActiveSheet

            ' The sheet is named after Dersane_Adi. If Excel rejects the name, On Error Resume
            ' Next leaves the sheet's existing name in place.
            oShe.Name = YeniIsim

            ' Excel page margins are given in points.
            With oShe.PageSetup
                .LeftMargin = 86
                .RightMargin = 1.9
                .TopMargin = 240
                .BottomMargin = 27

            End With

            indx9 = 1
            indx9 = 1
            ABC = ""
            T1 = ""
            T2 = ""
            T3 = ""
            ' Each of the four combo boxes holds a label text, and the first slot whose Alan text
            ' equals it supplies a column name: Combo2 gives the primary key ABC, and ComboBox2 to
            ' ComboBox4 give the secondary keys T1 to T3. An empty combo, or a text that matches
            ' no slot, leaves its key empty; a matched slot that kept its placeholder yields 'zz'.
            If Combo2.Text = "" Then
            Else
                For indx = 1 To 99
                    If Combo2.Text = Alan(indx) Then
                        ABC = AlanOrj(indx)
                        Exit For
                    End If
                Next
            End If
            If ComboBox2.Text = "" Then
            Else
                For indx = 1 To 99
                    If ComboBox2.Text = Alan(indx) Then
                        T1 = AlanOrj(indx)
                        Exit For
                    End If
                Next
            End If
            If ComboBox3.Text = "" Then
            Else
                For indx = 1 To 99
                    If ComboBox3.Text = Alan(indx) Then
                        T2 = AlanOrj(indx)
                        Exit For
                    End If
                Next
            End If
            If ComboBox4.Text = "" Then
            Else
                For indx = 1 To 99
                    If ComboBox4.Text = Alan(indx) Then
                        T3 = AlanOrj(indx)
                        Exit For
                    End If
                Next
            End If

            ' Each secondary key is cleared when AlanVarmi returns False for it against a fresh
            ' copy of the result table; the primary key ABC gets no such check.
            Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo)
            If Not AlanVarmi(Rs_oss, T1) Then T1 = ""
            If Not AlanVarmi(Rs_oss, T2) Then T2 = ""
            If Not AlanVarmi(Rs_oss, T3) Then T3 = ""


            ' The ORDER BY list follows key order and stops at the first empty secondary key, so
            ' T2 is used only together with T1, and T3 only together with T2. With no primary key,
            ' the rows are not ordered at all. DESC is added once, at the end, so in SQL it
            ' applies only to the last key: with RadioButton2 checked, ABC 'sira13' and T1
            ' 'toppuan' give 'order by sira13, toppuan DESC', which is still ascending on sira13.
            If ABC = "" Then
                Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo)
            Else
                If T1 = "" Then
                    If RadioButton2.Checked = True Then
                        Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo + " order by " + ABC + " DESC")
                    Else
                        Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo + " order by " + ABC)
                    End If
                Else
                    If T2 = "" Then
                        If RadioButton2.Checked = True Then
                            Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo + " order by " + ABC + ", " + T1 + " DESC")
                        Else
                            Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo + " order by " + ABC + ", " + T1)
                        End If
                    Else
                        If T3 = "" Then
                            If RadioButton2.Checked = True Then
                                Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo + " order by " + ABC + ", " + T1 + ", " + T2 + " DESC")
                            Else
                                Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo + " order by " + ABC + ", " + T1 + ", " + T2)
                            End If
                        Else
                            If RadioButton2.Checked = True Then
                                Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo + " order by " + ABC + ", " + T1 + ", " + T2 + ", " + T3 + " DESC")
                            Else
                                Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo + " order by " + ABC + ", " + T1 + ", " + T2 + ", " + T3)
                            End If
                        End If
                    End If

                End If
            End If
            ' zz is the current sheet row and keeps growing across all the student cards. ZS
            ' counts the records visited, and ToplamS will hold the total row count.
            zz = 1
            ZS = 0
            Dim ToplamS As Integer
            ToplamS = 0
            ' Setting ColumnWidth through a cell in row 1 sets the width of that whole column, so
            ' these eight widths apply to every card.
            oShe.Cells(1, 1).ColumnWidth = 16.57
            oShe.Cells(1, 2).ColumnWidth = 6.71
            oShe.Cells(1, 3).ColumnWidth = 5.86
            oShe.Cells(1, 4).ColumnWidth = 6
            oShe.Cells(1, 5).ColumnWidth = 4.57
            oShe.Cells(1, 6).ColumnWidth = 4.57
            oShe.Cells(1, 7).ColumnWidth = 4.57
            oShe.Cells(1, 8).ColumnWidth = 30.14

            With Rs_oss
                ' An empty result table writes nothing, and the sheet keeps only its column
                ' widths.
                If .EOF = True And .BOF = True Then
                Else

                    ' MoveLast comes before RecordCount because DAO counts only the rows it has
                    ' already visited; MoveFirst then returns to the start for the loop.
                    .MoveFirst()
                    .MoveLast()
                    ToplamS = .RecordCount

                    Dim SiraBasla, SiraBitis As Integer

                    ' TextBox3 and TextBox4 give a 1-based range of positions in the sorted order.
                    ' A start below 1 becomes 1, and an end below 1 or past the total becomes the
                    ' total. With 40 rows, an empty start and an end of '50' print rows 1 to 40; a
                    ' start above the end prints nothing.
                    SiraBasla = Val(TextBox3.Text)
                    SiraBitis = Val(TextBox4.Text)

                    If SiraBasla < 1 Then SiraBasla = 1
                    If SiraBitis < 1 Then SiraBitis = ToplamS
                    If SiraBitis > ToplamS Then SiraBitis = ToplamS
                    .MoveFirst()

                    Do Until .EOF
                        If Duracak = True Then
                            Exit Do
                        End If
                        ' DoEvents lets the form repaint and handle clicks between records, which
                        ' is how Duracak can change while the loop runs.
                        Application.DoEvents()
                        ZS = ZS + 1

                        ' The progress label counts every record, including those outside the
                        ' chosen range.
                        Label7.Text = ZS.ToString + " / " + ToplamS.ToString
                        Label7.Refresh()

                        ' Records outside the range jump to Atla1, which only advances the
                        ' recordset, so they get neither a card nor a page break.
                        If ZS >= SiraBasla And ZS <= SiraBitis Then
                        Else
                            GoTo Atla1
                        End If

                        ' For each lesson 1 to 12, FizEk gets the question count Dersimiz(2, n)
                        ' minus the correct and wrong answers. For example, 20 questions with 12
                        ' correct and 5 wrong give 3. A null in either field leaves the value at
                        ' 0.
                        Dim FizEk(12) As Integer
                        For indx = 1 To 12
                            FizEk(indx) = 0
                            If Not (IsDBNull(.Fields("DersDog" & indx.ToString).Value)) Then
                                If Not (IsDBNull(.Fields("DersYan" & indx.ToString).Value)) Then
                                    FizEk(indx) = Dersimiz(2, indx) - (.Fields("DersDog" & indx.ToString).Value + .Fields("DersYan" & indx.ToString).Value)
                                End If
                            End If
                        Next

                        Dim Sira2 As Integer
                        Sira2 = 3

                        Dim OGS_Db As Access.Dao.Database
                        Dim ODb As Access.Dao.Recordset
                        Dim iz, iz1 As Integer
                        Dim fra As String
                        Dim ihds As Double

                        ' Card row 1 shows the title xAciklama, merged across columns C to H, bold
                        ' at 18 point and centred.
                        oShe.Cells(zz, 1).RowHeight = 26.25
                        oShe.Range(oShe.Cells(zz, 3), oShe.Cells(zz, 8)).Merge()
                        oShe.Cells(zz, 3).Value = xAciklama
                        oShe.Cells(zz, 3).Font.Bold = True
                        oShe.Cells(zz, 3).Font.Size = 18
                        oShe.Cells(zz, 3).HorizontalAlignment = -4108
                        oShe.Cells(zz, 3).VerticalAlignment = -4108
                        zz = zz + 1
                        ' Card row 2 holds the name from Alan01; a null leaves the cell blank.
                        oShe.Cells(zz, 1).RowHeight = 15
                        oShe.Cells(zz, 1).Value = "Ad Soyad"
                        oShe.Cells(zz, 1).Font.Size = 12
                        If Not IsDBNull(.Fields("Alan01").Value) Then
                            oShe.Cells(zz, 2).Value = .Fields("Alan01").Value
                        End If
                        oShe.Cells(zz, 2).Font.Size = 12

                        zz = zz + 1
                        oShe.Cells(zz, 1).RowHeight = 12.75
                        ' This caption sits in column H above the merged total-score block that
                        ' starts two rows lower.
                        oShe.Cells(zz, 8).Value = "TOPLAM PUAN"
                        oShe.Cells(zz, 8).Font.Size = 10
                        oShe.Cells(zz, 8).HorizontalAlignment = -4108

                        zz = zz + 1
                        oShe.Cells(zz, 1).RowHeight = 15
                        oShe.Cells(zz, 1).Value = "Öğrenci No"
                        oShe.Cells(zz, 1).Font.Size = 12
                        ' The student number passes through Val and back to text, which drops
                        ' leading zeros: '00123' becomes '123'. A value that does not start with a
                        ' number becomes '0'.
                        If Not IsDBNull(.Fields("Alan03").Value) Then
                            ABC = ""
                            ABC = .Fields("Alan03").Value
                            ihds = Val(ABC)
                            ABC = ihds.ToString
                            oShe.Cells(zz, 2).Value = ABC
                        End If
                        oShe.Cells(zz, 2).Font.Size = 12
                        oShe.Cells(zz, 2).HorizontalAlignment = -4152

                        zz = zz + 1
                        oShe.Cells(zz, 1).RowHeight = 15
                        oShe.Cells(zz, 1).Value = "Sınıf Şube"
                        oShe.Cells(zz, 1).Font.Size = 12
                        If Not IsDBNull(.Fields("Alan05").Value) Then
                            ABC = ""
                            ABC = .Fields("Alan05").Value
                            ' Only one leading zero is removed: '09A' becomes '9A', and '009'
                            ' becomes '09'.
                            If Mid(ABC, 1, 1) = "0" Then ABC = Mid(ABC, 2)
                            oShe.Cells(zz, 2).Value = ABC
                        End If
                        oShe.Cells(zz, 2).Font.Size = 12
                        oShe.Cells(zz, 2).HorizontalAlignment = -4152

                        ' Toplam ----------------------------------

                        oShe.Range(oShe.Cells(zz, 8), oShe.Cells(zz + 2, 8)).Merge()

                        ' The total score goes in column H, merged over this row and the next two,
                        ' in 48-point bold. The two rows that follow only get their heights set.
                        If Not IsDBNull(.Fields("toppuan").Value) Then
                            oShe.Cells(zz, 8).Value = .Fields("toppuan").Value
                        End If
                        oShe.Cells(zz, 8).Font.Size = 48
                        oShe.Cells(zz, 8).Font.Bold = True
                        oShe.Cells(zz, 8).HorizontalAlignment = -4108
                        oShe.Cells(zz, 8).VerticalAlignment = -4108
                        zz = zz + 1

                        oShe.Cells(zz, 8).RowHeight = 12.75
                        zz = zz + 1

                        oShe.Cells(zz, 8).RowHeight = 12.75
                        oShe.Cells(zz, 2).Font.Size = 12

                        zz = zz + 1
                        ' A full-width merged row shows Alan02 translated by Kod_Kar with the
                        ' table name 'Kod_101'. Alan02 is also the value the 'Okul' count below
                        ' groups by.
                        oShe.Cells(zz, 8).RowHeight = 28
                        oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 8)).Merge()
                        oShe.Cells(zz, 1).Font.Size = 12
                        oShe.Cells(zz, 8).VerticalAlignment = -4108
                        If Not IsDBNull(.Fields("Alan02").Value) Then
                            oShe.Cells(zz, 1).Value = Kod_Kar("Kod_101", .Fields("Alan02").Value)
                        End If

                        ' Column headers 'Sınıf' in column E and 'Okul' in column G. The rank and
                        ' count rows below put their values under these same columns.
                        zz = zz + 1
                        oShe.Cells(zz, 8).RowHeight = 15.75
                        oShe.Cells(zz, 5).Value = "Sınıf"
                        oShe.Cells(zz, 5).Font.Bold = True
                        oShe.Cells(zz, 5).Font.Size = 12
                        oShe.Cells(zz, 7).Value = "Okul"
                        oShe.Cells(zz, 7).Font.Bold = True
                        oShe.Cells(zz, 7).Font.Size = 12

                        zz = zz + 1
                        oShe.Cells(zz, 8).RowHeight = 15.75
                        oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 4)).Merge()
                        oShe.Cells(zz, 1).Value = "Öğrenci Sıralaması"
                        oShe.Cells(zz, 1).Font.Bold = True
                        oShe.Cells(zz, 1).Font.Size = 12

                        ' The rank under 'Sınıf' comes from sira13, and the one under 'Okul' from
                        ' sira12, each written with a trailing period, such as '4.'.
                        If Not IsDBNull(.Fields("sira13").Value) Then
                            oShe.Cells(zz, 5).Value = Trim(.Fields("sira13").Value.ToString) + "."

                            ' A sira13 value of '1', '2' or '3' adds a congratulation in column H,
                            ' merged over this row and the next two.
                            If .Fields("sira13").Value = "1" Or .Fields("sira13").Value = "2" Or .Fields("sira13").Value = "3" Then
                                oShe.Range(oShe.Cells(zz, 8), oShe.Cells(zz + 2, 8)).Merge()
                                oShe.Cells(zz, 1).WrapText = True
                                oShe.Cells(zz, 8).Value = "TEBRİKLER !" & vbCrLf & "BAŞARILARINIZIN DEVAMINI DİLERİZ"
                                oShe.Cells(zz, 8).Font.Bold = True
                                oShe.Cells(zz, 8).Font.Size = 11
                                oShe.Cells(zz, 8).HorizontalAlignment = -4108
                                oShe.Cells(zz, 8).VerticalAlignment = -4108
                            End If
                        End If

                        oShe.Cells(zz, 5).Font.Size = 10
                        oShe.Cells(zz, 5).HorizontalAlignment = -4108
                        oShe.Cells(zz, 5).VerticalAlignment = -4108

                        If Not IsDBNull(.Fields("sira12").Value) Then
                            oShe.Cells(zz, 7).Value = Trim(.Fields("sira12").Value.ToString) + "."
                        End If

                        oShe.Cells(zz, 7).Font.Size = 10
                        oShe.Cells(zz, 7).HorizontalAlignment = -4108
                        oShe.Cells(zz, 7).VerticalAlignment = -4108
                        zz = zz + 1

                        oShe.Cells(zz, 8).RowHeight = 12.75
                        zz = zz + 1

                        oShe.Cells(zz, 8).RowHeight = 15.75
                        oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 4)).Merge()
                        oShe.Cells(zz, 1).Value = "Sınava Giren Öğrenci Sayısı"
                        oShe.Cells(zz, 1).Font.Bold = True
                        oShe.Cells(zz, 1).Font.Size = 12

                        ' A second handle to the same database is opened for the count queries and
                        ' closed once they finish, once for every printed student.
                        OGS_Db = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)

                        iz = 0
                        iz1 = 0

                        ' iz counts rows with the same Alan02, and iz1 counts rows with the same
                        ' Alan02 and Alan05. Single quotes in the values are doubled so the SQL
                        ' string literals stay intact. A null Alan02 leaves both counts at 0, and
                        ' a null Alan05 leaves only iz1 at 0.
                        If Not IsDBNull(.Fields("Alan02").Value) Then
                            ODb = OGS_Db.OpenRecordset("Select * from oss" & SinavNo & " where Alan02='" & Replace(.Fields("Alan02").Value, "'", "''") & "'")
                            If ODb Is Nothing Then
                            Else
                                If ODb.EOF = True And ODb.BOF = True Then
                                Else
                                    ' MoveLast again comes before RecordCount, so that DAO has
                                    ' visited, and can count, every matching row.
                                    ODb.MoveFirst()
                                    ODb.MoveLast()
                                    iz = ODb.RecordCount
                                End If
                            End If
                            If Not IsDBNull(.Fields("Alan05").Value) Then
                                ODb = OGS_Db.OpenRecordset("Select * from oss" & SinavNo & " where Alan02='" & Replace(.Fields("Alan02").Value, "'", "''") & "' and Alan05='" & Replace(.Fields("Alan05").Value, "'", "''") & "'")
                                If ODb Is Nothing Then
                                Else
                                    If ODb.EOF = True And ODb.BOF = True Then
                                    Else
                                        ODb.MoveFirst()
                                        ODb.MoveLast()
                                        iz1 = ODb.RecordCount
                                    End If
                                End If
                            End If
                        End If

                        ODb = Nothing
                        OGS_Db.Close()
                        OGS_Db = Nothing

                        ' The Alan02-plus-Alan05 count goes under 'Sınıf' and the Alan02-only
                        ' count under 'Okul'.
                        oShe.Cells(zz, 5).Value = iz1
                        oShe.Cells(zz, 5).Font.Size = 10
                        oShe.Cells(zz, 7).Value = iz
                        oShe.Cells(zz, 7).Font.Size = 10
                        oShe.Cells(zz, 5).HorizontalAlignment = -4108
                        oShe.Cells(zz, 5).VerticalAlignment = -4108
                        oShe.Cells(zz, 7).HorizontalAlignment = -4108
                        oShe.Cells(zz, 7).VerticalAlignment = -4108
                        zz = zz + 1

                        ' This is the header row of the lesson table, and indx9 records its row
                        ' number.
                        oShe.Cells(zz, 8).RowHeight = 39.75
                        oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 8)).VerticalAlignment = -4108
                        indx9 = zz

                        oShe.Cells(zz, 2).Value = "Soru Sayı"
                        oShe.Cells(zz, 3).Value = "Doğru"
                        oShe.Cells(zz, 4).Value = "Yanlış"
                        oShe.Cells(zz, 5).Value = "Puan"
                        oShe.Cells(zz, 6).Value = "Sınıf Sıra"
                        oShe.Cells(zz, 7).Value = "Okul Sıra"
                        oShe.Cells(zz, 8).Value = "Görüşümüz"
                        oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 8)).WrapText = True
                        ' The font settings reach column I, one column past the last header.
                        oShe.Range(oShe.Cells(zz, 2), oShe.Cells(zz, 9)).Font.Size = 9
                        oShe.Range(oShe.Cells(zz, 2), oShe.Cells(zz, 9)).Font.Bold = True
                        zz = zz + 1

                        fra = ""

                        ' Writes five lesson rows in the fixed order GRAMMAR, VOCABULARY, READING,
                        ' LISTENING, WRITING, whatever order Dersimiz holds them in.
                        For iFra As Integer = 1 To 5
                            If iFra = 1 Then
                                fra = "GRAMMAR"
                            End If
                            If iFra = 2 Then
                                fra = "VOCABULARY"
                            End If
                            If iFra = 3 Then
                                fra = "READING"
                            End If
                            If iFra = 4 Then
                                fra = "LISTENING"
                            End If
                            If iFra = 5 Then
                                fra = "WRITING"
                            End If
                            ' indx8 becomes the last of Dersimiz(1, 1) to Dersimiz(1, 5) that
                            ' equals the lesson name. If none matches, indx8 keeps its value from
                            ' the previous pass; only these five slots are searched.
                            For indx = 1 To 5
                                If Dersimiz(1, indx) = fra Then
                                    indx8 = indx
                                End If
                            Next

                            ' The first four lessons read their correct, wrong and score columns
                            ' as DersDog, DersYan and DersPuan plus the lesson number, while
                            ' WRITING takes its score from Alan06.
                            If iFra < 5 Then

                                oShe.Cells(zz, 8).RowHeight = 35
                                oShe.Cells(zz, 1).Value = Dersimiz(1, indx8)
                                oShe.Cells(zz, 2).Value = Dersimiz(2, indx8)

                                If Not IsDBNull(.Fields("DersDog" & indx8.ToString).Value) Then
                                    oShe.Cells(zz, 3).Value = .Fields("DersDog" & indx8.ToString).Value
                                End If
                                If Not IsDBNull(.Fields("DersYan" & indx8.ToString).Value) Then
                                    oShe.Cells(zz, 4).Value = .Fields("DersYan" & indx8.ToString).Value
                                End If
                                If Not IsDBNull(.Fields("DersPuan" & indx8.ToString).Value) Then
                                    oShe.Cells(zz, 5).Value = .Fields("DersPuan" & indx8.ToString).Value
                                End If
                                ' Lesson rank columns are shifted up by one because the sira1
                                ' prefix holds the overall ranks: lesson 2 reads sira33 for 'Sınıf
                                ' Sıra' and sira32 for 'Okul Sıra'.
                                If Not IsDBNull(.Fields("sira" & (indx8 + 1).ToString & "3").Value) Then
                                    oShe.Cells(zz, 6).Value = .Fields("sira" & (indx8 + 1).ToString & "3").Value
                                End If
                                If Not IsDBNull(.Fields("sira" & (indx8 + 1).ToString & "2").Value) Then
                                    oShe.Cells(zz, 7).Value = .Fields("sira" & (indx8 + 1).ToString & "2").Value
                                End If

                                OBilgi = ""

                                ' The comment is looked up only when the lesson has a score;
                                ' otherwise column H stays empty.
                                If Not IsDBNull(.Fields("DersPuan" & indx8.ToString).Value) Then

                                    OGS_Db = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)

                                    ' Kod_999 rows for this lesson come in ascending order of
                                    ' ABS(SoruNo), and each row whose SoruNo is at or below the
                                    ' score replaces OBilgi, so the highest threshold reached
                                    ' wins. With thresholds 0, 50 and 80 and a score of 65, the
                                    ' comment of the 50 row is used; a score below every threshold
                                    ' leaves the cell empty.
                                    ODb = OGS_Db.OpenRecordset("Select * from Kod_999 where DersAdi ='" & Replace(Dersimiz(1, indx8), "'", "''") & "' Order by ABS(SoruNo)")
                                    If ODb Is Nothing Then
                                    Else
                                        If ODb.EOF = True And ODb.BOF = True Then
                                        Else
                                            ODb.MoveFirst()

                                            Do Until ODb.EOF
                                                If .Fields("DersPuan" & indx8.ToString).Value >= Val(ODb.Fields("SoruNo").Value) Then
                                                    OBilgi = ODb.Fields("Yorum").Value
                                                End If
                                                ODb.MoveNext()
                                            Loop
                                        End If
                                    End If
                                    ODb = Nothing

                                    OGS_Db.Close()
                                    OGS_Db = Nothing

                                End If

                                oShe.Cells(zz, 8).Value = OBilgi
                                oShe.Cells(zz, 8).Font.Size = 10
                                oShe.Cells(zz, 8).WrapText = True
                                oShe.Range(oShe.Cells(zz, 2), oShe.Cells(zz, 7)).HorizontalAlignment = -4108
                                oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 8)).VerticalAlignment = -4160
                                oShe.Range(oShe.Cells(zz, 2), oShe.Cells(zz, 8)).Font.Size = 10
                                oShe.Cells(zz, 1).Font.Size = 11
                                oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 7)).Font.Bold = True
                                ' After a lesson row, the next row is sized as a 15-point spacer.
                                ' The shared increment at the end of the pass then moves past it,
                                ' so each of the first four lessons uses two sheet rows.
                                zz = zz + 1

                                oShe.Cells(zz, 8).RowHeight = 15
                            Else

                                ' The WRITING row has no correct or wrong counts: only its score
                                ' from Alan06 and its ranks from sira63 and sira62, which is the
                                ' sixth set of rank columns.
                                oShe.Cells(zz, 8).RowHeight = 35
                                oShe.Cells(zz, 1).Value = "WRITING"

                                If Not IsDBNull(.Fields("Alan06").Value) Then
                                    oShe.Cells(zz, 5).Value = .Fields("Alan06").Value
                                End If
                                If Not IsDBNull(.Fields("sira63").Value) Then
                                    oShe.Cells(zz, 6).Value = .Fields("sira63").Value
                                End If
                                If Not IsDBNull(.Fields("sira62").Value) Then
                                    oShe.Cells(zz, 7).Value = .Fields("sira62").Value
                                End If

                                OBilgi = ""
                                ' Uses the same threshold lookup as the other lessons, with the
                                ' fixed lesson name 'WRITING' and the numeric value of Alan06.
                                If Not IsDBNull(.Fields("Alan06").Value) Then

                                    OGS_Db = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)

                                    ODb = OGS_Db.OpenRecordset("Select * from Kod_999 where DersAdi ='WRITING' Order by ABS(SoruNo)")
                                    If ODb Is Nothing Then
                                    Else
                                        If ODb.EOF = True And ODb.BOF = True Then
                                        Else
                                            ODb.MoveFirst()

                                            Do Until ODb.EOF
                                                If Val(.Fields("Alan06").Value) >= Val(ODb.Fields("SoruNo").Value) Then
                                                    OBilgi = ODb.Fields("Yorum").Value
                                                End If
                                                ODb.MoveNext()
                                            Loop
                                        End If
                                    End If
                                    ODb = Nothing

                                    OGS_Db.Close()
                                    OGS_Db = Nothing

                                End If

                                oShe.Cells(zz, 8).Value = OBilgi
                                oShe.Cells(zz, 8).Font.Size = 10
                                oShe.Cells(zz, 8).WrapText = True
                                oShe.Range(oShe.Cells(zz, 2), oShe.Cells(zz, 7)).HorizontalAlignment = -4108
                                oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 8)).VerticalAlignment = -4160
                                oShe.Range(oShe.Cells(zz, 2), oShe.Cells(zz, 8)).Font.Size = 10
                                oShe.Cells(zz, 1).Font.Size = 11
                                oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 7)).Font.Bold = True

                            End If

                            ' This step to the next row is shared by both branches. For WRITING it
                            ' is the only step, so no spacer row follows it.
                            zz = zz + 1

                        Next

                        ' The page break at row zz makes the next student's card begin on a new
                        ' printed page.
                        oShe.Rows(zz).PageBreak = -4135

' Printed and skipped records both continue here, so each record advances the recordset exactly
' once.
Atla1:
                        .MoveNext()

                    Loop


                End If
            End With

        End If

        ' UserControl hands the Excel instance over to the user, so it stays open after the
        ' references below are released; this also runs when the result table was empty.
        oExcel.Visible = True
        oExcel.UserControl = True

        DosyaAdi = Nothing
        oExcel = Nothing
        oWkb = Nothing
        oShe = Nothing
        Rs_oss = Nothing
        RS = Nothing
        ' The main database handle, open since the start of the method, is closed last; the
        ' per-student handles were already closed inside the loop.
        DB.Close()

    End Sub

#Disable Warning BC42105 ' Function sonunda dönüş değeri kullanılabilir değil
#Disable Warning BC42105 ' Function sonunda dönüş değeri kullanılabilir değil
#Disable Warning BC42105 ' Function sonunda dönüş değeri kullanılabilir değil
End Class
