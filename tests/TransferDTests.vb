Imports System.Reflection
Imports LanteLix
Imports Microsoft.Office.Interop.Access.Dao

' Ana's Değerlendirme hands the reader's file to transferD, which copies it into OSGECICI.
' Exam 1 on form type 1: Numara (4) and Adı Soyadı (10), then the booklet and two lessons of 5.
Public Class TransferDTests
    ''' <summary>
    ''' This is a relative name, resolved against the current folder that Hazirla sets, so each test
    ''' reads and writes its own copy.
    ''' </summary>
    Private Const Optik As String = "optik.txt"

    ' A copy of the shipped empty database in a fresh current folder, and a reader file whose
    ' first record is the answer key, then 10 students.
    Friend Shared Function Hazirla() As Database
        Dim klasor = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(klasor)
        ' The path climbs four folders from the test assembly to the app's Debug net48 output, so
        ' that build must exist first.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(TransferDTests).Assembly.Location), "..", "..", "..", "..", "src", "bin", "Debug", "net48", "sinavbos.accdb"), Path.Combine(klasor, "sinav.accdb"))
        ' The current folder is process-wide. sinav.accdb, optik.txt and yedek.dat all resolve
        ' here afterwards.
        Directory.SetCurrentDirectory(klasor)
        Module1.SinavDosyaAdi = "sinav.accdb" : Module1.SinavNo = "1" : Module1.SinavTipNo = "1" : Module1.Demomu = 1
        ' Index 1 of Dersimiz holds a lesson's name and index 2 its question count: Türkçe and
        ' Matematik, 5 questions each.
        Module1.Dersimiz(1, 1) = "Türkçe" : Module1.Dersimiz(2, 1) = 5 : Module1.Dersimiz(1, 2) = "Matematik" : Module1.Dersimiz(2, 2) = 5
        Dim db = Module1.AccessDatabaseEngine.OpenDatabase(Module1.SinavDosyaAdi)
        Dim rs = db.OpenRecordset("sabit")
        rs.AddNew() : rs.Fields("S_NO").Value = "1" : rs.Fields("B").Value = 2 : rs.Update()
        rs = db.OpenRecordset("Kod_001")
        ' Seeks form type 1 through the Sec_Kod index and edits its first two name/width pairs:
        ' Numara 4 and Adı Soyadı 10.
        rs.Index = "Sec_Kod" : rs.Seek("=", "1") : rs.Edit()
        rs.Fields(1).Value = "Numara" : rs.Fields(2).Value = "4" : rs.Fields(3).Value = "Adı Soyadı" : rs.Fields(4).Value = "10"
        rs.Update()
        ' Writes 11 lines. The first is the key record: "0000", "CEVAP     ", booklet A, "ABCDE",
        ' "EDCBA". Then come students 1001 to 1010, named "OGRENCI 01" to "OGRENCI 10", each with
        ' booklet A, "ABCDA" and "EDCBE".
        File.WriteAllLines(Optik, {"0000CEVAP     AABCDEEDCBA"}.Concat(Enumerable.Range(1, 10).Select(Function(i) (1000 + i) & "OGRENCI " & Format(i, "00") & "AABCDAEDCBE")))
        Module1.DosyaAdi = Path.GetFullPath(Optik) : Module1.DosAdisi = Module1.DosyaAdi
        Return db
    End Function

    ' Xvfb has no window manager, so the first activation that loads the file is raised here.
    Private Shared Function Ac() As transferD
        Dim f As New transferD()
        f.Show()
        ' The protected Form.OnActivated is reachable only through reflection.
        GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
        Return f
    End Function

    <Fact>
    Public Sub TransferCopiesRecordsUpToDemoCapAndKeepsPositions()
        Dim db = Hazirla()
        Using f = Ac()
            f.Command5.PerformClick()
            ' Label3 shows the first record split by field widths: index 0 is the number, 1 the
            ' name, 2 and 3 the lessons, 24 the booklet letter.
            Assert.Equal({"0000", "CEVAP     ", "ABCDE", "EDCBA", "A"}, {f.Label3(0).Text, f.Label3(1).Text, f.Label3(2).Text, f.Label3(3).Text, f.Label3(24).Text})
            f.Command2.PerformClick()
            Assert.True(f.IsDisposed)
        End Using
        Dim rs = db.OpenRecordset("OSGECICI")
        ' Ten of the 11 lines arrive and the last one is 1009. So the key record is copied as the
        ' first of the ten, and student 1010 is left out.
        Assert.Equal(10, rs.RecordCount)
        rs.MoveLast()
        Assert.Equal({"1009", "OGRENCI 09", "A", "ABCDA", "EDCBE"}, {rs.Fields("Alan01").Value, rs.Fields("Alan02").Value, rs.Fields("Kitapcik").Value, rs.Fields("CEVAP1").Value, rs.Fields("CEVAP2").Value})
        Using f = Ac()
            ' A new form reads back the saved positions. 15 is the column right after 4 + 10
            ' characters, where the booklet sits, and 25 ends the second lesson (15 + 5 + 5).
            Assert.Equal({"15", "25"}, {f.Text2(48).Text, f.Text2(7).Text})
        End Using
    End Sub

    <Fact>
    Public Sub RulerClicksWriteColumnsIntoChosenPair()
        Hazirla()
        ' Control's protected OnMouseClick and OnClick are reached by reflection to raise the
        ' clicks.
        Dim olay = Function(t As Type, ad As String) t.GetMethod(ad, BindingFlags.NonPublic Or BindingFlags.Instance)
        Using f = Ac()
            ' Clicking Text2(3) chooses the pair that the ruler writes into.
            olay(GetType(Control), "OnMouseClick").Invoke(f.Text2(3), {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            For Each i In {6, 4, 13}
                olay(GetType(Control), "OnClick").Invoke(f.Label6(i), {EventArgs.Empty})
            Next
            ' After clicks on ruler labels 6, 4 and 13, the pair holds 5 and 14. That is the span
            ' of the ten-character name after the four-character number.
            Assert.Equal({"5", "14", "CEVAP     "}, {f.Text2(2).Text, f.Text2(3).Text, f.Label3(1).Text})
        End Using
    End Sub

    <Fact>
    Public Sub SetAnswerKeyStoresFirstRecordAndDropsItFromFile()
        Dim db = Hazirla()
        Dim yanit = DialogResult.Cancel
        Dim t As New Timer With {.Interval = 200}
        ' The handler reads yanit each time it fires, so changing yanit later changes the answer.
        ' transferD itself is never answered.
        AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(m) m.Modal AndAlso TypeOf m IsNot transferD).ToList().ForEach(Sub(m) m.DialogResult = yanit)
        Using f = Ac()
            ' With no booklet letter read, the user is asked for one; cancelled, nothing is stored.
            t.Start()
            f.Command6.PerformClick()
            t.Stop()
            Assert.Equal(0, db.OpenRecordset("Cevap").RecordCount)
            ' After the cancel, the reader file still has all 11 lines.
            Assert.Equal(11, File.ReadAllLines(Optik).Length)
            yanit = DialogResult.Yes
            ' Command5 loads the first record, booklet letter included, before the key is set
            ' again.
            f.Command5.PerformClick()
            t.Start()
            f.Command6.PerformClick()
            t.Stop()
            ' Once the key is stored, the first record shown is student 1001.
            Assert.Equal("1001", f.Label3(0).Text)
            f.Command3.PerformClick()
        End Using
        Dim rs = db.OpenRecordset("Cevap")
        ' The key record's two lessons are stored for exam 1.
        Assert.Equal({"1", "ABCDE", "EDCBA"}, {rs.Fields("S_No").Value, rs.Fields("Sozel01_A").Value, rs.Fields("Sozel02_A").Value})
        ' The key line is gone from the reader file, while yedek.dat keeps all 11 lines, and
        ' DosAdisi is cleared.
        Assert.Equal(10, File.ReadAllLines(Optik).Length)
        Assert.Equal(11, File.ReadAllLines("yedek.dat").Length)
        Assert.Equal("", Module1.DosAdisi)
    End Sub
End Class

' Ana's "Optik Form Bildirimi": a form type saved to Kod_001/Kod_003/Kod_004 and read back by ComboSec.
Public Class OptikFormTests
    <Fact>
    Public Sub SavedFormTypeIsReloadedOnOpen()
        Dim db = TransferDTests.Hazirla()
        Using a As New Ana()
            ' CreateKod004 runs on a throwaway Ana, which is disposed before the form opens.
            GetType(Ana).GetMethod("CreateKod004", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(a, Nothing)
        End Using
        Using f As New OptikForm()
            f.Show()
            ' The first form shows form type 1 as Hazirla edited it: Numara with width 4, and 10
            ' for the second field.
            Assert.Equal({"1", "Numara", "4", "10"}, {f.ComboBox26.Text, f.ComboBo1.Text, f.TextBo1.Text, f.TextBo2.Text})
            f.ComboBo3.Text = "Sınıf" : f.TextBo3.Text = "2" : f.ComboBox3.Text = "2" : f.CheckBox3.Checked = True : f.TextBox1.Text = "Deneme Formu"
            ' Button1 saves. The second instance below must read the third field, the checkbox and
            ' the form name back.
            f.Button1.PerformClick()
        End Using
        Using f As New OptikForm()
            f.Show()
            Assert.Equal({"Sınıf", "2", "2", "Deneme Formu"}, {f.ComboBo3.Text, f.TextBo3.Text, f.ComboBox3.Text, f.TextBox1.Text})
            Assert.True(f.CheckBox3.Checked)
        End Using
        Dim rs = db.OpenRecordset("select * from Kod_004 where Sec_Kod='1'")
        ' The form name is stored in Kod_004's Sec_Ad for type 1.
        Assert.Equal("Deneme Formu", rs.Fields("Sec_Ad").Value)
    End Sub
End Class
