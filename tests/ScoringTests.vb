Imports System.Data.SQLite
Imports LanteLix

''' <summary>Shared steps of the Baba job tests: private members, modal answers, a saved exam.</summary>
Friend Module BabaAdim
    ''' <summary>
    ''' Reads a non-public instance field of the object's runtime type by name, matching the name
    ''' case-insensitively. If no such field exists, GetField returns Nothing and the GetValue call
    ''' throws, so a renamed control fails the test right here.
    ''' </summary>
    Friend Function Al(o As Object, ad As String) As Object
        Return o.GetType().GetField(ad, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase).GetValue(o)
    End Function

    ''' <summary>
    ''' Invokes a non-public instance method and passes args in order. Unlike Al, the name must
    ''' match case exactly, and an overloaded name makes GetMethod throw. Event handlers get the
    ''' form itself as sender and EventArgs.Empty.
    ''' </summary>
    Friend Function Cagir(o As Object, ad As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(ad, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(o, args)
    End Function

    ''' <summary>Runs the job and answers each modal window it opens (a file dialog gets dosya, the first other eylem); returns the captions and texts of the rest.</summary>
    Friend Function Yanitla(isi As Action, Optional sonuc As DialogResult = DialogResult.OK, Optional dosya As String = Nothing, Optional eylem As Action(Of Form) = Nothing) As List(Of String)
        ' Holds one "caption|text" entry for each modal closed in the last branch below.
        Dim gorulen As New List(Of String)
        ' This is the Windows Forms timer, so Tick runs on the UI thread through whatever message
        ' loop is running. While isi waits inside a modal ShowDialog, that dialog's own loop keeps
        ' the ticks coming, which lets the handler close it. Polling every 150 ms means a dialog
        ' may stay open for up to one tick.
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               ' The array is a snapshot, because closing dialogs inside the loop
                               ' changes OpenForms. Every open modal is handled on every tick, so
                               ' a form that eylem leaves open falls to the last branch on a later
                               ' tick.
                               For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToArray()
                                   ' A file dialog is recognised only by a descendant button whose
                                   ' text contains "Open".
                                   Dim ac = Kontroller(f).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Contains("Open"))
                                   If dosya IsNot Nothing AndAlso ac IsNot Nothing Then
                                       ' The path goes into the first editable (DropDown style)
                                       ' combo box. dosya is cleared before the click, so the path
                                       ' serves one dialog only and any later file dialog falls to
                                       ' the other branches.
                                       Kontroller(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = dosya
                                       dosya = Nothing : ac.PerformClick()
                                   ElseIf eylem IsNot Nothing Then
                                       ' The action is cleared before it runs. If it opens another
                                       ' modal and the timer ticks again meanwhile, it is not run
                                       ' a second time.
                                       Dim e = eylem : eylem = Nothing : e(f)
                                   Else
                                       ' Convert.ToString turns a missing msgbox_text field into
                                       ' an empty string, so such a window yields only its caption
                                       ' and a bar, for example "Eksik Kitapçık Raporu|".
                                       gorulen.Add(f.Text & "|" & Convert.ToString(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)))
                                       ' Setting DialogResult closes the modal, and its ShowDialog
                                       ' returns sonuc to the code under test.
                                       f.DialogResult = sonuc
                                   End If
                               Next
                           End Sub
        ' The timer starts before the job, so dialogs the job opens synchronously are answered. It
        ' is disposed in Finally, so a failing job leaves no timer closing windows in later tests.
        t.Start()
        Try
            isi()
        Finally
            t.Dispose()
        End Try
        Return gorulen
    End Function

    Private Function Kontroller(c As Control) As IEnumerable(Of Control)
        ' Flattens depth-first: each control is followed by all its descendants, so controls
        ' nested in panels or group boxes are found too.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Kontroller(x)))
    End Function

    Friend Function Sorgu(sql As String) As Object
        ' Opens a new connection on every call. ExecuteScalar returns the first column of the
        ' first row, or Nothing when there is none, which is also what an INSERT gives back.
        Using cn As New SQLiteConnection("Data Source=" & GenelSinavDillerV97.DbYolu & ";Version=3;"), cmd As New SQLiteCommand(sql, cn)
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Saves an exam through Sabitler: dersler = "name:questions[:multi]", anahtarlar = booklet -> one key per lesson.</summary>
    Friend Sub SinavKaydet(no As String, formNo As Integer, dy As Integer, dersler As String(), anahtarlar As Dictionary(Of String, String()), Optional kitapcikli As Boolean = True)
        Using f As New frmSabitlerModernOnizleme()
            DirectCast(Al(f, "txtSinavNo"), TextBox).Text = no
            DirectCast(Al(f, "cmbSinavTipi"), ComboBox).SelectedIndex = formNo
            DirectCast(Al(f, "numDy"), NumericUpDown).Value = dy
            ' The box is set to the opposite of kitapcikli, so the default True leaves chkKitapcik
            ' unchecked.
            DirectCast(Al(f, "chkKitapcik"), CheckBox).Checked = Not kitapcikli
            DirectCast(Al(f, "chkAyripuan"), CheckBox).Checked = False
            ' The count is set before the loop, because the loop indexes rows 0 to dersler.Length
            ' - 1 of both tables and of each booklet array, and those entries must already exist.
            DirectCast(Al(f, "dersAdet"), NumericUpDown).Value = dersler.Length
            Dim t = DirectCast(Al(f, "dersler"), DataTable), c = DirectCast(Al(f, "cevaplar"), DataTable)
            Dim kitap = DirectCast(Al(f, "bookAnswers"), Dictionary(Of String, String()))
            For i = 0 To dersler.Length - 1
                ' "Mat:5" gives Ders "Mat", Soru 5 and Coklu False. "Coklu:2:1" gives Soru 2 and
                ' Coklu True, because only the presence of a third part is checked, not its value.
                Dim p = dersler(i).Split(":"c)
                t.Rows(i)("Ders") = p(0) : t.Rows(i)("Soru") = CInt(p(1)) : t.Rows(i)("Coklu") = p.Length > 2
                ' Each booklet letter must already be a key of bookAnswers, or the lookup throws.
                ' An empty anahtarlar writes nothing here.
                For Each k In anahtarlar
                    kitap(k.Key)(i) = k.Value(i)
                Next
                ' Booklet A's key also goes into the cevaplar table. With no A booklet, the cell
                ' gets an empty string.
                c.Rows(i)("Cevap") = If(anahtarlar.ContainsKey("A"), anahtarlar("A")(i), "")
            Next
            ' Any window is answered with OK. Asserting Empty makes any message box during saving
            ' fail the test.
            Assert.Empty(Yanitla(Sub() Cagir(f, "SaveClicked", f, EventArgs.Empty)))
        End Using
    End Sub

    ''' <summary>Optical form formNo: 5 chars name, 3 chars number, then booklet and lessons.</summary>
    Friend Sub OptikFormKur(formNo As Integer)
        ' Hazirla runs before the connection opens, because the statements below write
        ' OptikFormlar and OptikFormAlanlari.
        GenelSinavOptikDbV106.Hazirla()
        Using cn As New SQLiteConnection("Data Source=" & GenelSinavDillerV97.DbYolu & ";Version=3;")
            cn.Open()
            ' Old field rows are deleted first, so repeated calls with the same form number end
            ' with the same two fields rather than more. In "ALI  001AABCDEABCD", "ALI  " fills
            ' the 5-character name, "001" the number, "A" is the booklet, then "ABCDE" and "ABCD"
            ' are the two lessons.
            Using cmd As New SQLiteCommand("INSERT OR REPLACE INTO OptikFormlar VALUES(@k,'Test',0);DELETE FROM OptikFormAlanlari WHERE FormKodu=@k;INSERT INTO OptikFormAlanlari VALUES(@k,1,'Adı Soyadı',5,'0'),(@k,2,'Öğrenci No',3,'0');", cn)
                cmd.Parameters.AddWithValue("@k", formNo.ToString())
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Opens Değerlendirme on a Baba for the exam, with the optical TXT written from satirlar.</summary>
    Friend Function Degerlendirme(no As String, satirlar As String()) As Baba
        ' SinavNo is a global, so the exam chosen here stays current after this call. The caller
        ' owns the returned Baba and disposes it.
        Dim b As New Baba()
        Module1.SinavNo = no
        ' The file is named by exam number in the temp folder, so a later call for the same exam
        ' overwrites it.
        Dim yol = Path.Combine(Path.GetTempPath(), "optik_" & no & ".txt")
        File.WriteAllLines(yol, satirlar)
        Cagir(b, "BuildTransferPreview")
        DirectCast(Al(b, "txtTransferTxt"), TextBox).Text = yol
        Cagir(b, "TransferKonumlariGoster")
        Return b
    End Function
End Module

''' <summary>
''' All tests share the database at DbYolu and Module1's globals. Each test uses its own exam
''' number, 8001 to 8004, so result rows from different tests do not mix.
''' </summary>
Public Class ScoringTests
    Private Shared Function Sonuc(no As String, satir As Integer, sutun As String) As Double
        Return Convert.ToDouble(Sorgu("SELECT " & sutun & " FROM SinavOgrenciSonuclari WHERE SinavNo='" & no & "' AND SatirNo=" & satir))
    End Function

    <Fact>
    Public Sub NetTakesWrongAnswerPenaltyAndBookletsUseTheirOwnKey()
        OptikFormKur(3)
        SinavKaydet("8001", 3, 4, {"Mat:5", "Fen:4"}, New Dictionary(Of String, String()) From {{"A", {"ABCDE", "ABCD"}}, {"B", {"EDCBA", "DCBA"}}})
        Using b = Degerlendirme("8001", {"ALI  001AABCDEABCD", "VELI 002AABCAAAB D", "AYSE 003BEDCBADCBA", "CAN  004BABCDE    "})
            Assert.Empty(Yanitla(Sub() Cagir(b, "TransferDegerlendir", b, EventArgs.Empty)))
        End Using
        ' Row 1 is booklet A and matches both keys, 5 + 4 = 9 right, so its net is 9 with nothing
        ' taken off.
        Assert.Equal(9, Sonuc("8001", 1, "ToplamNet"))
        ' 6 right, 2 wrong, 1 blank; four wrong take one right: 6 - 2/4
        Assert.Equal(5.5, Sonuc("8001", 2, "ToplamNet"))
        ' Row 3 is booklet B and fully matches B's keys, giving 9 right. Against A's keys it would
        ' match only the middle C of the first lesson, giving 1.
        Assert.Equal(9, Sonuc("8001", 3, "ToplamDogru"))
        ' Row 4 is booklet B. "ABCDE" against "EDCBA" matches only at the third question, so 1
        ' right, and its second lesson is four spaces, so 4 blank.
        Assert.Equal(1, Sonuc("8001", 4, "ToplamDogru"))
        Assert.Equal(4, Sonuc("8001", 4, "ToplamBos"))
        ' The number is read as text from characters 6 to 8, so its leading zeros are kept.
        Assert.Equal("002", Sorgu("SELECT OgrenciNo FROM SinavOgrenciSonuclari WHERE SinavNo='8001' AND SatirNo=2"))
        ' Lesson answers are stored as read. Lesson 1 here is Mat, the first lesson.
        Assert.Equal("ABCAA", Sorgu("SELECT OgrenciCevap FROM SinavOgrenciDersSonuclari WHERE SinavNo='8001' AND SatirNo=2 AND DersNo=1"))
    End Sub

    <Fact>
    Public Sub MultiAnswerQuestionsGiveHalfForOneMissingChoice()
        OptikFormKur(3)
        ' Sabitler keeps a key within the question count, so a multi-answer key comes in as imported.
        SinavKaydet("8002", 3, 0, {"Coklu:2:1"}, New Dictionary(Of String, String()))
        ' This is the key for exam 8002, lesson 1, booklet A. The semicolon separates the two
        ' questions, so question 1 expects both A and B and question 2 expects C.
        Sorgu("INSERT INTO CevapAnahtarlari VALUES('8002',1,'A','AB;C')")
        ' Can's last answer has no space after it.
        Using b = Degerlendirme("8002", {"ALI  001AAB C ", "VELI 002AA C ", "AYSE 003AAC D ", "CAN  004AA C"})
            Assert.Empty(Yanitla(Sub() Cagir(b, "TransferDegerlendir", b, EventArgs.Empty)))
        End Using
        ' Row 1 answers AB and C, both right.
        Assert.Equal(2, Sonuc("8002", 1, "ToplamDogru"))
        ' Row 2 answers A and C: question 1 lacks B and gets half, and question 2 is right, giving
        ' 1.5. Row 4 has the same answers without the trailing space and scores the same.
        Assert.Equal(1.5, Sonuc("8002", 2, "ToplamDogru"))
        Assert.Equal(0.5, Sonuc("8002", 3, "ToplamDogru"))
        Assert.Equal(1.5, Sonuc("8002", 4, "ToplamDogru"))
    End Sub

    <Fact>
    Public Sub MissingBookletKeyIsReportedAndScoredZero()
        OptikFormKur(3)
        SinavKaydet("8003", 3, 0, {"Mat:3"}, New Dictionary(Of String, String()) From {{"A", {"ABC"}}})
        Dim gorulen As List(Of String)
        Using b = Degerlendirme("8003", {"ALI  001AABC", "VELI 002CABC"})
            gorulen = Yanitla(Sub() Cagir(b, "TransferDegerlendir", b, EventArgs.Empty))
            ' Row 2 is booklet C, which has no key. The report entry is keyed by row number and
            ' names the booklet and the lesson.
            Assert.Equal("C — Ders 1 anahtarı eksik", DirectCast(Al(b, "eksikKitapcikSatirlari"), Dictionary(Of Integer, String))(2))
        End Using
        Assert.Equal("Eksik Kitapçık Raporu|", Assert.Single(gorulen))
        Assert.Equal(3, Sonuc("8003", 1, "ToplamDogru"))
        ' Row 2's answers match booklet A's key exactly, yet it scores 0, so a row is not scored
        ' against another booklet's key.
        Assert.Equal(0, Sonuc("8003", 2, "ToplamDogru"))
    End Sub

    <Fact>
    Public Sub DemoScoresTenRowsAndLessonlessExamIsRefused()
        OptikFormKur(3)
        SinavKaydet("8004", 3, 0, {"Mat:1"}, New Dictionary(Of String, String()) From {{"A", {"A"}}})
        ' Demo mode is a global. Resetting it in Finally keeps a failed assertion from leaving
        ' later tests in demo mode.
        Module1.Demomu = 1
        Try
            ' The rows are "OGR  001AA" to "OGR  010AA": name, number, booklet A and the single
            ' answer A.
            Using b = Degerlendirme("8004", Enumerable.Range(1, 10).Select(Function(i) "OGR  " & i.ToString("000") & "AA").ToArray())
                Assert.Empty(Yanitla(Sub() Cagir(b, "TransferDegerlendir", b, EventArgs.Empty)))
            End Using
        Finally
            Module1.Demomu = 0
        End Try
        ' SQLite returns COUNT(*) as a 64-bit integer, hence 10L. All ten rows were scored, each
        ' with one right.
        Assert.Equal(10L, Sorgu("SELECT COUNT(*) FROM SinavOgrenciSonuclari WHERE SinavNo='8004' AND ToplamDogru=1"))
        ' Exam 8099 is never saved here, so it has no lessons, and evaluation is refused with a
        ' single message.
        Using b = Degerlendirme("8099", {"ALI  001AA"})
            Assert.Contains("Ders kayitlari", Assert.Single(Yanitla(Sub() Cagir(b, "TransferDegerlendir", b, EventArgs.Empty))))
        End Using
    End Sub
End Class
