Imports LanteLix

Public Class BabaJobsTests
    ''' <summary>
    ''' Folder of the running test assembly. The tests write sinav.ini and the Temalar folder here,
    ''' and delete them again in their Finally blocks.
    ''' </summary>
    Private Shared ReadOnly Kok As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Saves exam sinav with the one lesson ders and a single booklet A keyed by anahtar. It
    ''' returns the number so a caller can create the exam and make it active in one assignment. The
    ''' lesson text is name:count, as "Mat:3" goes with the three-letter key "ABC".
    ''' </summary>
    Private Shared Function Tek(sinav As String, ders As String, anahtar As String) As String
        SinavKaydet(sinav, 3, 0, {ders}, New Dictionary(Of String, String()) From {{"A", {anahtar}}})
        Return sinav
    End Function

    ''' <summary>sinav.ini as GenSabit writes it: theme on/off at index 2, language at index 9.</summary>
    Private Shared Sub IniYaz(tema As Integer)
        ' Fourteen lines in all. Besides the two positions named above, index 8 holds the
        ' institution name, so "Okul" is what the constants window later replaces.
        File.WriteAllLines(Path.Combine(Kok, "sinav.ini"), {"Basla=0", "Logo=0", tema.ToString(), "200", "210", "220", "1", "0", "Okul", "001", "True", "0", "False", "False"})
    End Sub

    <Fact>
    Public Sub ExamChoiceCreatesTheNextExamAndTheTablesLaterScreensRead()
        Using f As New frmSinavSecModern()
            f.Show()
            Cagir(f, "CreateExam", f, EventArgs.Empty)
            Assert.Equal(4, f.SecilenSinavNo.Length)
            Assert.Equal(1L, Sorgu("SELECT COUNT(*) FROM Sinavlar WHERE SinavNo='" & f.SecilenSinavNo & "'"))
        End Using
        ' Counted after the form is closed: creating an exam must also have laid down the five
        ' tables that the later screens read.
        Assert.Equal(5L, Sorgu("SELECT COUNT(*) FROM sqlite_master WHERE name IN ('SinavDersleri','ListeTanimlari','ListeAlanlari','Ogrenciler','OgrenciHariciAlanlar')"))
    End Sub

    <Fact>
    Public Sub SabitlerKeepsTheActiveExamAndDbsPuanSavesItsScores()
        Tek("8101", "Mat:3", "ABC")
        Module1.SinavNo = "8101"
        Using s As New frmSabitlerModernOnizleme()
            ' The form's constructor must leave the active exam number as it was.
            Assert.Equal("8101", Module1.SinavNo)
            Cagir(s, "LoadExam", "8101")
            Assert.Equal("Mat", DirectCast(Al(s, "dersler"), DataTable).Rows(0)("Ders"))
            ' Saved again with its keys, and a DY typed into the box (it counts when the box is left).
            Dim dy = DirectCast(Al(s, "numDy"), NumericUpDown)
            ' The text goes only into the control's inner box, and it does not count until
            ' validation runs.
            dy.Controls(1).Text = "4"
            ' OnValidating is protected, so reflection raises it. This is the step that turns the
            ' typed "4" into the control's value, as leaving the box would.
            GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dy, {New ComponentModel.CancelEventArgs()})
            ' An empty result means the save showed no message.
            Assert.Empty(Yanitla(Sub() Cagir(s, "SaveClicked", s, EventArgs.Empty)))
        End Using
        ' The join on SinavNo checks both tables in one string: 4 from the typed box and ABC from
        ' the key given to Tek.
        Assert.Equal("4|ABC", Sorgu("SELECT CAST(s.DY AS INTEGER) || '|' || c.Cevaplar FROM Sinavlar s JOIN CevapAnahtarlari c USING(SinavNo) WHERE SinavNo='8101'"))
        Using p As New frmDBSPuan()
            Assert.Empty(Yanitla(Sub() Cagir(p, "FormShown", p, EventArgs.Empty)))
            ' Grid rows 1 and 2 are questions 2 and 3, as the checks below show. One value uses a
            ' dot and the other a comma as the decimal separator.
            DirectCast(Al(p, "grid"), DataGridView).Rows(1).Cells("A").Value = "2.5"
            DirectCast(Al(p, "grid"), DataGridView).Rows(2).Cells("A").Value = "2,5"
            Cagir(p, "SaveLesson")
        End Using
        ' Both spellings must be stored as the same number 2.5, so the save accepts either
        ' separator.
        Assert.Equal(2.5, Sorgu("SELECT Puan FROM DegerlendirmeOzelPuanlar WHERE SinavNo='8101' AND DersNo=1 AND Kitapcik='A' AND SoruNo=2"))
        Assert.Equal(2.5, Sorgu("SELECT Puan FROM DegerlendirmeOzelPuanlar WHERE SinavNo='8101' AND DersNo=1 AND Kitapcik='A' AND SoruNo=3"))
    End Sub

    <Fact>
    Public Sub OpticalFormLayoutIsSaved()
        Using f As New frmOptikFormModern_SQLite_V46()
            ' Loads form code 5. The third cell of its first field row is that field's length.
            Cagir(f, "SelectForm", 5)
            Dim g = DirectCast(Al(f, "fields"), DataGridView)
            g.Rows(0).Cells(2).Value = "7"
            Assert.Empty(Yanitla(Sub() Cagir(f, "SaveToDatabase", f, EventArgs.Empty)))
        End Using
        ' Grid row 0 is AlanNo 1, so typing "7" there gives that field a length of 7 in form 5.
        Assert.Equal(7L, Sorgu("SELECT AlanUzunlugu FROM OptikFormAlanlari WHERE FormKodu='5' AND AlanNo=1"))
    End Sub

    <Fact>
    Public Sub SampleLineBecomesTheAnswerKeyOfItsBooklet()
        OptikFormKur(3)
        Tek("8102", "Mat:4", "AAAA")
        ' On optical form 3 a line reads as a five-character name, a three-digit number, the
        ' booklet letter and the answers. The ANAH line carries booklet B and answers DCBA; ALI
        ' carries DCBB.
        Using b = Degerlendirme("8102", {"ANAH 000BDCBA", "ALI  001BDCBB"})
            ' Answering Yes takes the sample line out as booklet B's key. The one message starts
            ' with its title, a bar, then the booklet.
            Assert.StartsWith("Cevap Anahtari Ayiklama|B kitapcigi", Assert.Single(Yanitla(Sub() Cagir(b, "TransferCevapAnahtariAta", b, EventArgs.Empty), DialogResult.Yes)))
            ' After extraction the transfer file keeps only the student line.
            Assert.Single(File.ReadAllLines(DirectCast(Al(b, "txtTransferTxt"), TextBox).Text))
            Assert.Empty(Yanitla(Sub() Cagir(b, "TransferDegerlendir", b, EventArgs.Empty)))
        End Using
        Assert.Equal("DCBA", Sorgu("SELECT Cevaplar FROM CevapAnahtarlari WHERE SinavNo='8102' AND Kitapcik='B'"))
        ' ALI's DCBB against the key DCBA is right on three of four questions.
        Assert.Equal(3.0, Sorgu("SELECT ToplamDogru FROM SinavOgrenciSonuclari WHERE SinavNo='8102'"))
    End Sub

    <Fact>
    Public Sub SheetWithoutItsBookletsKeyIsReportedWithNumberAndName()
        OptikFormKur(3)
        Tek("8106", "Mat:1", "A")
        Dim rapor As DataTable = Nothing
        ' ALICE001CA reads as name ALICE, number 001, booklet C and one answer. Only booklet A has
        ' a key, so the sheet cannot be scored and a report form opens.
        Using b = Degerlendirme("8106", {"ALICE001CA"})
            Yanitla(Sub() Cagir(b, "TransferDegerlendir", b, EventArgs.Empty), eylem:=Sub(f)
                                                                                       ' The report table sits in a grid inside the form's
                                                                                       ' first control. It is captured before the form is
                                                                                       ' closed so that the evaluation call can return.
                                                                                       rapor = DirectCast(f.Controls(0).Controls.OfType(Of DataGridView)().Single().DataSource, DataTable)
                                                                                       f.Close()
                                                                                   End Sub)
        End Using
        ' Columns 1 and 2 of the report's first row hold the student number and the name.
        Assert.Equal(New Object() {"001", "ALICE"}, {rapor.Rows(0)(1), rapor.Rows(0)(2)})
    End Sub

    <Fact>
    Public Sub StudentsAreImportedEditedAndRegrouped()
        Dim csv = Path.Combine(Path.GetTempPath(), "ogrenciler.csv")
        ' Semicolon-separated with a header row. Ayşe keeps a non-ASCII letter, which must come
        ' through the import unchanged.
        File.WriteAllLines(csv, {"No;Ad;Soyad;Grup", "501;Ali;Kaya;9A", "502;Ayşe;Demir;9B"})
        Using f As New frmOgrencilerModern()
            Cagir(f, "Yukle")
            ' The file dialog gets csv and OK. The one message noted is the column-match window,
            ' with nothing after the bar.
            Assert.Equal("Excel Sütun Eşleştirme|", Assert.Single(Yanitla(Sub() Cagir(f, "DosyadanAktar", f, EventArgs.Empty), DialogResult.OK, csv)))
            DirectCast(Al(f, "txtNo"), TextBox).Text = "503"
            DirectCast(Al(f, "txtAd"), TextBox).Text = "Can"
            DirectCast(Al(f, "txtGrup"), TextBox).Text = "9A"
            ' Adds student 503 by hand in group 9A, next to the two imported rows.
            Cagir(f, "Kaydet", f, EventArgs.Empty)
            DirectCast(Al(f, "txtEskiGrup"), TextBox).Text = "9"
            DirectCast(Al(f, "txtYeniGrup"), TextBox).Text = "10"
            ' Once the prompt is confirmed, the group prefix 9 becomes 10: 9A turns into 10A and
            ' 9B into 10B.
            Yanitla(Sub() Cagir(f, "GruplariYukselt", f, EventArgs.Empty), DialogResult.Yes)
        End Using
        ' The file's Ad and Soyad columns are stored together as one name.
        Assert.Equal("Ayşe Demir", Sorgu("SELECT Sec_AdSoyad FROM Ogrenciler WHERE Sec_Kod='502'"))
        Assert.Equal("10A", Sorgu("SELECT Sec_Grup FROM Ogrenciler WHERE Sec_Kod='503'"))
        ' All three students, imported or typed, are now in a 10 group.
        Assert.Equal(3L, Sorgu("SELECT COUNT(*) FROM Ogrenciler WHERE Sec_Grup LIKE '10%'"))
    End Sub

    <Fact>
    Public Sub CodeTablesAreSaved()
        Using f As New frmKodBilgiModern()
            Cagir(f, "FormYukle", f, EventArgs.Empty)
            ' The row is added straight to the form's table with code 01 and name Fen Lisesi.
            DirectCast(Al(f, "tbl"), DataTable).Rows.Add("01", "Fen Lisesi")
            ' VerileriKaydet reports success as True, and the row must then be found in Kod_101.
            Assert.True(CBool(Cagir(f, "VerileriKaydet")))
        End Using
        Assert.Equal("Fen Lisesi", Sorgu("SELECT Sec_Ad FROM Kod_101 WHERE Sec_Kod='01'"))
    End Sub

    <Fact>
    Public Sub ListDefinitionOffersTheActiveExamsLessons()
        Module1.SinavNo = Tek("8103", "Tarih:2", "AB")
        Using f As New frmListeTasarimModern()
            Cagir(f, "Yukle", f, EventArgs.Empty)
            ' Lesson 1 of the active exam is offered as its name, a two-digit lesson number and
            ' Net, built from the "Tarih:2" given to Tek.
            Assert.Contains("Tarih (01) — Net", DirectCast(Al(f, "tumAlanlar"), IEnumerable).Cast(Of Object)().Select(Function(a) a.ToString()))
            DirectCast(Al(f, "txtIsim"), TextBox).Text = "Tarih Listesi"
            ' A field key has the form DERS:lesson:measure. Here it is added straight to the
            ' chosen list instead of being picked on screen.
            DirectCast(Al(f, "secilen"), List(Of String)).Add("DERS:1:NET")
            Cagir(f, "Kaydet", f, EventArgs.Empty)
        End Using
        ' The list's fields are found through its name by joining on form and list number.
        Assert.Equal("DERS:1:NET", Sorgu("SELECT AlanAnahtari FROM ListeAlanlari l JOIN ListeTanimlari t USING(FormNo,ListeNo) WHERE t.ListeAdi='Tarih Listesi'"))
    End Sub

    <Fact>
    Public Sub ExamDeleteRemovesTheExamWithItsResults()
        OptikFormKur(3)
        Tek("8104", "Mat:1", "A")
        Using b = Degerlendirme("8104", {"ALI  001AA"})
            ' The exam is scored first so that SinavOgrenciSonuclari has rows for the delete to
            ' remove.
            Yanitla(Sub() Cagir(b, "TransferDegerlendir", b, EventArgs.Empty))
        End Using
        Using f As New frmSinavSilModern("0000")
            f.Show()
            ' The period box must show the period the exam is linked to, or Genel when it has
            ' none, before Yenile lists that period's exams.
            DirectCast(Al(f, "cbDonem"), ComboBox).SelectedItem = Sorgu("SELECT COALESCE((SELECT DonemAdi FROM SinavDonemBaglari WHERE SinavNo='8104'),'Genel')")
            Cagir(f, "Yenile")
            Dim liste = DirectCast(Al(f, "liste"), CheckedListBox)
            ' sinavlar holds the listed exam numbers in the order of the check list, so its index
            ' picks the item for 8104.
            liste.SetItemChecked(DirectCast(Al(f, "sinavlar"), List(Of String)).IndexOf("8104"), True)
            Yanitla(Sub() Cagir(f, "SecilenleriSil", f, EventArgs.Empty), DialogResult.Yes)
        End Using
        Assert.Equal(0L, Sorgu("SELECT COUNT(*) FROM Sinavlar WHERE SinavNo='8104'"))
        ' Both the exam row and its results must be gone.
        Assert.Equal(0L, Sorgu("SELECT COUNT(*) FROM SinavOgrenciSonuclari WHERE SinavNo='8104'"))
    End Sub

    <Fact>
    Public Sub LanguageIsReadAtStartAndFlagRewritesIniLineTen()
        IniYaz(0)
        Try
            ' Cleared so that the 001 checked below can only come from the ini file read at start.
            Module1.KullanilanDil = Nothing
            Using b As New Baba()
                Assert.Equal("001", Module1.KullanilanDil)
                ' Applying 002 switches the menu text to English at once, rewrites index 9 of
                ' sinav.ini and sets the module value.
                Cagir(b, "DilKoduUygula", "002")
                Assert.Equal("  Preferences", b.btnGenelSabitler.Text)
            End Using
            Assert.Equal("002", File.ReadAllLines(Path.Combine(Kok, "sinav.ini"))(9))
            Assert.Equal("002", Module1.KullanilanDil)
        Finally
            File.Delete(Path.Combine(Kok, "sinav.ini"))
            ' Restored so that later tests run in the default language.
            Module1.KullanilanDil = "001"
        End Try
    End Sub

    <Fact>
    Public Sub GenelSabitlerWritesTheInstitutionIntoSinavIni()
        IniYaz(0)
        Try
            Using b As New Baba()
                ' The constants window opens modally. Its institution box is filled and saved from
                ' inside while the window is shown.
                Yanitla(Sub() Cagir(b, "btnGenelSabitler_Click", b, EventArgs.Empty), eylem:=Sub(g)
                                                                                                   DirectCast(Al(g, "modernKurum"), TextBox).Text = "Deneme Koleji"
                                                                                                   Cagir(g, "ModernKaydet", g, EventArgs.Empty)
                                                                                               End Sub)
            End Using
            ' Index 8 of sinav.ini holds the institution name.
            Assert.Equal("Deneme Koleji", File.ReadAllLines(Path.Combine(Kok, "sinav.ini"))(8))
        Finally
            File.Delete(Path.Combine(Kok, "sinav.ini"))
        End Try
    End Sub

    <Fact>
    Public Sub WelcomePageShowsThemePicturesInTurn()
        Dim klasor = Path.Combine(Kok, "Temalar")
        Directory.CreateDirectory(klasor)
        ' Two tiny PNG files give the theme folder two pictures to cycle through.
        For Each ad In {"1.png", "2.png"}
            Using bmp As New Drawing.Bitmap(4, 4) : bmp.Save(Path.Combine(klasor, ad)) : End Using
        Next
        ' Value 1 at index 2 turns the theme on, so a picture is shown at start.
        IniYaz(1)
        Try
            Using b As New Baba()
                Assert.NotNull(DirectCast(Al(b, "temaResim"), PictureBox).Image)
                ' One timer tick moves from the first picture to the second, index 1.
                Cagir(b, "TemaSaatTik", b, EventArgs.Empty)
                Assert.Equal(1, Al(b, "temaIndex"))
            End Using
        Finally
            File.Delete(Path.Combine(Kok, "sinav.ini"))
            ' Removes the pictures together with their folder.
            Directory.Delete(klasor, True)
        End Try
    End Sub

    <Fact>
    Public Sub LoginPasswordIsChangedAndTheOldOneRefused()
        ' The password file lives beside the program. It is deleted in Finally so the changed
        ' password does not carry into later runs.
        Dim ini = Path.Combine(Application.StartupPath, "sifre.ini")
        Try
            Using f As New frmLogin303()
                DirectCast(Al(f, "txtPassword"), TextBox).Text = "123456"
                ' Change mode shows the new and repeat boxes. The current password typed above is
                ' given along with them.
                Cagir(f, "ChangeMode", f, EventArgs.Empty)
                DirectCast(Al(f, "txtNew"), TextBox).Text = "4321"
                DirectCast(Al(f, "txtRepeat"), TextBox).Text = "4321"
                ' No message and a DialogResult of OK mean the change was saved and the login
                ' accepted.
                Assert.Empty(Yanitla(Sub() Cagir(f, "LoginOK", f, EventArgs.Empty)))
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Using
            Using f As New frmLogin303()
                DirectCast(Al(f, "txtPassword"), TextBox).Text = "123456"
                ' After the change the old password gives one message, as does a wrong one; only
                ' 4321 passes without a message.
                Assert.Single(Yanitla(Sub() Cagir(f, "LoginOK", f, EventArgs.Empty)))
                DirectCast(Al(f, "txtPassword"), TextBox).Text = "4"
                Assert.Single(Yanitla(Sub() Cagir(f, "LoginOK", f, EventArgs.Empty)))
                DirectCast(Al(f, "txtPassword"), TextBox).Text = "4321"
                Assert.Empty(Yanitla(Sub() Cagir(f, "LoginOK", f, EventArgs.Empty)))
            End Using
        Finally
            File.Delete(ini)
        End Try
    End Sub

    <Fact>
    Public Sub PageOpenedFromAnotherPageStaysShown()
        Module1.SinavNo = Tek("8105", "Mat:1", "A")
        Using b As New Baba()
            ' Reading Handle creates the main window, which the child pages are placed into.
            Assert.NotEqual(IntPtr.Zero, b.Handle)
            Cagir(b, "btnSabitler_Click", b, EventArgs.Empty)
            ' Opening Sabitler sets currentChild, and its window must exist too.
            Assert.NotEqual(IntPtr.Zero, DirectCast(Al(b, "currentChild"), Form).Handle)
            Cagir(b, "btnKonuMadde_Click", b, EventArgs.Empty)
            Application.DoEvents()
            ' After pending messages have run, the page opened from inside Sabitler must still be
            ' the current one.
            Assert.Equal("konumadde", Al(b, "currentPage"))
        End Using
    End Sub

    <Fact>
    Public Sub MissingReaderProgramsAreReported()
        Using b As New Baba()
            ' Each button looks for its reader program and reports the missing file by name. The
            ' Turkish text is matched as shown.
            Assert.Contains("SekOku.exe - isimli dosya bulunamadı", Assert.Single(Yanitla(Sub() Cagir(b, "btnSekOku_Click", b, EventArgs.Empty))))
            Assert.Contains("Kodmatik.exe - isimli dosya bulunamadı", Assert.Single(Yanitla(Sub() Cagir(b, "btnKodMatik_Click", b, EventArgs.Empty))))
        End Using
    End Sub
End Class
