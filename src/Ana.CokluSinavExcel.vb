Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The layout list of ExcelYazModul for every exam picked in ComboBox5..8 (items "S_NO - TARIH
    ''' - Aciklama", index 0 "...Seçiniz"), one sheet per exam in one workbook. With none picked
    ''' Button17 counts one sheet, the current exam's. Each exam's constants are loaded for its
    ''' sheet and the current exam's again at the end.
    ''' </summary>
    Private Sub ExcelYazModul1()
        On Error Resume Next
        Dim xlsapp, xlsBook, xlsSayfa As Object
        Dim AsilSinav As Object = SinavNo
        Dim Sinavlar As New List(Of String)
        If List3.SelectedIndex = -1 Then
            MsgBox(DilKarsiligi(176))
            Exit Sub
        End If
        For Each Kutu As ComboBox In {ComboBox5, ComboBox6, ComboBox7, ComboBox8}
            If Kutu.SelectedIndex > 0 Then Sinavlar.Add(Trim(Mid(Kutu.Text, 1, 4)))
        Next
        If Sinavlar.Count = 0 Then Sinavlar.Add(SinavNo)
        xlsapp = CreateObject("Excel.Application")
        xlsBook = xlsapp.Workbooks.Add()
        For i As Integer = 0 To GenelSheetSayaci - 1
            If i = 0 Then xlsSayfa = xlsBook.ActiveSheet Else xlsSayfa = xlsBook.Worksheets.Add()
            SinavNo = Sinavlar(i)
            xlsSayfa.Name = SinavNo
            frmSABITLER.doldur()
            ExcelYazModul(xlsSayfa)
        Next
        SinavNo = AsilSinav
        frmSABITLER.doldur()
        xlsapp.Visible = True
        xlsapp.UserControl = True
    End Sub

    ''' <summary>
    ''' Report cards of the students at positions TextBox3..TextBox4 in reading order: the exam
    ''' title, name and number, then per lesson its question count, correct, wrong, net and points,
    ''' followed by the key and the student's answers, and the total. TextBox1 gives the font size
    ''' and TextBox2 that of the answers; the caption row takes colour BirinciRenk and the answer
    ''' rows IkinciRenk. Each card starts a new printed page.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        On Error Resume Next
        Dim DB As DAO.Database
        Dim Rs_oss As DAO.Recordset
        Dim oExcel, oShe As Object
        Dim zz, ZS, ToplamS, SiraBasla, SiraBitis As Integer
        Duracak = False
        If SinavNo = "" Then
            MsgBox(DilKarsiligi(178))
            Exit Sub
        End If
        DB = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Rs_oss = DB.OpenRecordset("select * from oss" + SinavNo)
        If IsNothing(Rs_oss) Then
            MsgBox(DilKarsiligi(170))
            DB.Close()
            Exit Sub
        End If
        oExcel = CreateObject("Excel.Application")
        oExcel.Visible = True
        oShe = oExcel.Workbooks.Add().ActiveSheet
        oShe.Name = Dersane_Adi
        zz = 1
        With Rs_oss
            If Not (.EOF And .BOF) Then
                .MoveLast()
                ToplamS = .RecordCount
                SiraBasla = Val(TextBox3.Text)
                SiraBitis = Val(TextBox4.Text)
                If SiraBasla < 1 Then SiraBasla = 1
                If SiraBitis < 1 Or SiraBitis > ToplamS Then SiraBitis = ToplamS
                .MoveFirst()
                Do Until .EOF Or Duracak
                    Application.DoEvents()
                    ZS = ZS + 1
                    Label7.Text = ZS.ToString + " / " + ToplamS.ToString
                    Label7.Refresh()
                    If ZS >= SiraBasla And ZS <= SiraBitis Then
                        oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz + 5 + 3 * ToplamDersSay, 6)).Font.Size = Val(TextBox1.Text)
                        KarneSatir(oShe, zz, xAciklama & "  " & SinavTarihi)
                        KarneSatir(oShe, zz + 1, "Ad Soyad", .Fields("Alan01").Value)
                        KarneSatir(oShe, zz + 2, "Öğrenci No", .Fields("Alan03").Value)
                        oShe.Cells(zz, 1).Font.Bold = True
                        zz = zz + 3
                        KarneSatir(oShe, zz, DilKarsiligi(198), DilKarsiligi(71), "Doğru", "Yanlış", "Net", "Puan")
                        oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 6)).Interior.ColorIndex = BirinciRenk
                        oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 6)).Font.Bold = True
                        For i As Integer = 1 To ToplamDersSay
                            KarneSatir(oShe, zz + 1, Dersimiz(1, i), Dersimiz(2, i), .Fields("DersDog" & i).Value, .Fields("DersYan" & i).Value, .Fields("DersNet" & i).Value, .Fields("DersPuan" & i).Value)
                            KarneSatir(oShe, zz + 2, DilKarsiligi(196), .Fields("Dogru" & i).Value)
                            KarneSatir(oShe, zz + 3, DilKarsiligi(74), .Fields("OgrCev" & i).Value)
                            oShe.Range(oShe.Cells(zz + 2, 1), oShe.Cells(zz + 3, 6)).Interior.ColorIndex = IkinciRenk
                            oShe.Range(oShe.Cells(zz + 2, 2), oShe.Cells(zz + 3, 2)).Font.Size = Val(TextBox2.Text)
                            zz = zz + 3
                        Next
                        zz = zz + 1
                        KarneSatir(oShe, zz, DilKarsiligi(207), "", "", "", "", .Fields("tt").Value)
                        oShe.Range(oShe.Cells(zz, 1), oShe.Cells(zz, 6)).Font.Bold = True
                        zz = zz + 2
                        oShe.Rows(zz).PageBreak = -4135
                    End If
                    .MoveNext()
                Loop
            End If
        End With
        oExcel.UserControl = True
        DB.Close()
    End Sub

    ''' <summary>Writes Degerler into row zz of a card from column 1 on, leaving nulls blank.</summary>
    Private Sub KarneSatir(oShe As Object, zz As Integer, ParamArray Degerler() As Object)
        For k As Integer = 0 To UBound(Degerler)
            If Not IsDBNull(Degerler(k)) Then oShe.Cells(zz, k + 1).Value = Degerler(k)
        Next
    End Sub

End Class
