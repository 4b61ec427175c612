Imports ClosedXML.Excel
Imports LanteLix

Public Class AnaFormsTests
    ' A copy of the shipped exam database, so each test writes to its own file.
    Private Shared Function Veritabani() As String
        Dim klasor = Path.GetDirectoryName(GetType(AnaFormsTests).Assembly.Location)
        Dim yol = Path.Combine(klasor, "anaforms-" & Guid.NewGuid().ToString("N") & ".accdb")
        File.Copy(Path.Combine(klasor, "sinav.accdb"), yol)
        Return yol
    End Function

    ' Exam no with lesson 1 (3 questions) and its results table holding two students.
    Private Shared Sub SinavYaz(no As String)
        Dim db = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Dim rs = db.OpenRecordset("sabit")
        rs.AddNew()
        rs.Fields("S_NO").Value = no : rs.Fields("B").Value = 1 : rs.Fields("Ders1").Value = "Türkçe" : rs.Fields("Soru1").Value = 3
        rs.Update()
        db.Execute("CREATE TABLE oss" & no & " (s_no TEXT, Alan01 TEXT, Alan03 TEXT, DersDog1 SINGLE, DersYan1 SINGLE, DersNet1 SINGLE, DersPuan1 SINGLE, Dogru1 TEXT, OgrCev1 TEXT, tt SINGLE)")
        db.Execute("INSERT INTO oss" & no & " VALUES ('" & no & "', 'Ali', '11', 1, 1, 0.75, 10, 'ABC', 'Abd', 10), ('" & no & "', 'Ayşe', '12', 3, 0, 3, 30, 'ABC', 'ABC', 30)")
        db.Close()
    End Sub

    ' The workbook the Excel stand-in writes when a job leaves it to the user.
    Private Shared Function Calistir(is_ As Action) As XLWorkbook
        Dim eski = Console.Error, yazi As New StringWriter()
        Console.SetError(yazi)
        Try
            is_()
        Finally
            Console.SetError(eski)
        End Try
        Return New XLWorkbook(yazi.ToString().Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries).Last(Function(s) s.EndsWith(".xlsx")))
    End Function

    <Fact>
    Public Sub SabitlerKaydedilirDoldurPuanlamaninOkuduguDegerleriKurar()
        SinavDosyaAdi = Veritabani()
        SinavNo = "7"
        Using f As New frmSABITLER()
            f.Show()
            f.txtKurum.Text = "Kurum" : f.txtDY.Text = "4" : f.txtB.Text = "2" : f.txtAciklama.Text = "Deneme" : f.cmbTip.Text = "1"
            f.chkKitda.Checked = True
            Dim dersler = {New Object() {"Türkçe", "3", "2", "0,5", "30", True, "abg"}, New Object() {"Matematik", "4", "1", "0", "0", False, "abcd"}}
            For r = 0 To 1
                For c = 0 To 6
                    f.Grid1.Rows(r).Cells(c).Value = dersler(r)(c)
                Next
            Next
            f.Command1.PerformClick()
        End Using
        ToplamDersSay = 0 : Dersimiz(1, 1) = ""
        Dim g As New frmSABITLER()
        g.doldur()
        Assert.Equal({"1", "Kurum", "Deneme", "2", "7"}, {SinavTipNo, Dersane_Adi, xAciklama, CStr(ToplamDersSay), CStr(SaySoru)})
        Assert.Equal(New Object() {2.0, "Türkçe", 3, 0.5, 30.0, "Matematik", 4}, {Dersimiz(0, 1), Dersimiz(1, 1), Dersimiz(2, 1), Dersimiz(3, 1), Dersimiz(4, 1), Dersimiz(1, 2), Dersimiz(2, 2)})
        Assert.True(KitapcikDikkateAlinmasin)
        Dim db = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Dim rs = db.OpenRecordset("Cevap")
        Assert.Equal({"7", "ABG", "ABCD"}, {rs.Fields("S_No").Value, rs.Fields("Sozel01_A").Value, rs.Fields("Sozel02_A").Value})
        Assert.True(CBool(db.OpenRecordset("sabit").Fields("coklu1").Value))
        db.Close()
        ' An exam without constants leaves nothing of the previous one.
        SinavNo = "8"
        g.doldur()
        Assert.Equal({"0", "", ""}, {CStr(ToplamDersSay), CStr(Dersimiz(1, 1)), SinavTipNo})
    End Sub
End Class
