Imports ClosedXML.Excel
Imports LanteLix

''' <summary>
''' The tests work through the program's shared globals, such as SinavDosyaAdi, SinavNo,
''' ToplamDersSay and Dersimiz. Each test therefore sets the database and exam number it needs
''' before it creates a form.
''' </summary>
Public Class AnaFormsTests
    ' A copy of the shipped empty database with the columns Ana adds at start (Sabit_Alan_Ekle).
    Private Shared Sub Veritabani()
        ' Each call makes a fresh random file, so no test sees another test's rows. SinavYaz reads
        ' this path from SinavDosyaAdi, so this helper must run first.
        SinavDosyaAdi = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' The path goes four folders up from the test assembly's folder and then into src. The
        ' main project must therefore be built in Debug for net48 before the tests run, or
        ' File.Copy throws FileNotFoundException.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(AnaFormsTests).Assembly.Location), "..", "..", "..", "..", "src", "bin", "Debug", "net48", "sinavbos.accdb"), SinavDosyaAdi)
        Using a As New Ana()
            ' Sabit_Alan_Ekle is private, so it is reached by reflection. An error inside it
            ' reaches the test wrapped in a TargetInvocationException.
            GetType(Ana).GetMethod("Sabit_Alan_Ekle", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(a, Nothing)
        End Using
    End Sub

    ' Exam no with lesson 1 (3 questions) and its results table holding two students.
    Private Shared Sub SinavYaz(no As String)
        Dim db = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Dim rs = db.OpenRecordset("sabit")
        rs.AddNew()
        rs.Fields("S_NO").Value = no : rs.Fields("B").Value = 1 : rs.Fields("Ders1").Value = "Türkçe" : rs.Fields("Soru1").Value = 3
        rs.Update()
        ' The table is named oss followed by the exam number. Columns ending in 1 belong to lesson
        ' 1, and tt carries the same value as DersPuan1 because there is only one lesson.
        db.Execute("CREATE TABLE oss" & no & " (s_no TEXT, Alan01 TEXT, Alan03 TEXT, DersDog1 SINGLE, DersYan1 SINGLE, DersNet1 SINGLE, DersPuan1 SINGLE, Dogru1 TEXT, OgrCev1 TEXT, tt SINGLE)")
        ' Ali has 1 right, 1 wrong, net 0.75, 10 points and Alan03 '11'. Ayşe has 3 right, net 3,
        ' 30 points and Alan03 '12'. Dogru1 holds the key ABC, and OgrCev1 holds each student's
        ' answers.
        db.Execute("INSERT INTO oss" & no & " VALUES ('" & no & "', 'Ali', '11', 1, 1, 0.75, 10, 'ABC', 'Abd', 10), ('" & no & "', 'Ayşe', '12', 3, 0, 3, 30, 'ABC', 'ABC', 30)")
        db.Close()
    End Sub

    ' Clicks b (its form is not shown, so PerformClick would not) and returns the workbook the
    ' Excel stand-in writes when the job leaves it to the user.
    Private Shared Function Tikla(b As Button) As XLWorkbook
        ' Console.Error is replaced by a StringWriter only for the click. The Finally block puts
        ' the old writer back even when the handler throws, which reaches the caller as a
        ' TargetInvocationException.
        Dim eski = Console.Error, yazi As New StringWriter()
        Console.SetError(yazi)
        Try
            GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, {EventArgs.Empty})
        Finally
            Console.SetError(eski)
        End Try
        ' The output may use either line ending, so it is split on both. Last keeps only the final
        ' path ending in .xlsx, and it throws InvalidOperationException if the click wrote none.
        Return New XLWorkbook(yazi.ToString().Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries).Last(Function(s) s.EndsWith(".xlsx")))
    End Function

    <Fact>
    Public Sub SabitlerKaydedilirDoldurPuanlamaninOkuduguDegerleriKurar()
        Veritabani()
        SinavNo = "7"
        Using f As New frmSABITLER()
            f.Show()
            ' The asserts below read cmbTip back as SinavTipNo and txtB back as ToplamDersSay.
            f.txtKurum.Text = "Kurum" : f.txtDY.Text = "4" : f.txtB.Text = "2" : f.txtAciklama.Text = "Deneme" : f.cmbTip.Text = "1"
            f.chkKitda.Checked = True : f.chkPuanlama.Checked = True : f.chkTablo.Checked = True
            ' Each row fills the grid's seven columns in order. The asserts expect '2' in
            ' Dersimiz(0,1), the name in Dersimiz(1,1), '3' as the question count and '0,5' read
            ' as 0.5. They also expect True to set coklu1 in the sabit table and 'abg' to be
            ' stored upper-cased in Cevap.
            Dim dersler = {New Object() {"Türkçe", "3", "2", "0,5", "30", True, "abg"}, New Object() {"Matematik", "4", "1", "0", "0", False, "abcd"}}
            For r = 0 To 1
                For c = 0 To 6
                    f.Grid1.Rows(r).Cells(c).Value = dersler(r)(c)
                Next
            Next
            ' The form is shown at this point, so PerformClick reaches the Command1 handler.
            f.Command1.PerformClick()
            ' A new exam opens empty in the same window.
            SinavNo = "8" : f.Hide() : f.Show()
            Assert.Equal(New Object() {"", False, False, False}, {f.txtDY.Text, f.chkPuanlama.Checked, f.chkTablo.Checked, f.Grid1.Rows(0).Cells(5).Value})
            SinavNo = "7"
        End Using
        ' These globals are cleared first, so the asserts can pass only if doldur reloads them
        ' from the database rather than from values the form left behind.
        ToplamDersSay = 0 : Dersimiz(1, 1) = ""
        Dim g As New frmSABITLER()
        g.doldur()
        ' SaySoru is the sum of the two question counts, 3 + 4 = 7.
        Assert.Equal({"1", "Kurum", "Deneme", "2", "7"}, {SinavTipNo, Dersane_Adi, xAciklama, CStr(ToplamDersSay), CStr(SaySoru)})
        Assert.Equal(New Object() {2.0, "Türkçe", 3, 0.5, 30.0, "Matematik", 4}, {Dersimiz(0, 1), Dersimiz(1, 1), Dersimiz(2, 1), Dersimiz(3, 1), Dersimiz(4, 1), Dersimiz(1, 2), Dersimiz(2, 2)})
        Assert.True(KitapcikDikkateAlinmasin)
        Dim db = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Dim rs = db.OpenRecordset("Cevap")
        ' The keys typed as 'abg' and 'abcd' come back upper-cased, one column per lesson.
        Assert.Equal({"7", "ABG", "ABCD"}, {rs.Fields("S_No").Value, rs.Fields("Sozel01_A").Value, rs.Fields("Sozel02_A").Value})
        Assert.True(CBool(db.OpenRecordset("sabit").Fields("coklu1").Value))
        db.Close()
        ' An exam without constants leaves nothing of the previous one.
        SinavNo = "8"
        g.doldur()
        ' For exam 8, which has no sabit row, doldur must reset the lesson count to 0 and the
        ' lesson name and exam type to empty strings.
        Assert.Equal({"0", "", ""}, {CStr(ToplamDersSay), CStr(Dersimiz(1, 1)), SinavTipNo})
    End Sub

    <Fact>
    Public Sub Button17HerSecilenSinavaBirSayfaYazar()
        Veritabani()
        SinavYaz("1") : SinavYaz("2")
        Dim db = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        ' Sec_Kod '1' matches the item '1 - Liste' chosen in List3. Alan01 and Alan02 name the
        ' columns that each sheet gets.
        db.Execute("INSERT INTO Kod_002 (Sec_Kod, ListeAdi, Alan01, Alan02) VALUES ('1', 'Liste', 'Ders 1 Puan', 'Toplam Puan')")
        db.Close()
        SinavNo = "1"
        Using a As New Ana()
            a.List3.Items.Add("1 - Liste") : a.List3.SelectedIndex = 0
            For Each k In {a.ComboBox5, a.ComboBox6, a.ComboBox7, a.ComboBox8}
                ' Index 0 is the placeholder, so a box left there adds no exam. Only ComboBox6
                ' (exam 1) and ComboBox8 (exam 2) are chosen below, which gives two sheets.
                k.Items.AddRange({"...Seçiniz", "1    - 01.01.2026 - Bir", "2    - 02.01.2026 - İki"})
                k.SelectedIndex = 0
            Next
            a.ComboBox6.SelectedIndex = 1 : a.ComboBox8.SelectedIndex = 2
            Dim kitap = Tikla(a.Button17)
            ' The sheets are named by exam number, with exam 2 first. Rows 7 and 8 of sheet 1 hold
            ' Ali's 10 and Ayşe's 30, and cell (8,2) of sheet 2 holds 30.
            Assert.Equal({"2", "1"}, kitap.Worksheets.Select(Function(w) w.Name).ToArray())
            Assert.Equal({10.0, 30.0, 30.0}, {kitap.Worksheet("1").Cell(7, 1).Value.GetNumber(), kitap.Worksheet("1").Cell(8, 1).Value.GetNumber(), kitap.Worksheet("2").Cell(8, 2).Value.GetNumber()})
        End Using
        ' Button17 works through several exams, so it must leave SinavNo at the value it started
        ' with.
        Assert.Equal("1", SinavNo)
    End Sub

    <Fact>
    Public Sub Button6KarneAraliktakiOgrenciyeSecilenFontVeRenklerle()
        Veritabani()
        SinavYaz("3")
        SinavNo = "3"
        ' doldur loads exam 3's constants into the globals before the report is built.
        Call New frmSABITLER().doldur()
        BirinciRenk = 15 : IkinciRenk = 50
        Using a As New Ana()
            ' TextBox1 and TextBox2 set the font sizes checked below, 12 and 9. TextBox3 and
            ' TextBox4 set a range of 2 to 2, and the sheet is expected to show Ayşe, the second
            ' row written by SinavYaz.
            a.TextBox1.Text = "12" : a.TextBox2.Text = "9" : a.TextBox3.Text = "2" : a.TextBox4.Text = "2"
            Dim s = Tikla(a.Button6).Worksheet(1)
            Assert.Equal({"Ayşe", "Türkçe", "ABC", "ABC"}, {s.Cell(2, 2).GetString(), s.Cell(5, 1).GetString(), s.Cell(6, 2).GetString(), s.Cell(7, 2).GetString()})
            Assert.Equal({30.0, 30.0}, {s.Cell(5, 6).Value.GetNumber(), s.Cell(8, 6).Value.GetNumber()})
            Assert.Equal({12.0, 9.0}, {s.Cell(5, 1).Style.Font.FontSize, s.Cell(6, 2).Style.Font.FontSize})
            ' BirinciRenk 15 and IkinciRenk 50 are expected to appear as palette indices 22 and
            ' 57, on rows 4 and 6.
            Assert.Equal({XLColor.FromIndex(22), XLColor.FromIndex(57)}, {s.Cell(4, 1).Style.Fill.BackgroundColor, s.Cell(6, 1).Style.Fill.BackgroundColor})
        End Using
    End Sub
    <Fact>
    Public Sub ResimlerKlasordekiResimleriTiklandikcaSiraylaGosterir()
        ResimKlasor = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(ResimKlasor)
        For Each en In {10, 20}
            ' The widths 10 and 20 let the test tell which file the picture box is showing.
            Using b As New Drawing.Bitmap(en, 5) : b.Save(Path.Combine(ResimKlasor, en & ".png")) : End Using
        Next
        Using f As New frmImage()
            f.Show()
            Dim ilk = f.PictureBox1.Image.Width
            ' PictureBox has no PerformClick, so the protected Control.OnClick is invoked by
            ' reflection.
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.PictureBox1, {EventArgs.Empty})
            ' Sorting makes the check independent of which image appears first. It only requires
            ' that the click moves to the other image.
            Assert.Equal({10, 20}, {ilk, f.PictureBox1.Image.Width}.OrderBy(Function(x) x))
        End Using
    End Sub
End Class
