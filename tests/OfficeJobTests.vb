Imports System.Data.SQLite
Imports System.Reflection
Imports ClosedXML.Excel
Imports LanteLix

' Exam 7001 as a user makes it: optical form 4 (student no 4, name 10, class -1 from a CSV), two lessons of
' five questions with booklet A keys, six students read from a TXT and scored by Baba's Değerlendir.
Public Class OfficeSinavi
    ''' <summary>
    ''' The exam number that every fixture query and test filters on.
    ''' </summary>
    Public Const No As String = "7001"
    ''' <summary>
    ''' Made once per run. CreateDirectory also returns the folder when it already exists.
    ''' </summary>
    Public Shared ReadOnly Klasor As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "LanteLix-office")).FullName

    ''' <summary>
    ''' xUnit builds this fixture once for OfficeJobTests and shares it, so the exam is set up and
    ''' scored once before any test reads the results.
    ''' </summary>
    Public Sub New()
        ' The form is only constructed and disposed, so that its construction runs before its
        ' field rows are updated below.
        Using o As New frmOptikFormModern_SQLite_V46() : End Using
        For Each optikAlan In New Object()() {New Object() {1, "Öğrenci No", 4}, New Object() {2, "Adı Soyadı", 10}, New Object() {3, "Sınıf", -1}}
            ' Each array holds AlanNo, name and length, bound to @p0 to @p2.
            Sql("UPDATE OptikFormAlanlari SET AlanAdi=@p1,AlanUzunlugu=@p2 WHERE FormKodu='4' AND AlanNo=@p0", optikAlan)
        Next
        Using s As New frmSabitlerModernOnizleme() : Ekran.Cagir(s, "EnsureSchema") : End Using
        ' INSERT OR REPLACE lets the fixture run again on the same database.
        Sql("INSERT OR REPLACE INTO Sinavlar(SinavNo,Tarih,Aciklama,SinavTipi,DersSayisi,KitapcikDikkateAlma,AyriPuan,Cevrim,DY) VALUES(@p0,'2026-12-15','Deneme','1',2,0,0,0,0)", No)
        For Each ders In New Object()() {New Object() {1, "Türkçe", "ABCDE"}, New Object() {2, "Matematik", "EDCBA"}}
            Sql("INSERT OR REPLACE INTO SinavDersleri(SinavNo,DersNo,DersAdi,SoruSayisi,DogruKatsayisi,YanlisKatsayisi,CokluCevap) VALUES(@p0,@p1,@p2,5,'1','0',0)", No, ders(0), ders(1))
            Sql("INSERT OR REPLACE INTO CevapAnahtarlari(SinavNo,DersNo,Kitapcik,Cevaplar) VALUES(@p0,@p1,'A',@p2)", No, ders(0), ders(2))
        Next
        Dim txt = Path.Combine(Klasor, "optik7001.txt"), csv = Path.Combine(Klasor, "sinif7001.csv")
        ' Each line is four digits, a ten-character name, booklet A and then five answers per
        ' lesson. Ali matches both keys for 10 right, Ayse misses the last question of each
        ' lesson, Can leaves blanks and Nur answers nothing.
        File.WriteAllLines(txt, {"0001Ali YilmazAABCDEEDCBA", "0002Ayse Kaya AABCDAEDCBE", "0003Can Demir AABC  EDC  ",
                                 "0004Ece Sahin AEDCBAABCDE", "0005Efe Aydin ABBBBBCCCCC", "0006Nur Celik A          "})
        ' Keyed by student number, the CSV gives each student a class.
        File.WriteAllLines(csv, {"No;Sinif", "0001;9A", "0002;9B", "0003;9A", "0004;9C", "0005;9B", "0006;9A"})
        Using b As New Baba()
            Module1.SinavNo = No
            ' The preview is built for form 4 with exam 7001 active.
            frmSabitlerModernOnizleme.LastSelectedFormNo = 4
            Ekran.Cagir(b, "BuildTransferPreview")
            DirectCast(Ekran.Alan(b, "txtTransferTxt"), TextBox).Text = txt
            ' The external-field dialog: student number from ALAN01, CSV key "No", class from "Sinif".
            Ekran.Calistir(Sub() Ekran.Cagir(b, "TransferDegerlendir", Nothing, EventArgs.Empty), csv,
                           Sub(f)
                               Dim kutular = Ekran.Denetimler(Of ComboBox)(f)
                               ' The first two boxes take their first entries and the third its
                               ' second, which picks the CSV's Sinif column.
                               kutular(0).SelectedIndex = 0 : kutular(1).SelectedIndex = 0 : kutular(2).SelectedIndex = 1
                               Ekran.Denetimler(Of Button)(f).First(Function(x) x.Text.StartsWith("Eşleştir")).PerformClick()
                           End Sub)
        End Using
    End Sub

    Public Shared Sub Sql(text As String, ParamArray values() As Object)
        Using cn As New SQLiteConnection("Data Source=" & GenelSinavDillerV97.DbYolu & ";Version=3;"), cmd As New SQLiteCommand(text, cn)
            cn.Open()
            For i = 0 To values.Length - 1 : cmd.Parameters.AddWithValue("@p" & i, values(i)) : Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Shared Function Deger(text As String) As Object
        Using cn As New SQLiteConnection("Data Source=" & GenelSinavDillerV97.DbYolu & ";Version=3;"), cmd As New SQLiteCommand(text, cn)
            cn.Open()
            cmd.Parameters.AddWithValue("@s", No)
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Class

' Runs a job as a user would: a timer answers the dialogs it opens (a file dialog gets the given file,
' a message box is noted and closed, any other modal form goes to formda).
Public NotInheritable Class Ekran
    ''' <summary>
    ''' Shared by every run, so messages from different jobs accumulate in order.
    ''' </summary>
    Public Shared ReadOnly Mesajlar As New List(Of String)

    Public Shared Sub Calistir(isi As Action, Optional dosya As String = Nothing, Optional formda As Action(Of Form) = Nothing)
        ' Each modal form is handled once, however many ticks see it open.
        Dim goruldu As New HashSet(Of Form)
        ' A Windows Forms timer ticks on the UI thread, so its ticks run inside the message loop
        ' of whatever modal window the job opens.
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick,
                Sub()
                    For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                        ' Snapshot with ToList, because closing a form changes OpenForms during
                        ' the loop.
                        If Not f.Visible OrElse Not f.Modal OrElse Not goruldu.Add(f) Then Continue For
                        ' Message boxes and file dialogs are recognised by type name, and their
                        ' private fields are read directly.
                        If f.GetType().Name = "MessageBoxForm" Then
                            Mesajlar.Add(CStr(Alan(f, "msgbox_text"))) : f.Close()
                        ElseIf f.GetType().Name = "DialogForm" Then
                            ' The file dialog's form is a wrapper; its owner holds the file name
                            ' box and the open or save button.
                            Dim d = Alan(f, "owner")
                            If dosya IsNot Nothing Then DirectCast(Alan(d, "fileNameComboBox"), ComboBox).Text = dosya
                            DirectCast(Alan(d, "openSaveButton"), Button).PerformClick()
                        ElseIf formda IsNot Nothing Then
                            formda(f)
                        End If
                    Next
                End Sub
            t.Start()
            ' The job runs on this thread. The timer is disposed, and so stops, when the job
            ' returns.
            isi()
        End Using
    End Sub

    Public Shared Function Alan(o As Object, ad As String) As Object
        Dim t = o.GetType()
        ' Walks up to the base types because GetField on a type does not return private fields
        ' declared on its bases.
        Do Until t Is Nothing OrElse t.GetField(ad, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(ad, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o)
    End Function

    Public Shared Function Cagir(o As Object, ad As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(ad, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, args)
    End Function

    Public Shared Function Denetimler(Of T As Control)(c As Control) As List(Of T)
        Dim sonuc = c.Controls.OfType(Of T)().ToList()
        ' Direct children come before deeper ones. Tests rely on this order when they index the
        ' returned boxes and grids.
        For Each alt As Control In c.Controls : sonuc.AddRange(Denetimler(Of T)(alt)) : Next
        Return sonuc
    End Function
End Class

Public Class OfficeJobTests
    Implements IClassFixture(Of OfficeSinavi)

    Private Shared Function ListeFormu() As frmListeAlModern
        ' Shown and closed once before the list rows are written.
        Using t As New frmListeTasarimModern() : t.Show() : End Using
        OfficeSinavi.Sql("INSERT OR REPLACE INTO ListeTanimlari(FormNo,ListeNo,ListeAdi) VALUES(4,1,'Sonuç')")
        ' The nine keys, in this order, give the export its columns 1 to 9. The checks below read
        ' column 2 as the name, 3 as the class, 6 as lesson 1's right answers and 8 as the total
        ' score.
        Dim anahtarlar = {"OPTIK:1", "OPTIK:2", "OPTIK:3", "KAYIT:KITAPCIK", "DERS:1:OGRENCICEVAP", "DERS:1:DOGRU", "DERS:2:NET", "TOPLAM:PUAN", "SIRALAMA:1"}
        For i = 0 To anahtarlar.Length - 1
            OfficeSinavi.Sql("INSERT OR REPLACE INTO ListeAlanlari(FormNo,ListeNo,Sira,AlanAnahtari) VALUES(4,1,@p0,@p1)", i + 1, anahtarlar(i))
        Next
        Dim f As New frmListeAlModern(OfficeSinavi.No, 4)
        f.Show()
        Return f
    End Function

    ' The program writes beside itself; an earlier run's file would move the number on.
    Private Shared Function Yeni(ParamArray parcalar() As String) As String
        ' Built under the program's folder with the given subfolders.
        Dim dosya = Path.Combine({Application.StartupPath}.Concat(parcalar).ToArray())
        If File.Exists(dosya) Then File.Delete(dosya)
        Return dosya
    End Function

    Private Shared Function Sayfa(dosya As String) As IXLWorksheet
        ' The path doubles as the failure message.
        Assert.True(File.Exists(dosya), dosya)
        Return New XLWorkbook(dosya).Worksheet(1)
    End Function

    <Fact>
    Public Sub DegerlendirmeHariciAlaniCsvdenOkur()
        ' Student 0004's class 9C comes from the CSV through field 3.
        Assert.Equal("9C", OfficeSinavi.Deger("SELECT h.Deger FROM OgrenciHariciAlanlar h JOIN TransferGecici g ON g.SinavNo=h.SinavNo AND g.SatirNo=h.SatirNo WHERE h.SinavNo=@s AND h.AlanNo=3 AND g.ALAN01='0004'"))
        ' Row 1 is Ali, who got all ten right.
        Assert.Equal(10.0, Convert.ToDouble(OfficeSinavi.Deger("SELECT ToplamDogru FROM SinavOgrenciSonuclari WHERE SinavNo=@s AND SatirNo=1")))
    End Sub

    <Fact>
    Public Sub ListeExcelDosyasiYazar()
        Dim dosya = Yeni("Genel", "Liste_7001_Deneme_01.xlsx")
        Using f = ListeFormu()
            Ekran.Calistir(Sub() Ekran.Cagir(f, "ExportClick", Nothing, EventArgs.Empty))
        End Using
        Dim ws = Sayfa(dosya)
        Assert.Equal("Liste", ws.Name)
        ' Row 8 holds the first student. H holds the total score, averaged over the six student
        ' rows 8 to 13.
        Assert.Equal("Kayıt Sayısı: 6", ws.Cell(4, 1).GetText())
        Assert.Equal("Ali Yilmaz", ws.Cell(8, 2).GetText())
        Assert.Equal("9A", ws.Cell(8, 3).GetText())
        Assert.Equal(5.0, ws.Cell(8, 6).GetDouble())
        Assert.Equal("AVERAGE(H8:H13)", ws.Cell(14, 8).FormulaA1)
    End Sub

    <Fact>
    Public Sub OzelListeCevaplariSoruSoruYazar()
        Dim dosya = Yeni("Genel", "OzelListe_7001_Deneme_01.xlsx")
        ' Genel Sabitler's default type: 1 for a right answer, 0 for a wrong one.
        Module1.OzelListe10 = True : Module1.OzelListeKat = False
        Using f = ListeFormu()
            Ekran.Calistir(Sub() Ekran.Cagir(f, "ExportSpecialClick", Nothing, EventArgs.Empty))
        End Using
        Dim ws = Sayfa(dosya)
        ' Student 2 answered ABCDA to the key ABCDE: one column per question, the last marked apart.
        Assert.True(ws.Cell(6, 9).IsMerged())
        Assert.Equal(5.0, ws.Cell(7, 9).GetDouble())
        ' Question 4, answered right, looks like question 1; question 5, answered wrong, looks
        ' different.
        Assert.Equal(ws.Cell(9, 5).GetFormattedString(), ws.Cell(9, 8).GetFormattedString())
        Assert.NotEqual(ws.Cell(9, 5).GetFormattedString(), ws.Cell(9, 9).GetFormattedString())
    End Sub

    <Fact>
    Public Sub SoruAnaliziDersVeKitapcikBasinaExcelYazar()
        ' Files are written per lesson and booklet. Lesson 1's file is removed too, so both
        ' numbers start again at 01.
        Dim dosya = Yeni("SoruAnalizi_7001_02_A_01.xlsx")
        Yeni("SoruAnalizi_7001_01_A_01.xlsx")
        Using f = ListeFormu()
            Ekran.Calistir(Sub() Ekran.Cagir(f, "SoruAnaliziniExcelAl", Nothing, EventArgs.Empty))
        End Using
        Dim ws = Sayfa(dosya)
        Assert.Equal("Soru Analizi", ws.Name)
        Assert.Equal(6, ws.LastRowUsed().RowNumber())
    End Sub

    <Fact>
    Public Sub KonuMaddeExceldenAktarilir()
        Dim dosya = KonuDosyasi()
        ' The course and topic columns swapped before applying: the course list shows the new one first.
        Dim listelenen As Object = Nothing
        Using f As New frmKonuMaddeModern(OfficeSinavi.No)
            DirectCast(Ekran.Alan(f, "txtFile"), TextBox).Text = dosya
            Ekran.Calistir(Sub() Ekran.Cagir(f, "Preview_Click", Nothing, EventArgs.Empty), Nothing,
                           Sub(m)
                               Dim gridler = Ekran.Denetimler(Of DataGridView)(m)
                               Dim uygula = Ekran.Denetimler(Of Button)(m).First(Function(x) x.Text.StartsWith("Sütun"))
                               ' Column mappings read "index | name". Swapping them makes the
                               ' topic column act as the course.
                               gridler(0).Rows(0).Cells(1).Value = "02 | KONU" : gridler(0).Rows(1).Cells(1).Value = "01 | DERS"
                               uygula.PerformClick()
                               ' Read after the swapped mapping is applied, when the course list
                               ' shows a topic name first.
                               listelenen = gridler(1).Rows(0).Cells(0).Value
                               gridler(0).Rows(0).Cells(1).Value = "01 | DERS" : gridler(0).Rows(1).Cells(1).Value = "02 | KONU"
                               uygula.PerformClick()
                               uygula.PerformClick()
                           End Sub)
            Assert.Equal("Sözcükte Anlam", listelenen)
            Ekran.Cagir(f, "Save_Click", Nothing, EventArgs.Empty)
        End Using
        ' After saving, question 2 of lesson 1 is linked to its topic.
        Assert.Equal("Sözcükte Anlam", OfficeSinavi.Deger("SELECT k.KonuAdi FROM KonuSoruEsleme m JOIN KonuSozlugu k ON k.KonuID=m.KonuID WHERE m.SinavNo=@s AND m.DersNo=1 AND m.Kitapcik='A' AND m.SoruNo=2"))
        ' The file gives no answer for question 5, and the saved key stays ABCDE.
        Assert.Equal("ABCDE", OfficeSinavi.Deger("SELECT Cevaplar FROM CevapAnahtarlari WHERE SinavNo=@s AND DersNo=1"))
    End Sub

    <Fact>
    Public Sub KonuMaddePdfOgrenciBasinaSayfaYazar()
        ' Topics are imported straight through the preview and transfer calls, without the form.
        GenelSinavKonuAktar.Aktar(GenelSinavKonuAktar.Preview(KonuDosyasi(), OfficeSinavi.No))
        Dim pdf = Yeni("Genel", "KonuMadde_7001_Deneme_01.pdf")
        Using f = ListeFormu()
            Ekran.Calistir(Sub() Ekran.Cagir(f, "KonuPdfClick", Nothing, EventArgs.Empty))
        End Using
        ' A PDF file starts with the bytes %PDF.
        Assert.Equal("%PDF", File.ReadAllText(pdf).Substring(0, 4))
        Using d = PdfSharp.Pdf.IO.PdfReader.Open(pdf, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            ' At least one page for each of the six students.
            Assert.True(d.PageCount >= 6)
        End Using
    End Sub

    <Fact>
    Public Sub GemBoxDenemeBelgesiPdfOlur()
        Dim pdf = Yeni("HelloWorld.pdf")
        Using f As New frmDeneme()
            ' Writes HelloWorld.pdf beside the program.
            Ekran.Cagir(f, "Button1_Click", Nothing, EventArgs.Empty)
        End Using
        Using d = PdfSharp.Pdf.IO.PdfReader.Open(pdf, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.Equal(1, d.PageCount)
        End Using
    End Sub

    ' Topics of lesson 1 for booklet A; question 5's answer is left to the key already saved.
    Private Shared Function KonuDosyasi() As String
        Dim dosya = Path.Combine(OfficeSinavi.Klasor, "konu7001.xlsx")
        Using wb As New XLWorkbook()
            Dim ws = wb.AddWorksheet("Konular")
            Dim satirlar = {"DERS|KONU|CEVAP|A SORU NO", "Türkçe|Sözcükte Anlam|A|1", "Türkçe|Sözcükte Anlam|B|2", "Türkçe|Cümlede Anlam|C|3", "Türkçe|Paragraf|D|4", "Türkçe|Paragraf||5"}
            For r = 0 To satirlar.Length - 1
                Dim hucreler = satirlar(r).Split("|"c)
                ' Question numbers under A SORU NO are stored as numbers, not text; the header row
                ' stays text.
                For c = 0 To 3 : ws.Cell(r + 1, c + 1).Value = If(c = 3 AndAlso r > 0, CType(CInt(hucreler(c)), XLCellValue), hucreler(c)) : Next
            Next
            wb.SaveAs(dosya)
        End Using
        Return dosya
    End Function
End Class
