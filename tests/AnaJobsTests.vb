Imports System.Data.SQLite
Imports System.Reflection
Imports System.Threading
Imports ClosedXML.Excel
Imports LanteLix

''' <summary>
''' Runs Ana (the /ana main window) on one UI thread of its own, since default instances are per
''' thread, on a period file of its own (tjsinav.accdb, named in donem.ini) holding one scored exam
''' "91" of four students. Modal dialogs are answered: a message box by the button named in Yanit
''' (else its first), any other modal form by Eylem (else it is closed).
''' </summary>
Public Class AnaOturumu
    Implements IDisposable
    Public Shared Yanit As String = ""
    Public Shared Eylem As Action(Of Form)
    ' The folder beside the program as Ana sees it (the entry program's, the runner's in a test run).
    Public ReadOnly Klasor As String = AppDomain.CurrentDomain.BaseDirectory
    Private Esik As Control
    Private ReadOnly Ui As Thread
    Private Bitti As Boolean
    Private ReadOnly Hazir As New ManualResetEvent(False)

    Public Sub New()
        Ui = New Thread(AddressOf Calis) With {.IsBackground = True}
        Ui.SetApartmentState(ApartmentState.STA)
        Ui.Start()
        Hazir.WaitOne()
        Yap(AddressOf Baslat)
    End Sub

    Private Sub Calis()
        Esik = New Control()
        Esik.CreateControl()
        Dim zaman As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler zaman.Tick, AddressOf Cevapla
        zaman.Start()
        Hazir.Set()
        Do Until Bitti
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Sub Cevapla(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse f.InvokeRequired Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Dim b = f.Controls.Cast(Of Control).Where(Function(c) TypeOf c Is Button)
                Dim secilen = If(b.FirstOrDefault(Function(c) c.Text = Yanit), b.First())
                CType(secilen, Button).PerformClick()
            ElseIf Eylem IsNot Nothing Then
                Eylem(f)
            Else
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Runs the action on Ana's thread and hands back its exception.</summary>
    Public Sub Yap(a As Action)
        Dim hata As Exception = Nothing
        Esik.Invoke(Sub()
                        Try
                            a()
                            Application.DoEvents()
                        Catch ex As Exception
                            hata = ex
                        End Try
                    End Sub)
        If hata IsNot Nothing Then Throw New Exception(hata.Message, hata)
    End Sub

    ' Ana's default instance on its thread.
    Friend Ana As Ana

    ''' <summary>Calls one of Ana's (or a form's) own methods or handlers by name.</summary>
    Public Shared Sub Cagir(nesne As Object, ad As String, ParamArray a() As Object)
        nesne.GetType().GetMethod(ad, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(nesne, a)
    End Sub

    ''' <summary>Raises a control's Click, so the handler joined to it runs.</summary>
    Public Shared Sub Tikla(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Public Function Sql(komut As String, Optional dosya As String = "tjsinav.accdb") As Object
        Using cn As New SQLiteConnection("Data Source=" & Path.Combine(Klasor, dosya))
            cn.Open()
            Using cmd As New SQLiteCommand(komut, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Sub Baslat()
        Dim bos = Path.Combine(Path.GetDirectoryName(GetType(AnaOturumu).Assembly.Location), "..", "..", "..", "..", "src", "bin", "Debug", "net48", "sinavbos.accdb")
        File.Copy(bos, Path.Combine(Klasor, "tjsinav.accdb"), True)
        File.Copy(bos, Path.Combine(Klasor, "sinavbos.accdb"), True)
        ' Form type 1 (name, class, school), its list layouts, code file 1 for Alan03, exam 92 to delete.
        Sql("UPDATE Kod_001 SET Alan01 = 'Adı Soyadı', Alan01U = '3', Alan02 = 'Sınıf', Alan02U = '1', Alan03 = 'Okul', Alan03U = '2' WHERE Sec_Kod = '1'")
        Sql("UPDATE Kod_003 SET Alan03 = '1' WHERE Sec_Kod = '1'")
        Sql("INSERT INTO Kod_101 (Sec_Kod, Sec_Ad) VALUES ('01', 'Merkez')")
        Sql("INSERT INTO Kod_002 (Sec_Kod, SinavTipi, ListeAdi, Alan01, Alan02, Alan03, Alan04, Alan05, Alan06) VALUES ('1', '1', 'Liste', 'Adı Soyadı', 'Sınıf', 'Kod karşılığı 1', 'Ders 1 Net', 'Ders 1 Puan', 'Sıralama 1')")
        Sql("INSERT INTO Kod_002 (Sec_Kod, SinavTipi, ListeAdi, Alan01) VALUES ('2', '1', 'Kısa', 'Adı Soyadı')")
        Sql("INSERT INTO sabit (S_NO, TARIH, Aciklama) VALUES ('92', '2026-01-01 00:00:00', 'Sil')")
        Sql("INSERT INTO Cevap (S_No, Sozel01_A) VALUES ('92', 'AAAAA')")
        File.WriteAllText(Path.Combine(Klasor, "donem.ini"), "tjsinav.accdb" & vbCrLf)
        Ana = Global.LanteLix.My.MyProject.Forms.Ana
        Ana.Show()
        Ana.ilkgecis = 0
        File.Delete(Path.Combine(Klasor, "donem.ini"))
        ' Exam 91 (DY 4, TURKCE 5 questions x 20) defined in Sabitler and scored for 4 students.
        Tanimla("91", "4", {"TURKCE", "5", "20", "0", "0", False, "ABCDE"})
        Degerlendir("AliA01AABCDE", "CanA01AABCDE", "EceB01AABCDE", "NazB01AABCDA")
        Cagir(Ana, "CreateTableFre")
        Sirala("1")
    End Sub

    ''' <summary>Picks exam no (a new one is typed in), then enters in Sabitler DY and per lesson the
    ''' grid row (name, questions, weight, penalty, threshold, multi-answer, key of booklet A; more
    ''' keys after it are booklets B...).</summary>
    Public Sub Tanimla(no As String, dy As String, ParamArray dersler()() As Object)
        Sec(no)
        Eylem = Sub(f)
                    Dim s As frmSABITLER = f
                    s.txtTarih.Text = "01.02.2026" : s.txtKurum.Text = "Kurum" : s.txtAciklama.Text = "Deneme"
                    s.txtDY.Text = dy : s.txtB.Text = dersler.Length : s.cmbTip.Text = "1"
                    For k = 0 To dersler.Max(Function(d) d.Length) - 7
                        s.cmbKitapcik.SelectedIndex = k
                        For r = 0 To dersler.Length - 1
                            For c = 0 To 6
                                s.Grid1.Rows(r).Cells(c).Value = dersler(r)(If(c = 6, 6 + k, c))
                            Next
                        Next
                        s.Command1.PerformClick()
                    Next
                    s.Command3.PerformClick()
                End Sub
        Try
            Ana.sabit.PerformClick()
        Finally
            Eylem = Nothing
        End Try
    End Sub

    ''' <summary>Scores the current exam through Değerlendirme: a reader file of these lines is picked
    ''' in the file dialog, and transferD lays out its fields and transfers it.</summary>
    Public Sub Degerlendir(ParamArray satirlar() As String)
        Dim dosya = Path.Combine(Klasor, "optik.txt")
        File.WriteAllLines(dosya, satirlar)
        Eylem = Sub(f)
                    If TypeOf f Is transferD Then
                        ' Xvfb has no window manager to activate the dialog, which loads the file.
                        Cagir(f, "OnActivated", EventArgs.Empty)
                        CType(f, transferD).Command5.PerformClick()
                        CType(f, transferD).Command2.PerformClick()
                    Else
                        Dim d = Ekran.Alan(f, "owner")
                        CType(Ekran.Alan(d, "fileNameComboBox"), ComboBox).Text = dosya
                        CType(Ekran.Alan(d, "openSaveButton"), Button).PerformClick()
                    End If
                End Sub
        Try
            Ana.degerlendirme.PerformClick()
        Finally
            Eylem = Nothing
        End Try
    End Sub

    ''' <summary>Ranks exam 91 through Sıralama, grouped by class; 1 tied, 2 dense ranks.</summary>
    Public Sub Sirala(secim As String)
        Ana.SiralamaToolStripMenuItem.PerformClick()
        Dim f = Global.LanteLix.My.MyProject.Forms.frmSiralama
        f.ComboBox0.Text = "Sınıf"
        If secim = "1" Then f.RadioButton1.Checked = True Else f.RadioButton2.Checked = True
        Tikla(f.Button1)
        f.Close()
    End Sub

    ''' <summary>Picks the exam in the exam picker (Sınav No Değiştir, then OK).</summary>
    Public Sub Sec(no As String)
        Ana.sinavdegis.PerformClick()
        Ana.Combo12.Text = If(Ana.Combo12.Items.Cast(Of String).FirstOrDefault(Function(s) s.StartsWith(no & " ")), no)
        Tikla(Ana.Command44)
    End Sub

    ''' <summary>Runs a job and returns the workbook the Excel stand-in wrote for it.</summary>
    Public Function Excel(isi As Action) As XLWorkbook
        Dim kl = Path.Combine(Path.GetTempPath(), "LanteLix-Excel")
        Dim once = Now.AddSeconds(-1)
        Yap(isi)
        Dim son = New DirectoryInfo(kl).GetFiles("*.xlsx").Where(Function(f) f.LastWriteTime >= once).OrderBy(Function(f) f.LastWriteTime).Last()
        Return New XLWorkbook(son.FullName)
    End Function

    ' Ends the thread's message loop, so it takes no X events of later tests, and removes the files.
    Public Sub Dispose() Implements IDisposable.Dispose
        Esik.Invoke(Sub()
                        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) Not x.InvokeRequired).ToList() : f.Dispose() : Next
                        Bitti = True
                    End Sub)
        Ui.Join()
        For Each d In {"tjsinav.accdb", "sinavbos.accdb", "yedek.accdb", "2026-2027sinav.accdb", "optik.txt", "Deg1.ini"}
            File.Delete(Path.Combine(Klasor, d))
        Next
        Directory.Delete(Path.Combine(Klasor, "Deneme"), True)
    End Sub
End Class

Public Class AnaJobsTests
    Implements IClassFixture(Of AnaOturumu)
    Private ReadOnly O As AnaOturumu

    Public Sub New(o As AnaOturumu)
        Me.O = o
    End Sub

    <Fact>
    Public Sub ExamPickerSetsTheExamAndItsType()
        ' Listed by date, newest first: 91 (typed as 01.02.2026 in Sabitler) above 94 of 15.01.2026.
        O.Sql("INSERT INTO sabit (S_NO, TARIH) VALUES ('94', '2026-01-15 00:00:00')")
        Try
            O.Yap(Sub() O.Sec("91"))
        Finally
            O.Sql("DELETE FROM sabit WHERE S_NO = '94'")
        End Try
        Dim liste = O.Ana.Combo12.Items.Cast(Of String).ToList()
        Assert.True(liste.FindIndex(Function(x) x.StartsWith("91 ")) < liste.FindIndex(Function(x) x.StartsWith("94 ")))
        Assert.Equal("91", SinavNo)
        Assert.Equal("1", SinavTipNo)
        Assert.Contains("91", O.Ana.Text)
    End Sub

    Private Function Sira(alan As String, Optional tablo As String = "oss91") As String
        Return O.Sql("SELECT group_concat(" & alan & ") FROM (SELECT * FROM " & tablo & " ORDER BY Alan01)")
    End Function

    <Fact>
    Public Sub ScoringWritesEachSheetWithItsNetAndPoints()
        ' Exam 91 (DY 4, 20 points a net) as Değerlendirme scored it: Naz has 4 right and 1 wrong.
        Assert.Equal("A|ABCDE|5|0|5|100|5,A|ABCDE|5|0|5|100|5,A|ABCDE|5|0|5|100|5,A|ABCDa|4|1|3.75|75|3.75", Sira("E_KT || '|' || OgrCev1 || '|' || DersDog1 || '|' || DersYan1 || '|' || DersNet1 || '|' || tt || '|' || Alan24"))
    End Sub

    <Fact>
    Public Sub ScoringTakesEachSheetsBookletElseTheBestFitAndMultiAnswers()
        ' Exam 93, DY 0 (10 points a right answer, 2.5 off a wrong one). MAT: booklet A ABCD, B DCBA;
        ' FEN: two multi-answer questions, AB and C. Oya marks booklet B; Tan none, so B fits best (kept as L).
        ' Efe's answers are parted by spaces.
        Try
            O.Yap(Sub()
                      O.Tanimla("93", "0", {"MAT", "4", "10", "2.5", "0", False, "ABCD", "DCBA"}, {"FEN", "2", "10", "2.5", "0", True, "AB;C", "AB;C"})
                      O.Degerlendir("OyaA01BDCBA""AB""""C""", "TanA01 DCBB""A""""D""", "EfeA01AABCDAB C ")
                  End Sub)
            Assert.Equal("Efe|A|ABCD|4|0|40|AB;C|2|0|20|60,Oya|B|DCBA|4|0|40|AB;C|2|0|20|60,Tan|L|DCBb|3|1|27.5|A;d|0.5|1|2.5|30", Sira("Alan01 || '|' || E_KT || '|' || OgrCev1 || '|' || DersDog1 || '|' || DersYan1 || '|' || DersPuan1 || '|' || OgrCev2 || '|' || DersDog2 || '|' || DersYan2 || '|' || DersPuan2 || '|' || tt", "oss93"))
        Finally
            O.Yap(Sub() O.Sec("91"))
        End Try
    End Sub

    <Fact>
    Public Sub ConversionTableReplacesThePointsOfANetFromItsFirstRow()
        ' The table's one row turns a net of 5 into 77 points; Naz's 3.75 (4) has no row.
        Dim satirlar = {"AliA01AABCDE", "CanA01AABCDE", "EceB01AABCDE", "NazB01AABCDA"}
        Try
            O.Sql("UPDATE sabit SET DegerSekil = 1 WHERE S_NO = '91'")
            O.Sql("INSERT INTO Cevrim (Sec_Kod, Sec_Ad) VALUES (5, 77)")
            O.Yap(Sub() O.Degerlendir(satirlar))
            Assert.Equal("77,77,77,75", Sira("DersPuan1"))
        Finally
            O.Sql("DELETE FROM Cevrim")
            O.Sql("UPDATE sabit SET DegerSekil = 0 WHERE S_NO = '91'")
            O.Yap(Sub() O.Degerlendir(satirlar))
        End Try
    End Sub

    <Fact>
    Public Sub RankingGivesTiedOrDenseRanksOverallAndWithinClass()
        O.Yap(Sub()
                  O.Ana.SiralamaToolStripMenuItem.PerformClick()
                  Assert.False(O.Ana.sinav.Enabled)
                  Global.LanteLix.My.MyProject.Forms.frmSiralama.Close()
              End Sub)
        For Each secim In {"2", "1"}
            O.Yap(Sub() O.Sirala(secim))
            ' Ali, Can, Ece 100 and Naz 75; classes A (Ali, Can) and B (Ece, Naz).
            Assert.Equal(If(secim = "1", "1,1,1,4", "1,1,1,2"), Sira("sira11"))
            Assert.Equal("1,1,1,2", Sira("sira12"))
            Assert.Equal("100,100,100,75", Sira("toppuan"))
        Next
        Assert.True(O.Ana.sinav.Enabled)
        ' By class and school: Ece (B, school 1) and Naz (B1, no school) are two groups.
        Try
            O.Sql("UPDATE oss91 SET Alan02 = CASE Alan01 WHEN 'Naz' THEN 'B1' ELSE Alan02 END, Alan03 = CASE Alan01 WHEN 'Ece' THEN '1' WHEN 'Naz' THEN '' ELSE Alan03 END")
            O.Yap(Sub()
                      O.Ana.SiralamaToolStripMenuItem.PerformClick()
                      Dim f = Global.LanteLix.My.MyProject.Forms.frmSiralama
                      f.ComboBox0.Text = "Sınıf" : f.ComboBox1.Text = "Okul" : f.RadioButton1.Checked = True
                      AnaOturumu.Tikla(f.Button1)
                      f.Close()
                  End Sub)
            Assert.Equal("1,1,1,1", Sira("sira13"))
        Finally
            O.Sql("UPDATE oss91 SET Alan02 = CASE Alan01 WHEN 'Naz' THEN 'B' ELSE Alan02 END, Alan03 = '01'")
            O.Yap(Sub() O.Sirala("1"))
        End Try
    End Sub

    <Fact>
    Public Sub SortKeysCascadeLeavingOutEarlierPicks()
        O.Yap(Sub()
                  O.Ana.karneliste.PerformClick()
                  O.Ana.List3.SelectedIndex = O.Ana.List3.FindString("1 - ")
                  O.Ana.ComboBox2.SelectedIndex = 0
                  O.Ana.ComboBox3.SelectedIndex = 0
                  Dim secilen = {O.Ana.Combo2.Text, O.Ana.ComboBox2.Text, O.Ana.ComboBox3.Text}
                  Assert.Equal(O.Ana.ComboBox2.Items.Count - 2, O.Ana.ComboBox4.Items.Count)
                  Assert.Empty(O.Ana.ComboBox4.Items.Cast(Of String).Intersect(secilen))
                  AnaOturumu.Tikla(O.Ana.Command5)
              End Sub)
    End Sub

    <Fact>
    Public Sub CommentsAreAddedEditedAndDeleted()
        O.Yap(Sub()
                  O.Ana.ToolStripMenuItem2.PerformClick()
                  Dim f = Global.LanteLix.My.MyProject.Forms.frmYorum
                  For Each h In {({0, "TURKCE"}), ({1, "50"}), ({2, "Orta"}), ({2, "İyi"})}
                      f.DGV1.CurrentCell = f.DGV1(h(0), 0)
                      f.DGV1.BeginEdit(False)
                      f.DGV1.EditingControl.Text = h(1)
                      f.DGV1.EndEdit()
                  Next
              End Sub)
        Assert.Equal("TURKCE|50|İyi", O.Sql("SELECT Dersadi || '|' || SoruNo || '|' || Yorum FROM Kod_999"))
        O.Yap(Sub()
                  Dim f = Global.LanteLix.My.MyProject.Forms.frmYorum
                  f.Close()
                  f = Global.LanteLix.My.MyProject.Forms.frmYorum
                  f.Show()
                  Assert.Equal("İyi", f.DGV1(2, 0).Value)
                  f.DGV1.CurrentCell = f.DGV1(0, 0)
                  AnaOturumu.Tikla(f.Button2)
                  f.Close()
              End Sub)
        Assert.Equal(0L, O.Sql("SELECT COUNT(*) FROM Kod_999"))
    End Sub

    <Fact>
    Public Sub ExamDeleteDropsTheExamItsTableAndKeys()
        O.Sql("CREATE TABLE oss92 (s_no TEXT)")
        O.Yap(Sub()
                  O.Ana.sinavsil.PerformClick()
                  Assert.DoesNotContain(O.Ana.List4.Items.Cast(Of String), Function(s) s.StartsWith("91 "))
                  O.Ana.List4.SelectedIndex = O.Ana.List4.FindString("92 ")
                  AnaOturumu.Tikla(O.Ana.Button1)
                  AnaOturumu.Tikla(O.Ana.Button2)
              End Sub)
        Assert.Equal(0L, O.Sql("SELECT COUNT(*) FROM sabit WHERE S_NO = '92'") + O.Sql("SELECT COUNT(*) FROM Cevap WHERE S_No = '92'") + O.Sql("SELECT COUNT(*) FROM sqlite_master WHERE name = 'oss92'"))
    End Sub

    <Fact>
    Public Sub CompactKeepsTheOriginalAsBackupAndReopens()
        O.Yap(Sub() O.Ana.dosduz.PerformClick())
        Assert.True(File.Exists(Path.Combine(O.Klasor, "yedek.accdb")))
        Assert.Equal(5L, O.Sql("SELECT COUNT(*) FROM Kod_004"))
        Assert.Equal(4L, O.Sql("SELECT COUNT(*) FROM oss91"))
        Assert.True(O.Ana.sinav.Enabled)
    End Sub

    <Fact>
    Public Sub PeriodSwitchMakesANewPeriodFromTheTemplateAndComesBack()
        Dim yeni = Path.Combine(O.Klasor, "2026-2027sinav.accdb")
        File.Delete(yeni)
        AnaOturumu.Yanit = "Yes"
        Try
            O.Yap(Sub()
                      O.Ana.ComboBox9.Text = "2026-2027"
                      AnaOturumu.Tikla(O.Ana.Button20)
                      Assert.Equal("2026-2027sinav.accdb", SinavDosyaAdi)
                      Assert.Equal("2026-2027sinav.accdb", File.ReadAllLines(Path.Combine(O.Klasor, "donem.ini"))(0))
                      Assert.Equal("", SinavNo)
                      O.Ana.ComboBox9.Text = "tj"
                      AnaOturumu.Tikla(O.Ana.Button20)
                      O.Sec("91")
                  End Sub)
            Assert.Equal(0L, O.Sql("SELECT COUNT(*) FROM sabit", "2026-2027sinav.accdb"))
            Assert.Equal("tjsinav.accdb", SinavDosyaAdi)
        Finally
            AnaOturumu.Yanit = ""
            File.Delete(Path.Combine(O.Klasor, "donem.ini"))
        End Try
    End Sub

    <Fact>
    Public Sub ListLayoutGetsAColumnAdded()
        AnaOturumu.Eylem = Sub(f)
                               Dim l As ListeForm = f
                               l.List3.SelectedIndex = l.List3.FindString("2 - ")
                               l.List4.SelectedIndex = l.List4.FindStringExact("Ders 1 Doğru")
                               AnaOturumu.Tikla(l.Button1)
                               AnaOturumu.Tikla(l.Button3)
                               AnaOturumu.Tikla(l.Button4)
                           End Sub
        Try
            O.Yap(Sub() O.Ana._Toolbar1_Button3.PerformClick())
        Finally
            AnaOturumu.Eylem = Nothing
        End Try
        Assert.Equal("Adı Soyadı|Ders 1 Doğru|0", O.Sql("SELECT Alan01 || '|' || Alan02 || '|' || Alan03 FROM Kod_002 WHERE Sec_Kod = '2'"))
        Assert.True(O.Ana.Enabled)
    End Sub

    <Fact>
    Public Sub CodeTableNameIsEditedAndANewCodeAdded()
        Dim yaz = Sub(sutun As Integer, satir As Integer, deger As String)
                      Dim f = Global.LanteLix.My.MyProject.Forms.frmKategori
                      f.DGV1.CurrentCell = f.DGV1(sutun, satir)
                      f.DGV1.BeginEdit(False)
                      f.DGV1.EditingControl.Text = deger
                      f.DGV1.EndEdit()
                  End Sub
        O.Yap(Sub()
                  O.Ana.grupgir.PerformClick()
                  yaz(1, 0, "Merkez Okul")
              End Sub)
        ' The code typed on the new row, then its name.
        O.Yap(Sub() yaz(0, 1, "02"))
        O.Yap(Sub()
                  yaz(1, 1, "Şube")
                  Global.LanteLix.My.MyProject.Forms.frmKategori.Close()
              End Sub)
        Assert.Equal("Merkez Okul", O.Sql("SELECT Sec_Ad FROM Kod_101 WHERE Sec_Kod = '01'"))
        Assert.Equal("Şube", O.Sql("SELECT Sec_Ad FROM Kod_101 WHERE Sec_Kod = '02'"))
        ' A name typed on the new row without a code is not stored; another row left unchanged; then
        ' the code of that new row: it is added, and the other row keeps its code.
        Try
            O.Yap(Sub()
                      O.Ana.grupgir.PerformClick()
                      yaz(1, 2, "Yeni")
                  End Sub)
            O.Yap(Sub() yaz(1, 0, "Merkez Okul"))
            O.Yap(Sub()
                      yaz(0, 2, "03")
                      Global.LanteLix.My.MyProject.Forms.frmKategori.Close()
                  End Sub)
            Assert.Equal("01,02,03", O.Sql("SELECT group_concat(Sec_Kod) FROM (SELECT Sec_Kod FROM Kod_101 ORDER BY Sec_Kod)"))
        Finally
            O.Sql("DELETE FROM Kod_101 WHERE Sec_Kod = '03'")
        End Try
    End Sub

    <Fact>
    Public Sub ColourPickerSetsTheFirstColour()
        O.Yap(Sub()
                  AnaOturumu.Tikla(O.Ana.Button7)
                  AnaOturumu.Tikla(Global.LanteLix.My.MyProject.Forms.RenkSec.Controls("Butt6"))
              End Sub)
        Assert.Equal(6, BirinciRenk)
    End Sub

    <Fact>
    Public Sub LanguageButtonsSwitchCaptionsAndSaveTheChoice()
        AnaOturumu.Eylem = Sub(f) AnaOturumu.Tikla(CType(f, GenSabit).Command1)
        Try
            O.Yap(Sub() O.Ana.ToolStripButton2.PerformClick())
            Assert.Equal("Exam", O.Ana.sinav.Text)
            Assert.Equal("002", File.ReadAllLines(Path.Combine(O.Klasor, "sinav.ini"))(9))
            O.Yap(Sub() O.Ana.ToolStripButton1.PerformClick())
            Assert.Equal("Sınav", O.Ana.sinav.Text)
        Finally
            AnaOturumu.Eylem = Nothing
        End Try
    End Sub

    Private Function Rapor(dugme As String, Optional hazirla As Action = Nothing) As XLWorkbook
        Return O.Excel(Sub()
                           O.Ana.karneliste.PerformClick()
                           O.Ana.List3.SelectedIndex = O.Ana.List3.FindString("1 - ")
                           If hazirla IsNot Nothing Then hazirla()
                           AnaOturumu.Tikla(O.Ana.Controls.Find(dugme, True)(0))
                       End Sub)
    End Function

    ' The cells of a sheet as "A1=text" lines.
    Private Shared Function Hucreler(ws As IXLWorksheet) As String
        Return String.Join(vbLf, ws.CellsUsed().Select(Function(c) c.Address.ToStringRelative() & "=" & c.GetFormattedString()))
    End Function

    <Fact>
    Public Sub ListAndSpecialListWriteTheLayoutRows()
        Dim liste = Hucreler(Rapor("Command12").Worksheet(1))
        For Each h In {"A10=Naz", "B10=B", "D10=3.75", "E10=75.00", "F10=4", "E11=93.75"}
            Assert.Contains(h, liste)
        Next
        Dim ozel = Hucreler(Rapor("Button11").Worksheet(1))
        For Each h In {"A6=Naz", "B6=B", "D6=3.75", "E6=75.00", "F6=4"}
            Assert.Contains(h, ozel)
        Next
        ' A field after the answer grid (questions 1-5 in B-F) is captioned over its own column.
        O.Sql("INSERT OR REPLACE INTO Kod_002 (Sec_Kod, SinavTipi, ListeAdi, Alan01, Alan02, Alan03) VALUES ('3', '1', 'Cevaplı', 'Adı Soyadı', 'Ders 1 Öğrenci Cevapları', 'Sınıf')")
        ozel = Hucreler(Rapor("Button11", Sub() O.Ana.List3.SelectedIndex = O.Ana.List3.FindString("3 - ")).Worksheet(1))
        For Each h In {"F2=5", "G2=Sınıf", "G6=B"}
            Assert.Contains(h, ozel)
        Next
        ' A Writing Score and the Toplam Puan that adds it go after the grid too. With coefficients,
        ' Naz's booklet G (no set of its own) takes booklet A's.
        Dim onlu = Module1.OzelListe10
        Try
            O.Sql("UPDATE Kod_001 SET Alan04 = 'Writing Score' WHERE Sec_Kod = '1'")
            O.Sql("UPDATE oss91 SET Alan04 = '7', E_KT = CASE Alan01 WHEN 'Naz' THEN 'G' WHEN 'Ece' THEN '' ELSE E_KT END")
            O.Sql("UPDATE Kod_002 SET Alan01 = 'Kitapçık', Alan04 = 'Writing Score', Alan05 = 'Toplam Puan' WHERE Sec_Kod = '3'")
            Module1.OzelListeKat = True : Module1.OzelListe10 = False
            Dim ws = Rapor("Button11", Sub() O.Ana.List3.SelectedIndex = O.Ana.List3.FindString("3 - ")).Worksheet(1)
            ozel = Hucreler(ws)
            For Each h In {"A3=AB", "A6=G", "B6=20", "F6=0", "H6=7.00"}
                Assert.Contains(h, ozel)
            Next
            Assert.Equal("SUM(H6)", ws.Cell("I6").FormulaA1)
        Finally
            Module1.OzelListeKat = False : Module1.OzelListe10 = onlu
            O.Sql("UPDATE Kod_001 SET Alan04 = '0' WHERE Sec_Kod = '1'")
            O.Sql("UPDATE oss91 SET E_KT = CASE Alan01 WHEN 'Naz' THEN 'A' WHEN 'Ece' THEN 'A' ELSE E_KT END")
        End Try
    End Sub

    <Fact>
    Public Sub FastListSavesAWorkbookBesideTheProgram()
        Dim once = Now.AddSeconds(-1)
        O.Yap(Sub()
                  O.Ana.karneliste.PerformClick()
                  O.Ana.List3.SelectedIndex = O.Ana.List3.FindString("1 - ")
                  AnaOturumu.Tikla(O.Ana.Button15)
              End Sub)
        Dim dosya = New DirectoryInfo(O.Klasor).GetFiles("Deneme *.xlsx").Single(Function(f) f.LastWriteTime >= once)
        Dim ws = New XLWorkbook(dosya.FullName).Worksheet(1)
        dosya.Delete()
        Assert.Equal({"Ali", "Can", "Ece", "Naz"}, ws.Column(1).CellsUsed().Skip(1).Select(Function(c) c.GetString()))
    End Sub

    <Fact>
    Public Sub PerGroupListPutsEachClassOnItsOwnSheet()
        Dim wb = Rapor("Button19", Sub() O.Ana.Combo2.Text = "Sınıf")
        Dim a = Hucreler(wb.Worksheets.First(Function(w) w.Name.StartsWith("A")))
        Assert.Contains("A7=Ali", a) : Assert.Contains("A8=Can", a) : Assert.DoesNotContain("Ece", a)
        ' The lesson band stands over the lesson's columns on every sheet.
        Dim b = Hucreler(wb.Worksheets.First(Function(w) w.Name.StartsWith("B")))
        Assert.Contains("A8=Naz", b) : Assert.Contains("D5=TURKCE", a) : Assert.Contains("D5=TURKCE", b)
        ' With the answer key, every sheet has exam 91's in the same column.
        Dim anahtarli = O.Ana.CheckBox2.Checked
        Try
            wb = Rapor("Button19", Sub()
                                       O.Ana.Combo2.Text = "Sınıf"
                                       O.Ana.CheckBox2.Checked = False
                                   End Sub)
            Assert.Single(wb.Worksheets.Where(Function(w) w.Name <> "Sheet1").Select(Function(w) w.CellsUsed().First(Function(c) c.GetString() = "Cevaplar").Address.ToStringRelative()).Distinct())
            Assert.Equal("ABCDE", wb.Worksheet(2).Cell("H5").GetString())
        Finally
            O.Ana.CheckBox2.Checked = anahtarli
        End Try
    End Sub

    <Theory>
    <InlineData("Button13", "TOPLAM PUAN")>
    <InlineData("Button14", "ORTALAMA PUAN")>
    Public Sub ReportCardsOnePerStudentInTheRange(dugme As String, baslik As String)
        Dim kart = Hucreler(Rapor(dugme, Sub()
                                             O.Ana.TextBox3.Text = "1"
                                             O.Ana.TextBox4.Text = "4"
                                         End Sub).Worksheet(1))
        Assert.Equal(4, kart.Split(vbLf).Count(Function(l) l.EndsWith("=" & baslik)))
        Assert.Contains("=Naz", kart)
    End Sub

    <Fact>
    Public Sub AnswerKeysAndGroupAverages()
        Assert.Contains("B4=TURKCE" & vbLf & "A5=Soru No" & vbLf & "B5=A" & vbLf & "A6=1" & vbLf & "B6=A", Hucreler(Rapor("Button4").Worksheet("Cevaplar")))
        ' Exam 96: a later lesson longer than the first keeps its last questions.
        Try
            O.Yap(Sub() O.Tanimla("96", "4", {"TURKCE", "3", "20", "0", "0", False, "ABC"}, {"MAT", "5", "20", "0", "0", False, "EDCBA"}))
            Dim cevap = Hucreler(Rapor("Button4").Worksheet("Cevaplar"))
            Assert.Contains("A10=5" & vbLf & "C10=A", cevap)
        Finally
            O.Yap(Sub() O.Sec("91"))
        End Try
        ' Averages by class (Alan02): A 100, B 87.5.
        Dim ort = Hucreler(Rapor("Button5", Sub() O.Ana.ComboBox1.SelectedIndex = 1).Worksheet(1))
        Assert.Contains("B4=A" & vbLf & "C4=2" & vbLf & "D4=100.00" & vbLf & "A5=2" & vbLf & "B5=B" & vbLf & "C5=2" & vbLf & "D5=87.50", ort)
        ' A zero score is left out of its group's average: B 100.
        Dim eski = O.Sql("SELECT DersPuan1 FROM oss91 WHERE Alan01 = 'Naz'")
        O.Sql("UPDATE oss91 SET DersPuan1 = 0 WHERE Alan01 = 'Naz'")
        Try
            ort = Hucreler(Rapor("Button5", Sub() O.Ana.ComboBox1.SelectedIndex = 1).Worksheet(1))
            Assert.Contains("B5=B" & vbLf & "C5=2" & vbLf & "D5=100.00", ort)
        Finally
            O.Sql("UPDATE oss91 SET DersPuan1 = " & CDbl(eski).ToString(Globalization.CultureInfo.InvariantCulture) & " WHERE Alan01 = 'Naz'")
        End Try
    End Sub

    <Fact>
    Public Sub QuestionAnalysisWritesFrequenciesAndAWorkbook()
        Dim once = Now.AddSeconds(-1)
        ' The frequency table is made again when it is missing.
        O.Sql("DROP TABLE Frekans")
        O.Yap(Sub()
                  O.Ana.karneliste.PerformClick()
                  AnaOturumu.Tikla(O.Ana.Button3)
              End Sub)
        ' Booklet A, lesson 1: 5 questions; Naz left question 5 at A (key E).
        Assert.Equal(5L, O.Sql("SELECT COUNT(*) FROM Frekans"))
        Assert.Equal(1.0, O.Sql("SELECT A FROM Frekans WHERE SoruNo = 5"))
        Assert.True(File.GetLastWriteTime(Path.Combine(O.Klasor, "Deneme", "DenemeTURKCEA.xlsx")) >= once)
    End Sub

    <Fact>
    Public Sub QuestionAnalysisRanksSheetsWithoutABookletWithTheirBestFitBooklet()
        ' Exam 95: Ali 100 (A), Bor 75 (no booklet, scored as A and kept as K), Cem 50 (A), Ded 0 (K).
        ' Booklet A's four sheets rank 1 to 4, so Ali alone is the upper group and Ded the lower.
        Try
            O.Yap(Sub()
                      O.Tanimla("95", "4", {"TURKCE", "5", "20", "0", "0", False, "ABCDE"})
                      O.Degerlendir("AliA01AABCDE", "BorA01 ABCDA", "CemA01AABCAA", "DedA01 AAAAA")
                      O.Ana.karneliste.PerformClick()
                      AnaOturumu.Tikla(O.Ana.Button3)
                  End Sub)
            Assert.Equal("1|0,0.5|0.5,0.5|0.5,0.5|0.5,0.5|0.5", O.Sql("SELECT group_concat(Zorluk || '|' || Ayirici) FROM Frekans WHERE Kitap = 'A' ORDER BY SoruNo"))
        Finally
            O.Yap(Sub() O.Sec("91"))
        End Try
    End Sub

    <Fact>
    Public Sub AllExamHistoryOfOneStudent()
        AnaOturumu.Eylem = Sub(f)
                               f.Controls.OfType(Of TextBox).First().Text = "Naz"
                               CType(f.AcceptButton, Button).PerformClick()
                           End Sub
        ' Exam 95 was never scored, so it has no table and adds no rows.
        O.Sql("INSERT INTO sabit (S_NO, TARIH) VALUES ('95', '2000-01-15 00:00:00')")
        Try
            Dim gecmis = Hucreler(Rapor("Button21", Sub() O.Ana.CheckBox2.Checked = False).Worksheet(1))
            Assert.Contains("A4=Toplam Sayı : 1", gecmis) : Assert.Contains("A7=Naz", gecmis) : Assert.Contains("E7=75.00", gecmis) : Assert.Contains("G7=91", gecmis)
            ' The answer key stands beside the exam column, not over it.
            Assert.Contains("H4=TURKCE", gecmis) : Assert.Contains("H5=A" & vbLf & "I5=ABCDE", gecmis)
        Finally
            AnaOturumu.Eylem = Nothing
            O.Sql("DELETE FROM sabit WHERE S_NO = '95'")
        End Try
    End Sub

    <Fact>
    Public Sub StudentsButtonOpensTheStudentListThatSaves()
        AnaOturumu.Eylem = Sub(f)
                               For Each a In {"txtNo=501", "txtAd=Deniz", "txtSoyad=Kaya"}
                                   CType(f.GetType().GetField(a.Split("="c)(0), BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), TextBox).Text = a.Split("="c)(1)
                               Next
                               AnaOturumu.Cagir(f, "Kaydet", Nothing, EventArgs.Empty)
                               f.Close()
                           End Sub
        Try
            O.Yap(Sub() O.Ana.ToolStripButton4.PerformClick())
        Finally
            AnaOturumu.Eylem = Nothing
        End Try
        Assert.Equal("Deniz Kaya", O.Sql("SELECT Sec_AdSoyad FROM Ogrenciler WHERE Sec_Kod = '501'", GenelSinavDillerV97.DbYolu))
    End Sub
End Class
