' Edits and stores the fixed settings of an exam: general fields, up to 50 lesson rows with
' question counts, coefficients and threshold ratios, and answer keys for sixteen booklets A to P,
' kept in a local SQLite file under LocalApplicationData. Two 50-row DataTables back the lesson
' and answer grids through DataViews filtered to the chosen lesson count. ColumnChanged handlers
' keep the answer rows' lesson names and the computed threshold and question-range columns in
' step. Answers for every booklet live in an in-memory dictionary while the grid shows only the
' current booklet, so switching booklets or saving first copies the grid back into it. On Shown
' the schema is created or migrated and the last exam is loaded; saving rewrites that exam's rows
' in one transaction, and shared properties carry the last chosen exam and form number to other
' code.
Imports System.Globalization
Imports System.IO
Imports System.Data.SQLite

Public Class frmSabitlerModernOnizleme
    Inherits Form

    ''' <summary>
    ''' Optional resolver from a text code to a localized string; it may be Nothing, and then D
    ''' always returns its fallback.
    ''' </summary>
    Private ReadOnly dilGetir As Func(Of Integer, String)
    ''' <summary>
    ''' Set by SetEmbeddedMode; while True the exam number box is read-only.
    ''' </summary>
    Private embeddedMode As Boolean = False

    ' Tema fırçası panellere değil, yalnızca başlık bandındaki gradient
    ' denetimine uygulanır. Ana pencere menüsünden tema geçildiğinde
    ' sabitler başlığı temayla güncellenir, içerik nötr paleti korur.
    Private gradientYenile As Action(Of Color, Color)

    ''' <summary>
    ''' Fixed neutral palette for labels, buttons and backgrounds; theme changes from the main
    ''' window never touch these values.
    ''' </summary>
    Private ReadOnly navy As Color = Color.FromArgb(20, 36, 59)
    Private ReadOnly blue As Color = Color.FromArgb(37, 99, 235)
    Private ReadOnly muted As Color = Color.FromArgb(100, 116, 139)
    Private ReadOnly canvas As Color = Color.FromArgb(243, 246, 251)
    Private ReadOnly white As Color = Color.White

    ''' <summary>
    ''' Holds exactly three pages (general, lessons, answers), and ApplyLanguage and TabsSelecting
    ''' address them by index 0 to 2.
    ''' </summary>
    Private ReadOnly tabs As New TabControl()

    ' ---- Ders Listesi sekmesi ----
    Private ReadOnly dersGrid As New DataGridView()
    ''' <summary>
    ''' These four are assigned in BuildLessons and stay Nothing before it, which is why
    ''' ApplyLanguage checks each of them.
    ''' </summary>
    Private lblTopluKatsayi As Label
    Private lblTopluOran As Label
    Private btnTopluKatsayi As Button
    Private btnTopluOran As Button
    Private ReadOnly txtTumKatsayi As New TextBox()
    Private ReadOnly txtTumOran As New TextBox()
    ' Bucuklu ayarı açık değilse baraj değerleri tam sayıya indirilir.
    Private bucukluAktif As Boolean = False
    ''' <summary>
    ''' Re-entry guard for HesaplananAlanlariYenile, whose own writes to the computed columns raise
    ''' ColumnChanged again.
    ''' </summary>
    Private hesapGuncelleniyor As Boolean = False

    ' ---- Cevap Anahtarı ----
    Private ReadOnly cevapGrid As New DataGridView()
    ''' <summary>
    ''' Number of lessons in use, 1 to 50; it drives the row filters, the bulk-apply loop, the paste
    ''' limit and how many lessons are saved.
    ''' </summary>
    Private ReadOnly dersAdet As New NumericUpDown()
    ' ---- DY: yanlış doğruyu giderir (sınav sabiti) ----
    Private ReadOnly numDy As New NumericUpDown()
    Private ReadOnly headerSummary As New Label()
    Private ReadOnly btnKaydet As New Button()
    Private ReadOnly lblKayitDurumu As New Label()
    ''' <summary>
    ''' Raised only after a save has committed and the shared last-exam properties have been
    ''' updated.
    ''' </summary>
    Public Event KayitBasarili As EventHandler
    ''' <summary>
    ''' Both tables always hold 50 rows whose No column runs 1 to 50, so a row's index equals No
    ''' minus 1; DerslerChanged, SaveClicked and LoadExam rely on this.
    ''' </summary>
    Private ReadOnly dersler As New DataTable()
    Private ReadOnly cevaplar As New DataTable()
    ''' <summary>
    ''' The grids bind to these views, not to the tables, and RefreshLessonCount filters them to No
    ''' &lt;= dersAdet, so rows beyond the lesson count keep their values but are hidden.
    ''' </summary>
    Private ReadOnly dersView As DataView
    Private ReadOnly cevapView As DataView
    ''' <summary>
    ''' Booklet selector; its SelectedIndexChanged swaps the answer grid between booklets through
    ''' BookChanged.
    ''' </summary>
    Private ReadOnly cmbKitapcik As New ComboBox()
    Private ReadOnly txtSinavNo As New TextBox()
    Private ReadOnly txtAciklama As New TextBox()
    Private ReadOnly dtTarih As New DateTimePicker()
    Private ReadOnly cmbSinavTipi As New ComboBox()
    ''' <summary>
    ''' Shared across instances: WhenShown loads LastSelectedExamNo when it is set, and
    ''' KayitliAktifFormNo looks it up; 0 and an empty string mean nothing is chosen.
    ''' </summary>
    Public Shared Property LastSelectedFormNo As Integer = 0
    Public Shared Property LastSelectedExamNo As String = String.Empty

    ''' <summary>
    ''' Returns the resolver's text for kod, falling back to yedek when there is no resolver, the
    ''' resolver throws, or it answers blank or "***". Many callers pass an empty fallback, so
    ''' without a resolver those captions stay empty.
    ''' </summary>
    Private Function D(kod As Integer, yedek As String) As String
        If dilGetir IsNot Nothing Then
            Try
                Dim deger = dilGetir(kod)
                If Not String.IsNullOrWhiteSpace(deger) AndAlso deger.Trim() <> "***" Then Return deger
            Catch
            End Try
        End If
        Return yedek
    End Function
    ''' <summary>
    ''' Changes only the state set here; calling it again with False makes the number box editable
    ''' but does not restore the minimum size or the start position.
    ''' </summary>
    Public Sub SetEmbeddedMode(insideBaba As Boolean)
        embeddedMode = insideBaba
        txtSinavNo.ReadOnly = insideBaba
        If insideBaba Then
            ' Gömülü kullanımda kendi pencere minimumu olmaz ve konumu dışarıdan verilir.
            Me.MinimumSize = Size.Empty
            StartPosition = FormStartPosition.Manual
        End If
    End Sub

    ' Ana pencere menüsünden tema geçildiğinde yalnızca başlık bandını
    ' günceller; panellere (body) hiçbir renk uygulanmaz.
    Public Sub BaslikTemasiniYenile(renk As Color, yazi As Color)
        ' Header recolouring is skipped on a disposed form and does nothing until BuildUI has
        ' stored the delegate.
        If Me.IsDisposed OrElse Me.Disposing Then Return
        If gradientYenile IsNot Nothing Then gradientYenile(renk, yazi)
    End Sub

    ' Son kaydedilen sınavın numarasını döndürür.
    Public Shared Function KayitliAktifSinav() As String
        ' Reads through its own read-only connection and returns an empty string when the file is
        ' absent or the table has no rows. Rows are ordered by rowid, and the upsert in
        ' SaveClicked updates an existing exam in place, so saving an exam again does not move it
        ' to the end; the result is the most recently first-inserted exam.
        Dim dosyaYolu = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
        If Not File.Exists(dosyaYolu) Then Return String.Empty
        Using conn As New SQLiteConnection("Data Source=" & dosyaYolu & ";Version=3;Read Only=True;")
            conn.Open()
            Using cmd As New SQLiteCommand("SELECT SinavNo FROM Sinavlar ORDER BY rowid DESC LIMIT 1", conn)
                Dim value = cmd.ExecuteScalar()
                If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
                Return Convert.ToString(value)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Looks up the form number of LastSelectedExamNo, or of the newest row when none is chosen,
    ''' and returns it only when SinavTipi parses to 1 to 5, otherwise 0. On success it also
    ''' rewrites both shared properties: an exam stored with SinavTipi "3" sets LastSelectedExamNo
    ''' to that exam and LastSelectedFormNo to 3.
    ''' </summary>
    Public Shared Function KayitliAktifFormNo() As Integer
        Dim dosyaYolu = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
        If Not File.Exists(dosyaYolu) Then Return 0
        Dim anaSinav = LastSelectedExamNo
        Using conn As New SQLiteConnection("Data Source=" & dosyaYolu & ";Version=3;Read Only=True;")
            conn.Open()
            Using cmd As New SQLiteCommand(conn)
                ' In this single-line If, the colon-joined AddWithValue belongs to the Else
                ' branch, so @id is bound only for the WHERE query.
                If String.IsNullOrWhiteSpace(anaSinav) Then cmd.CommandText = "SELECT SinavNo, SinavTipi FROM Sinavlar ORDER BY rowid DESC LIMIT 1" Else cmd.CommandText = "SELECT SinavNo, SinavTipi FROM Sinavlar WHERE SinavNo=@id LIMIT 1" : cmd.Parameters.AddWithValue("@id", anaSinav)
                Using reader = cmd.ExecuteReader()
                    If Not reader.Read() Then Return 0
                    Dim formNo As Integer
                    If Not Integer.TryParse(Convert.ToString(reader("SinavTipi")), formNo) Then Return 0
                    If formNo < 1 OrElse formNo > 5 Then Return 0
                    LastSelectedExamNo = Convert.ToString(reader("SinavNo"))
                    LastSelectedFormNo = formNo
                    Return formNo
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Item 0 of the combo is a localized placeholder and items 1 to 5 are the digits 1 to 5, so
    ''' this yields 0 for the placeholder and the digit otherwise.
    ''' </summary>
    Public ReadOnly Property SelectedFormNo As Integer
        Get
            Dim formNo As Integer
            If Integer.TryParse(Convert.ToString(cmbSinavTipi.SelectedItem), formNo) AndAlso formNo >= 1 AndAlso formNo <= 5 Then Return formNo
            Return 0
        End Get
    End Property
    Private ReadOnly chkKitapcik As New CheckBox()
    Private ReadOnly chkAyripuan As New CheckBox()
    Private ReadOnly chkCevrim As New CheckBox()
    ''' <summary>
    ''' Answers of every booklet, one 50-slot array per letter indexed by lesson row. The answer
    ''' grid holds only currentBook's copy, so SaveCurrentBook must run before this is read or
    ''' before the shown booklet changes.
    ''' </summary>
    Private ReadOnly bookAnswers As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
    Private currentBook As String = "A"
    ''' <summary>
    ''' Raised while ShowBook fills the grid or while BookChanged reverts the combo, so neither
    ''' SaveCurrentBook nor BookChanged acts on that intermediate state.
    ''' </summary>
    Private changingBook As Boolean = False
    ''' <summary>
    ''' Raised during LoadExam so ColumnChanged recomputation and booklet switching stay quiet while
    ''' many cells are rewritten.
    ''' </summary>
    Private loadingData As Boolean = False
    ''' <summary>
    ''' Same path the shared functions build; all read-write access goes through DbConnection on
    ''' this file.
    ''' </summary>
    Private ReadOnly sqliteFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
    ''' <summary>
    ''' Maps each registered control to its text code and fallback so ApplyLanguage can resolve the
    ''' caption again later.
    ''' </summary>
    Private ReadOnly dilKontrolleri As New Dictionary(Of Control, KeyValuePair(Of Integer, String))()

    Public Sub New(Optional dilCozumleyici As Func(Of Integer, String) = Nothing)
        dilGetir = dilCozumleyici
        Text = D(32, "")
        StartPosition = FormStartPosition.CenterScreen
        MinimumSize = New Size(0, 0)
        Size = New Size(1260, 840)
        Font = New Font("Segoe UI", 10.0F)
        BackColor = canvas
        ' The icon is optional; when the file is missing the form keeps its default icon.
        Dim iconPath = Path.Combine(Application.StartupPath, "GenelSinav.ico")
        If File.Exists(iconPath) Then Icon = New Icon(iconPath)

        ' Order matters: the tables must exist before the views wrap them, the views before
        ' BuildUI binds the grids, and the grids before ApplyLanguage and RefreshLessonCount,
        ' which otherwise skip columns or return early.
        BuildData()
        dersView = New DataView(dersler)
        cevapView = New DataView(cevaplar)
        BuildUI()
        ' Rebuilds the booklet list that BuildAnswers filled; SelectedIndexChanged is not hooked
        ' yet, so this cannot trigger BookChanged.
        KitapcikListesiniAPYap()
        ApplyLanguage()
        RefreshLessonCount()

        ' New String(49) gives 50 slots, matching the 50 answer rows; every entry starts as
        ' Nothing.
        For Each book In {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P"}
            bookAnswers(book) = New String(49) {}
        Next
        AddHandler cmbKitapcik.SelectedIndexChanged, AddressOf BookChanged
        ' Shown handlers run in the order they are added: the exam is loaded first, then the save
        ' button is styled.
        AddHandler Me.Shown, AddressOf WhenShown
        AddHandler Me.Shown, AddressOf V119ButonlariUygula
    End Sub

    ''' <summary>
    ''' Refills the combo with the 16 letters A to P from their character codes and keeps the
    ''' earlier selection when that letter is present, else selects A. DataSource is cleared first
    ''' because Items cannot be changed while a data source is bound.
    ''' </summary>
    Private Sub KitapcikListesiniAPYap()
        Dim onceki = Convert.ToString(cmbKitapcik.SelectedItem)
        cmbKitapcik.BeginUpdate()
        Try
            cmbKitapcik.DataSource = Nothing
            cmbKitapcik.Items.Clear()
            For kod = AscW("A"c) To AscW("P"c)
                cmbKitapcik.Items.Add(ChrW(kod).ToString())
            Next
            Dim indeks = cmbKitapcik.Items.IndexOf(onceki)
            cmbKitapcik.SelectedIndex = If(indeks >= 0, indeks, 0)
        Finally
            cmbKitapcik.EndUpdate()
        End Try
    End Sub

    Private Sub DilKontrolu(c As Control, kod As Integer, yedek As String)
        ' A later registration for the same control overwrites the earlier one.
        dilKontrolleri(c) = New KeyValuePair(Of Integer, String)(kod, yedek)
    End Sub

    Public Sub DiliYenile()
        ' Public entry for applying texts again after a language change; ignored once the form is
        ' disposed.
        If Me.IsDisposed OrElse Me.Disposing Then Return
        ApplyLanguage()
    End Sub

    ''' <summary>
    ''' Resolves again the window title, every registered control, the fixed buttons and check
    ''' boxes, grid headers and tab captions. Item 0 of the exam type list is replaced in place, so
    ''' the selected index is kept.
    ''' </summary>
    Private Sub ApplyLanguage()
        Text = D(32, "")
        For Each pair In dilKontrolleri
            If Not pair.Key.IsDisposed Then pair.Key.Text = D(pair.Value.Key, pair.Value.Value)
        Next
        btnKaydet.Text = D(28, "")
        chkKitapcik.Text = D(357, "")
        chkAyripuan.Text = D(51, "")
        chkCevrim.Text = D(358, "")
        If cmbSinavTipi.Items.Count > 0 Then cmbSinavTipi.Items(0) = D(208, "")
        ' Grid columns exist only after BuildLessons and BuildAnswers, hence the checks.
        If dersGrid.Columns.Contains("Ders") Then
            dersGrid.Columns("Ders").HeaderText = D(38, "")
            dersGrid.Columns("Soru").HeaderText = D(71, "")
            dersGrid.Columns("Dogru").HeaderText = D(72, "")
            dersGrid.Columns("Yanlis").HeaderText = D(73, "")
            dersGrid.Columns("Coklu").HeaderText = D(76, "")
            dersGrid.Columns("BarajAktif").HeaderText = D(500, "")
            dersGrid.Columns("BarajOrani").HeaderText = D(501, "")
            dersGrid.Columns("BarajDegeri").HeaderText = D(502, "")
            dersGrid.Columns("SoruAraligi").HeaderText = D(503, "")
            dersGrid.Columns("PratikKatsayi").HeaderText = D(504, "")
        End If
        If cevapGrid.Columns.Contains("Ders") Then
            cevapGrid.Columns("Ders").HeaderText = D(38, "")
            cevapGrid.Columns("Cevap").HeaderText = D(74, "")
        End If
        If lblTopluKatsayi IsNot Nothing Then lblTopluKatsayi.Text = D(505, "")
        If lblTopluOran IsNot Nothing Then lblTopluOran.Text = D(507, "")
        If btnTopluKatsayi IsNot Nothing Then btnTopluKatsayi.Text = D(506, "")
        If btnTopluOran IsNot Nothing Then btnTopluOran.Text = D(506, "")
        RefreshLessonCount()
        ' Tab captions are set only when all three pages exist.
        If tabs.TabPages.Count = 3 Then
            tabs.TabPages(0).Text = D(10, "")
            tabs.TabPages(1).Text = D(38, "")
            tabs.TabPages(2).Text = D(106, "")
        End If
    End Sub

    ''' <summary>
    ''' Column types matter for the grid: Soru is Integer and the threshold columns are Double,
    ''' while Dogru and Yanlis are text, so coefficients are kept as typed strings.
    ''' </summary>
    Private Sub BuildData()
        dersler.Columns.Add("No", GetType(Integer))
        dersler.Columns.Add("Ders", GetType(String))
        dersler.Columns.Add("Soru", GetType(Integer))
        dersler.Columns.Add("Dogru", GetType(String))
        dersler.Columns.Add("Yanlis", GetType(String))
        dersler.Columns.Add("Coklu", GetType(Boolean))
        dersler.Columns.Add("BarajAktif", GetType(Boolean))
        dersler.Columns.Add("BarajOrani", GetType(Double))
        dersler.Columns.Add("BarajDegeri", GetType(Double))
        dersler.Columns.Add("SoruAraligi", GetType(String))
        dersler.Columns.Add("PratikKatsayi", GetType(Double))
        dersler.Columns.Add("AltLimit", GetType(Double))
        dersler.Columns.Add("AltLimitAktif", GetType(Boolean))

        cevaplar.Columns.Add("No", GetType(Integer))
        cevaplar.Columns.Add("Ders", GetType(String))
        cevaplar.Columns.Add("Cevap", GetType(String))
        ' Each row starts with coefficient "1", wrong coefficient "0", ratio 50 and no questions;
        ' LoadExam resets rows to the same values.
        For s = 1 To 50
            dersler.Rows.Add(s, "", 0, "1", "0", False, False, 50.0, 0.0, "", 0.0, 0.0, False)
            cevaplar.Rows.Add(s, "", "")
        Next

        ' Cevap sekmesinin Ders sütunu salt okunur kalır; ders adı değişince
        ' cevap tablosu da aynı dersin güncel adını gösterir.
        AddHandler dersler.ColumnChanged, AddressOf DerslerChanged
        ' Both handlers are attached after the 50 rows are added, so filling the table raises
        ' neither.
        AddHandler dersler.ColumnChanged, AddressOf BarajHesaplariniYenile
    End Sub

    ''' <summary>
    ''' Copies a new lesson name to the answer row with the same No; e.ProposedValue holds the value
    ''' just written. This runs during LoadExam too, since it does not check loadingData.
    ''' </summary>
    Private Sub DerslerChanged(sender As Object, e As DataColumnChangeEventArgs)
        If e.Column.ColumnName <> "Ders" Then Return
        Dim satirNo = CInt(e.Row("No")) - 1
        cevaplar.Rows(satirNo)("Ders") = Convert.ToString(e.ProposedValue)
    End Sub

    ''' <summary>
    ''' Only the two inputs of the computed columns trigger a full recompute; writes to BarajDegeri
    ''' and SoruAraligi do not match, so they cannot loop.
    ''' </summary>
    Private Sub BarajHesaplariniYenile(sender As Object, e As DataColumnChangeEventArgs)
        If hesapGuncelleniyor OrElse loadingData Then Return
        If e.Column.ColumnName = "Soru" OrElse e.Column.ColumnName = "BarajOrani" Then HesaplananAlanlariYenile()
    End Sub

    ' BarajDeğeri = SoruSayısı * BarajOranı / 100 ; soru aralıkları da
    ' derslerin sırasına göre yeniden hesaplanır.
    Private Sub HesaplananAlanlariYenile()
        ' Walks all 50 rows in No order with a running start number. Example with the half setting
        ' off: Soru 20 and ratio 50 give 10 and "1-20"; Soru 0 gives an empty range and leaves the
        ' start at 21; Soru 15 and ratio 35 give 5.25, floored to 5, and "21-35". Hidden rows come
        ' after the visible ones, so they never shift visible ranges.
        If hesapGuncelleniyor Then Return
        hesapGuncelleniyor = True
        Try
            Dim baslangic = 1
            For s = 0 To dersler.Rows.Count - 1
                Dim row = dersler.Rows(s)
                ' Negative counts are treated as zero so a range never runs backwards.
                Dim soruSayisi = Math.Max(0, Convert.ToInt32(row("Soru")))
                Dim oran = Convert.ToDouble(row("BarajOrani"), CultureInfo.InvariantCulture)
                Dim deger = soruSayisi * oran / 100.0
                ' Bucuklu ayarı kapalıysa baraj değeri tam sayıya indirilir.
                If Not bucukluAktif Then deger = Math.Floor(deger)
                row("BarajDegeri") = deger
                row("SoruAraligi") = If(soruSayisi = 0, "", baslangic.ToString(CultureInfo.InvariantCulture) & "-" & (baslangic + soruSayisi - 1).ToString(CultureInfo.InvariantCulture))
                baslangic += soruSayisi
            Next
        Finally
            ' Reset in Finally so a conversion error in one row does not leave recomputation
            ' blocked.
            hesapGuncelleniyor = False
        End Try
    End Sub

    ''' <summary>
    ''' Commits the lesson grid edit first, so a cell that fails validation stops the bulk apply.
    ''' The text is tried in the current culture and then in the invariant one, so in a culture with
    ''' comma decimals both "2,5" and "2.5" give 2.5.
    ''' </summary>
    Private Sub TopluUygula(alan As String, metin As String)
        If Not dersGrid.EndEdit() Then Return
        Dim tekSayi As Double
        If Not Double.TryParse(metin.Trim(), NumberStyles.Float, CultureInfo.CurrentCulture, tekSayi) AndAlso
           Not Double.TryParse(metin.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, tekSayi) OrElse
           Double.IsNaN(tekSayi) OrElse Double.IsInfinity(tekSayi) OrElse tekSayi < 0 OrElse (alan = "BarajOrani" AndAlso tekSayi > 100) Then
            MessageBox.Show(D(509, ""), D(9, ""), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' Only the first dersAdet rows change and hidden rows keep their values. Dogru is stored
        ' as invariant text, so 2.5 becomes "2.5", while each BarajOrani write raises
        ' ColumnChanged and recomputes.
        For s = 0 To Convert.ToInt32(dersAdet.Value) - 1
            If alan = "Dogru" Then dersler.Rows(s)("Dogru") = tekSayi.ToString(CultureInfo.InvariantCulture) Else dersler.Rows(s)("BarajOrani") = tekSayi
        Next
        ' A final recompute after the loop; on the BarajOrani path each write has already
        ' recomputed through ColumnChanged.
        HesaplananAlanlariYenile()
    End Sub
    Private Sub BuildUI()
        ' Root layout: a 52-pixel header band, the tab control filling the middle and a 54-pixel
        ' footer.
        Dim root As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .RowCount = 3, .ColumnCount = 1, .BackColor = canvas, .Padding = New Padding(8)}
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 52))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 54))
        Controls.Add(root)

        Dim header As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0)}
        header.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' The second header column is fixed at 48 pixels to hold the 40-pixel close button.
        header.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 48))
        header.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim title As New Label() With {.Text = D(32, ""), .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .ForeColor = navy, .Font = New Font("Segoe UI Semibold", 13, FontStyle.Bold)}
        ' Yalnızca bant sağ üstüne sığan X; böylece metin ve kapat denetimi
        ' aynı yatay eksende kalır. Panel gövdesine yeni bir buton eklenmez.
        Dim btnKapat As New Button() With {
            .Name = "btnSabitlerKapat",
            .Text = "×",
            .Size = New Size(40, 40),
            .Anchor = AnchorStyles.None,
            .Dock = DockStyle.None,
            .Margin = New Padding(0),
            .FlatStyle = FlatStyle.Flat,
            .BackColor = Color.FromArgb(230, 235, 242),
            .ForeColor = navy,
            .Font = New Font("Segoe UI", 18, FontStyle.Regular),
            .Cursor = Cursors.Hand,
            .TabStop = False
        }
        btnKapat.FlatAppearance.BorderSize = 0
        btnKapat.FlatAppearance.MouseOverBackColor = Color.FromArgb(255, 225, 225)
        btnKapat.FlatAppearance.MouseDownBackColor = Color.FromArgb(255, 202, 202)
        AddHandler btnKapat.Click, Sub(sender As Object, e As EventArgs) Close()
        ' Registered with the fallback "Sabitler" so a later ApplyLanguage still fills the title
        ' when the resolver has no text.
        DilKontrolu(title, 32, "Sabitler")
        ' Başlık bandı yalnızca ortak denetim üzerinden gradient alır.
        gradientYenile = GenelSinavBaslikStandardi.Bagla(header, title)

        header.Controls.Add(title, 0, 0)
        header.Controls.Add(btnKapat, 1, 0)
        root.Controls.Add(header, 0, 0)
        tabs.Dock = DockStyle.Fill
        tabs.Font = New Font("Segoe UI Semibold", 11, FontStyle.Regular)
        tabs.Padding = New Point(20, 10)
        Dim genelPage As New TabPage(D(10, "")) With {.BackColor = white, .Padding = New Padding(18)}
        Dim gridPage As New TabPage(D(38, "")) With {.BackColor = white, .Padding = New Padding(18)}
        Dim answersPage As New TabPage(D(106, "")) With {.BackColor = white, .Padding = New Padding(18)}
        ' Page order is fixed; TabsSelecting and ApplyLanguage depend on index 1 being the lessons
        ' page and index 2 the answers page.
        tabs.TabPages.AddRange({genelPage, gridPage, answersPage})
        AddHandler tabs.Selecting, AddressOf TabsSelecting
        root.Controls.Add(tabs, 0, 1)

        BuildGeneral(genelPage)
        BuildLessons(gridPage)
        BuildAnswers(answersPage)

        ' RightToLeft flow puts the save button at the right edge and the status label to its
        ' left.
        Dim footer As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(0, 10, 0, 4)}
        btnKaydet.Text = D(28, "")
        btnKaydet.Size = New Size(180, 37)
        btnKaydet.BackColor = blue
        btnKaydet.ForeColor = white
        btnKaydet.FlatStyle = FlatStyle.Flat
        btnKaydet.FlatAppearance.BorderSize = 0
        AddHandler btnKaydet.Click, AddressOf SaveClicked
        footer.Controls.Add(btnKaydet)
        ' The status label shows "Kaydedildi" after a successful save and is cleared at the start
        ' of each save.
        lblKayitDurumu.AutoSize = False
        lblKayitDurumu.Width = 180
        lblKayitDurumu.Height = 37
        lblKayitDurumu.TextAlign = ContentAlignment.MiddleRight
        lblKayitDurumu.ForeColor = Color.FromArgb(29, 123, 75)
        lblKayitDurumu.Margin = New Padding(8, 0, 8, 0)
        footer.Controls.Add(lblKayitDurumu)
        root.Controls.Add(footer, 0, 2)

    End Sub

    ''' <summary>
    ''' Primary buttons use the blue fill with white text, the others light gray with navy text.
    ''' </summary>
    Private Function StyledButton(t As String, Optional primary As Boolean = True) As Button
        Dim b As New Button With {
            .Text = t,
            .Size = New Size(140, 37),
            .Margin = New Padding(8, 0, 0, 0),
            .FlatStyle = FlatStyle.Flat,
            .BackColor = If(primary, blue, Color.FromArgb(226, 232, 240)),
            .ForeColor = If(primary, white, navy)
        }
        b.FlatAppearance.BorderSize = 0
        Return b
    End Function

    ''' <summary>
    ''' Stacks a caption label (29 px) above the control (43 px) in its own cell of p. When dilNo is
    ''' set, the caption is registered with its current text as fallback, so AddField(examBox, 1, 0,
    ''' D(16, ""), txtSinavNo, 16) lets a language change retitle the exam number caption.
    ''' </summary>
    Private Sub AddField(p As TableLayoutPanel, row As Integer, col As Integer, caption As String, c As Control, Optional dilNo As Integer = 0)
        Dim box As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .RowCount = 2,
            .ColumnCount = 1,
            .Margin = New Padding(7, 7, 17, 12)
        }
        box.RowStyles.Add(New RowStyle(SizeType.Absolute, 29))
        box.RowStyles.Add(New RowStyle(SizeType.Absolute, 43))
        Dim l As New Label With {.Text = caption, .Dock = DockStyle.Fill, .ForeColor = muted, .Font = New Font("Segoe UI Semibold", 12, FontStyle.Regular)}
        If dilNo > 0 Then DilKontrolu(l, dilNo, caption)
        box.Controls.Add(l, 0, 0)
        ' The control's font and docking are overwritten here, so callers set only its other
        ' properties.
        c.Font = New Font("Segoe UI", 12, FontStyle.Regular)
        c.Dock = DockStyle.Fill
        box.Controls.Add(c, 0, 1)
        p.Controls.Add(box, col, row)
    End Sub

    Private Function DropDown(ParamArray values As String()) As ComboBox
        Dim c As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        c.Items.AddRange(values.Cast(Of Object).ToArray())
        If c.Items.Count > 0 Then c.SelectedIndex = 0
        Return c
    End Function

    Private Sub BuildGeneral(page As TabPage)
        ' The left column holds the exam section (number, date, description, form type) and the
        ' right one the lesson count, DY and option check boxes; the scrolling panel keeps the
        ' fixed 530-pixel layout reachable in a small window.
        Dim scroller As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = white}
        page.Controls.Add(scroller)

        Dim main As New TableLayoutPanel With {
            .Dock = DockStyle.Top,
            .Height = 530,
            .ColumnCount = 2,
            .RowCount = 1,
            .Padding = New Padding(8),
            .BackColor = white
        }
        main.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 52))
        main.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 48))
        main.RowStyles.Add(New RowStyle(SizeType.Absolute, 510))
        scroller.Controls.Add(main)

        Dim examBox = MakeSection(D(10, ""), "", 5, 10)
        AddField(examBox, 1, 0, D(16, ""), txtSinavNo, 16)
        AddField(examBox, 2, 0, D(33, ""), dtTarih, 33)
        AddField(examBox, 3, 0, D(37, ""), txtAciklama, 37)
        AddField(examBox, 4, 0, D(21, ""), cmbSinavTipi, 21)
        ' At construction embeddedMode is still False; SetEmbeddedMode sets ReadOnly directly when
        ' called later.
        txtSinavNo.ReadOnly = embeddedMode
        ' Four characters match the 1 to 4 length that SaveClicked enforces.
        txtSinavNo.MaxLength = 4
        txtSinavNo.Text = "0001"
        dtTarih.Format = DateTimePickerFormat.[Short]
        cmbSinavTipi.DropDownStyle = ComboBoxStyle.DropDownList
        ' Placeholder first, then "1" to "5"; SelectedFormNo returns 0 for the placeholder and
        ' SaveClicked rejects it.
        cmbSinavTipi.Items.Add(D(208, ""))
        For sinavNo As Integer = 1 To 5
            cmbSinavTipi.Items.Add(sinavNo.ToString())
        Next
        cmbSinavTipi.SelectedIndex = 0
        ' Every change of form type is published at once to the shared LastSelectedFormNo, 0 for
        ' the placeholder.
        AddHandler cmbSinavTipi.SelectedIndexChanged, Sub()
                                                         LastSelectedFormNo = SelectedFormNo
                                                     End Sub
        main.Controls.Add(examBox, 0, 0)

        Dim runBox = MakeSection(String.Empty, "", 5, 0)
        AddField(runBox, 1, 0, D(36, ""), dersAdet, 36)
        ' The range 1 to 50 matches the 50 table rows and the DersSayisi CHECK in EnsureSchema.
        dersAdet.Minimum = 1
        dersAdet.Maximum = 50
        dersAdet.Value = 12
        AddHandler dersAdet.ValueChanged, Sub() RefreshLessonCount()
        ' DY sabiti 0 ile 10 arasındadır.
        numDy.Minimum = 0
        numDy.Maximum = 10
        numDy.DecimalPlaces = 0
        numDy.Value = 0
        ' Elle metin girilmesi durumunda da 10 üst sınırı değişmez.
        AddHandler numDy.KeyPress, Sub(sender As Object, e As KeyPressEventArgs)
                                       ' Any typed character other than a digit or a control key
                                       ' is swallowed and the value is reset to 0.
                                       If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
                                           e.Handled = True
                                           numDy.Value = 0
                                       End If
                                   End Sub
        AddHandler numDy.Validating, Sub(sender As Object, e As System.ComponentModel.CancelEventArgs)
                                         Dim girilen As Integer
                                         ' Reads the typed text again: a number from 0 to 10 is
                                         ' kept, while anything else, such as "abc" or "12",
                                         ' becomes 0.
                                         If Not (Integer.TryParse(numDy.Text.Trim(), girilen) AndAlso girilen >= 0) OrElse girilen > 10 Then numDy.Value = 0 Else numDy.Value = girilen
                                     End Sub
        AddField(runBox, 2, 0, D(35, ""), numDy, 35)
        Dim options As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True, .Padding = New Padding(8, 8, 0, 0)}
        chkKitapcik.Text = D(357, "")
        chkKitapcik.AutoSize = True
        chkKitapcik.Font = New Font("Segoe UI", 12)
        chkKitapcik.Margin = New Padding(0, 3, 0, 17)
        chkAyripuan.Text = D(51, "")
        chkAyripuan.AutoSize = True
        chkAyripuan.Checked = True
        chkAyripuan.Font = New Font("Segoe UI", 12)
        chkAyripuan.Margin = New Padding(0, 3, 0, 17)
        chkCevrim.Text = D(358, "")
        chkCevrim.AutoSize = True
        chkCevrim.Font = New Font("Segoe UI", 12)
        chkCevrim.Margin = New Padding(0, 3, 0, 17)
        options.Controls.Add(chkKitapcik)
        options.Controls.Add(chkAyripuan)
        options.Controls.Add(chkCevrim)
        Dim dbsButton As New Button With {
            .Text = D(359, ""),
            .Height = 39,
            .Width = 250,
            .BackColor = Color.FromArgb(226, 236, 249),
            .ForeColor = navy,
            .FlatStyle = FlatStyle.Flat,
            .Font = New Font("Segoe UI", 10),
            .Margin = New Padding(0, 6, 0, 0)
        }
        DilKontrolu(dbsButton, 359, "Özel soru puanlarını düzenle")
        ' The scoring dialog is refused with a message while the database file does not exist;
        ' otherwise it is shown modally and disposed when closed.
        AddHandler dbsButton.Click, Sub()
                                        Try
                                            If Not File.Exists(sqliteFile) Then Throw New InvalidOperationException("Önce sınavı kaydediniz.")
                                            Using puanForm As New frmDBSPuan()
                                                puanForm.ShowDialog(Me)
                                            End Using
                                        Catch ex As Exception
                                            MessageBox.Show(ex.Message, D(9, ""), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                        End Try
                                    End Sub
        options.Controls.Add(dbsButton)
        ' The options panel spans rows 3 and 4 of the section.
        runBox.Controls.Add(options, 0, 3)
        runBox.SetRowSpan(options, 2)
        main.Controls.Add(runBox, 1, 0)
    End Sub

    Private Function MakeSection(title As String, subtitle As String, rowCount As Integer, Optional dilNo As Integer = 0) As TableLayoutPanel
        ' Row 0 is a 42-pixel title and the remaining rows share the height evenly, so rowCount 5
        ' gives four rows of 25 percent. The title is registered for language updates only when
        ' dilNo is positive.
        Dim p As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = rowCount, .Margin = New Padding(5), .Padding = New Padding(10), .BackColor = Color.FromArgb(248, 250, 253), .CellBorderStyle = TableLayoutPanelCellBorderStyle.None}
        p.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        p.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))
        For i = 1 To rowCount - 1 : p.RowStyles.Add(New RowStyle(SizeType.Percent, CSng(100 / (rowCount - 1)))) : Next
        Dim h As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 1}
        h.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim t As New Label With {.Text = title, .Dock = DockStyle.Fill, .Font = New Font("Segoe UI Semibold", 14, FontStyle.Bold), .ForeColor = navy}
        If dilNo > 0 Then DilKontrolu(t, dilNo, title)
        h.Controls.Add(t, 0, 0)
        p.Controls.Add(h, 0, 0)
        Return p
    End Function

    ''' <summary>
    ''' Users cannot add or delete rows, so grid rows always mirror the filtered 50-row tables;
    ''' editing starts on a keystroke or F2.
    ''' </summary>
    Private Sub StyleGrid(g As DataGridView)
        g.Dock = DockStyle.Fill
        g.BackgroundColor = white
        g.BorderStyle = BorderStyle.None
        g.EnableHeadersVisualStyles = False
        g.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(234, 240, 248)
        g.ColumnHeadersDefaultCellStyle.ForeColor = navy
        g.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI Semibold", 10, FontStyle.Bold)
        g.ColumnHeadersHeight = 39
        g.RowTemplate.Height = 32
        g.RowHeadersVisible = False
        g.GridColor = Color.FromArgb(229, 234, 242)
        g.SelectionMode = DataGridViewSelectionMode.CellSelect
        g.MultiSelect = True
        g.AllowUserToAddRows = False
        g.AllowUserToDeleteRows = False
        g.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        g.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        g.DefaultCellStyle.SelectionForeColor = navy
        g.DefaultCellStyle.Font = New Font("Segoe UI", 10)
        g.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
    End Sub

    Private Sub AddTextColumn(grid As DataGridView, fieldName As String, title As String, weight As Single, isReadOnly As Boolean)
        Dim c As New DataGridViewTextBoxColumn With {
            .Name = fieldName,
            .DataPropertyName = fieldName,
            .HeaderText = title,
            .FillWeight = weight,
            .ReadOnly = isReadOnly
        }
        grid.Columns.Add(c)
    End Sub

    Private Sub BuildLessons(page As TabPage)
        ' The top strip holds two bulk-apply controls, a coefficient written to Dogru and a
        ' threshold ratio written to BarajOrani, both through TopluUygula.
        Dim wrap As New TableLayoutPanel With {.Dock = DockStyle.Fill, .RowCount = 2, .ColumnCount = 1}
        wrap.RowStyles.Add(New RowStyle(SizeType.Absolute, 52))
        wrap.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim quick As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False, .AutoScroll = True}
        Dim lblT As New Label() With {.Text = D(505, ""), .AutoSize = True, .Margin = New Padding(4, 12, 5, 0)}
        txtTumKatsayi.Width = 65
        txtTumKatsayi.Text = "1"
        txtTumKatsayi.Margin = New Padding(0, 7, 4, 0)
        Dim btnT As New Button() With {.Text = D(506, ""), .Width = 76, .Height = 36, .Margin = New Padding(0, 5, 20, 0)}
        AddHandler btnT.Click, Sub() TopluUygula("Dogru", txtTumKatsayi.Text)
        Dim lblO As New Label() With {.Text = D(507, ""), .AutoSize = True, .Margin = New Padding(4, 12, 5, 0)}
        txtTumOran.Width = 65
        txtTumOran.Text = "50"
        txtTumOran.Margin = New Padding(0, 7, 4, 0)
        Dim btnO As New Button() With {.Text = D(506, ""), .Width = 76, .Height = 36, .Margin = New Padding(0, 5, 0, 0)}
        AddHandler btnO.Click, Sub() TopluUygula("BarajOrani", txtTumOran.Text)
        lblTopluKatsayi = lblT
        lblTopluOran = lblO
        btnTopluKatsayi = btnT
        btnTopluOran = btnO
        quick.Controls.AddRange(New Control() {lblT, txtTumKatsayi, btnT, lblO, txtTumOran, btnO})
        wrap.Controls.Add(quick, 0, 0)
        StyleGrid(dersGrid)
        ' Autosizing is turned off after StyleGrid so the fixed widths below apply and the grid
        ' scrolls horizontally; the FillWeight values then have no effect.
        dersGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dersGrid.ScrollBars = ScrollBars.Both
        ' Only the columns added here are shown; AltLimit and AltLimitAktif stay in the table and
        ' are saved, but have no grid column.
        dersGrid.AutoGenerateColumns = False
        AddTextColumn(dersGrid, "No", "No", 10, True)
        AddTextColumn(dersGrid, "Ders", D(38, ""), 55, False)
        AddTextColumn(dersGrid, "Soru", D(71, ""), 20, False)
        AddTextColumn(dersGrid, "Dogru", D(72, ""), 25, False)
        AddTextColumn(dersGrid, "Yanlis", D(73, ""), 25, False)
        Dim cokluColumn As New DataGridViewCheckBoxColumn With {
            .Name = "Coklu",
            .DataPropertyName = "Coklu",
            .HeaderText = D(76, "")
        }
        dersGrid.Columns.Add(cokluColumn)
        dersGrid.Columns.Add(New DataGridViewCheckBoxColumn With {
            .Name = "BarajAktif",
            .DataPropertyName = "BarajAktif",
            .HeaderText = D(500, "")
        })
        AddTextColumn(dersGrid, "BarajOrani", D(501, ""), 18, False)
        ' Computed columns are read-only, and HesaplananAlanlariYenile is the only code that
        ' writes them.
        AddTextColumn(dersGrid, "BarajDegeri", D(502, ""), 14, True)
        AddTextColumn(dersGrid, "SoruAraligi", D(503, ""), 20, True)
        AddTextColumn(dersGrid, "PratikKatsayi", D(504, ""), 18, False)
        ' Dar pencere yatay kaydırmayla açılır; sütunlar sabit genişlikte kalır.
        Dim sutunGenislikleri = {45, 170, 90, 115, 115, 65, 95, 100, 80, 105, 75}
        For s = 0 To sutunGenislikleri.Length - 1 : dersGrid.Columns(s).Width = sutunGenislikleri(s) : Next
        dersGrid.DataSource = dersView
        AddHandler dersGrid.CellValidating, AddressOf LessonsCellValidating
        AddHandler dersGrid.DataError, AddressOf GridDataError
        wrap.Controls.Add(dersGrid, 0, 1)
        page.Controls.Add(wrap)
        ' Fills the computed columns for the default rows.
        HesaplananAlanlariYenile()
    End Sub

    Private Sub BuildAnswers(page As TabPage)
        ' The top row picks the booklet, the next holds the paste button, and the grid shows No,
        ' the lesson name copied by DerslerChanged and the editable answer string.
        Dim wrap As New TableLayoutPanel With {.Dock = DockStyle.Fill, .RowCount = 3, .ColumnCount = 1}
        wrap.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))
        wrap.RowStyles.Add(New RowStyle(SizeType.Absolute, 47))
        wrap.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim booklet As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .Padding = New Padding(0, 9, 0, 0)}
        Dim lblB As New Label() With {.Text = D(84, ""), .AutoSize = True, .Padding = New Padding(0, 8, 0, 0)}
        DilKontrolu(lblB, 84, "Kitapçık")
        booklet.Controls.Add(lblB)
        ' These letters are replaced by KitapcikListesiniAPYap right after BuildUI.
        cmbKitapcik.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P"})
        cmbKitapcik.SelectedIndex = 0
        cmbKitapcik.Width = 80
        cmbKitapcik.DropDownStyle = ComboBoxStyle.DropDownList
        booklet.Controls.Add(cmbKitapcik)
        wrap.Controls.Add(booklet, 0, 0)
        Dim toolbar As New FlowLayoutPanel() With {.Dock = DockStyle.Fill}
        Dim paste As Button = StyledButton(D(371, ""), True)
        DilKontrolu(paste, 371, "Excel'den Yapıştır")
        paste.Width = 205
        AddHandler paste.Click, Sub() PasteClipboardToAnswerGrid()
        toolbar.Controls.Add(paste)
        wrap.Controls.Add(toolbar, 0, 1)
        StyleGrid(cevapGrid)
        cevapGrid.AutoGenerateColumns = False
        AddTextColumn(cevapGrid, "No", "No", 15, True)
        AddTextColumn(cevapGrid, "Ders", D(38, ""), 50, True)
        AddTextColumn(cevapGrid, "Cevap", D(74, ""), 120, False)
        cevapGrid.DataSource = cevapView
        cevapGrid.Columns("Ders").DefaultCellStyle.BackColor = Color.FromArgb(242, 245, 249)
        AddHandler cevapGrid.CellValidating, AddressOf AnswersCellValidating
        ' EditingControlShowing caps the typing length and CellValidating checks the final text,
        ' both against the lesson's question count.
        AddHandler cevapGrid.EditingControlShowing, AddressOf AnswersEditingControlShowing
        AddHandler cevapGrid.DataError, AddressOf GridDataError
        AddHandler cevapGrid.KeyDown, AddressOf AnswerKeyDown
        wrap.Controls.Add(cevapGrid, 0, 2)
        page.Controls.Add(wrap)
    End Sub

    Private Sub AnswerKeyDown(sender As Object, e As KeyEventArgs)
        ' Ctrl+V on the grid runs the clipboard import instead of the default handling, and
        ' SuppressKeyPress keeps the key from reaching the grid as well.
        If e.Control AndAlso e.KeyCode = Keys.V Then PasteClipboardToAnswerGrid() : e.Handled = True : e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' Question count of the lesson at that row, clamped to 0 to 500, or 0 for an index outside the
    ''' table; it is the maximum answer length.
    ''' </summary>
    Private Function QuestionLimit(rowIndex As Integer) As Integer
        If rowIndex < 0 OrElse rowIndex >= dersler.Rows.Count Then Return 0
        Return Math.Max(0, Math.Min(500, Convert.ToInt32(dersler.Rows(rowIndex)("Soru"))))
    End Function

    ''' <summary>
    ''' Stops the grid from throwing when a committed value cannot be converted to the column type
    ''' and shows a fixed warning instead.
    ''' </summary>
    Private Sub GridDataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        e.ThrowException = False
        MessageBox.Show("Girilen değer uygun biçimde değil. Lütfen kontrol edin.", "Genel Sınav", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ' Ders listesi kuralları: baraj oranı 0-100 arasında olur, pratik katsayı
    ' negatif olamaz ve soru sayısı 0-500 arasında bir tam sayıdır.
    Private Sub LessonsCellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)
        ' Header row events are ignored. Setting e.Cancel keeps the cell in edit mode until a
        ' valid value is entered.
        If e.RowIndex < 0 Then Return
        Dim alan = dersGrid.Columns(e.ColumnIndex).Name
        If alan = "BarajOrani" Then
            Dim oran As Double
            Dim yazi = Convert.ToString(e.FormattedValue).Trim()
            ' The ratio is accepted in either the current or the invariant number format and must
            ' lie in 0 to 100.
            If (Not Double.TryParse(yazi, NumberStyles.Float, CultureInfo.CurrentCulture, oran) AndAlso
                Not Double.TryParse(yazi, NumberStyles.Float, CultureInfo.InvariantCulture, oran)) OrElse
               oran < 0 OrElse oran > 100 Then
                e.Cancel = True
                MessageBox.Show(D(508, ""), D(9, ""), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        ElseIf alan = "PratikKatsayi" Then
            Dim katsayi As Double
            Dim yazi = Convert.ToString(e.FormattedValue).Trim()
            If (Not Double.TryParse(yazi, NumberStyles.Float, CultureInfo.CurrentCulture, katsayi) AndAlso
                Not Double.TryParse(yazi, NumberStyles.Float, CultureInfo.InvariantCulture, katsayi) OrElse
                Double.IsNaN(katsayi) OrElse Double.IsInfinity(katsayi)) OrElse katsayi < 0 Then
                e.Cancel = True
                MessageBox.Show(D(510, ""), D(9, ""), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        ElseIf alan = "Soru" Then
            Dim soru As Integer
            ' Example: "abc" fails parsing and "600" exceeds 500, so both are cancelled; "0" is
            ' allowed and means the lesson takes no answers.
            If Not (Integer.TryParse(Convert.ToString(e.FormattedValue).Trim(), soru) AndAlso soru >= 0) OrElse soru > 500 Then
                e.Cancel = True
                MessageBox.Show("Soru sayısı 0 ile 500 arasında bir tam sayı olmalı.", "Geçersiz soru sayısı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
    End Sub

    Private Sub AnswersEditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
        ' Only the Cevap column is limited.
        If cevapGrid.CurrentCell Is Nothing OrElse cevapGrid.Columns(cevapGrid.CurrentCell.ColumnIndex).Name <> "Cevap" Then Return
        Dim editor = TryCast(e.Control, TextBox)
        If editor IsNot Nothing Then
            Dim sinir = QuestionLimit(cevapGrid.CurrentCell.RowIndex)
            ' A TextBox treats MaxLength 0 as no limit, so a zero-question lesson gets MaxLength 1
            ' and a read-only editor instead.
            editor.MaxLength = If(sinir = 0, 1, sinir)
            editor.ReadOnly = (sinir = 0)
        End If
    End Sub

    Private Sub AnswersCellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)
        ' Example: with Soru 20, an answer of 21 characters after trimming is rejected; the value
        ' stored is the text the grid commits.
        If e.RowIndex < 0 OrElse cevapGrid.Columns(e.ColumnIndex).Name <> "Cevap" Then Return
        Dim cevap = Convert.ToString(e.FormattedValue).Trim().ToUpperInvariant()
        Dim sinir = QuestionLimit(e.RowIndex)
        If cevap.Length > sinir Then
            e.Cancel = True
            MessageBox.Show("Bu dersin soru sayısı " & sinir.ToString() & ". Cevap anahtarı bu uzunluğu aşamaz.", "Cevap sınırı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Commits any open edit first, then turns CRLF into LF, drops trailing line breaks and splits
    ''' the text into lines. Lines go to consecutive rows from the current row: blank lines are
    ''' ignored without using a row, while lines containing a tab or longer than the lesson's
    ''' question count use up a row, which keeps its old answer.
    ''' </summary>
    Private Sub PasteClipboardToAnswerGrid()
        If Not Clipboard.ContainsText() Then Return
        If Not cevapGrid.EndEdit() Then Return
        Dim pano = Clipboard.GetText().Replace(vbCrLf, vbLf).TrimEnd(Chr(10), Chr(13))
        If pano.Length = 0 Then Return
        Dim satirlar = pano.Split(Chr(10))
        Dim baslangic = If(cevapGrid.CurrentCell Is Nothing, 0, cevapGrid.CurrentCell.RowIndex)
        Dim aktarilan = 0
        Dim atlanan = 0
        For Each ham In satirlar
            If String.IsNullOrWhiteSpace(ham) Then Continue For
            ' The target is the start row plus every line already placed or skipped. Example from
            ' row 2 with lines "ABCD", "A", tab, "B", then an empty line and "DCBA": row 2 gets
            ' ABCD, row 3 is skipped, the blank line is ignored and row 4 gets DCBA, so 2 are
            ' imported and 1 skipped.
            Dim hedef = baslangic + aktarilan + atlanan
            ' Import stops after the last visible lesson row.
            If hedef >= Convert.ToInt32(dersAdet.Value) Then Exit For
            If ham.Contains(vbTab) Then
                atlanan += 1
                Continue For
            End If
            Dim cevap = ham.Trim().ToUpperInvariant()
            If cevap.Length > QuestionLimit(hedef) Then
                atlanan += 1
                Continue For
            End If
            ' Writes into the answer table only; the booklet dictionary takes the value at the
            ' next SaveCurrentBook, which saving and booklet switching both call.
            cevaplar.Rows(hedef)("Cevap") = cevap
            aktarilan += 1
        Next
        MessageBox.Show(aktarilan.ToString() & " cevap satırı aktarıldı." & If(atlanan > 0, vbCrLf & atlanan.ToString() & " satır (fazla uzun veya birden çok sütun) atlandı.", "") & vbCrLf & "Kaydet düğmesiyle SQLite dosyasına yazabilirsiniz.", "Excel'den Yapıştır", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    ''' <summary>
    ''' When SelectedTab is the lessons or answers page, the switch is cancelled if that grid cannot
    ''' finish its pending edit.
    ''' </summary>
    Private Sub TabsSelecting(sender As Object, e As TabControlCancelEventArgs)
        If tabs.SelectedTab Is Nothing Then Return
        If tabs.SelectedTab Is tabs.TabPages(1) Then
            e.Cancel = Not dersGrid.EndEdit()
        ElseIf tabs.SelectedTab Is tabs.TabPages(2) Then
            e.Cancel = Not cevapGrid.EndEdit()
        End If
    End Sub
    Private Sub RefreshLessonCount()
        ' Does nothing until both grids are bound. Example: a count of 12 filters both views to No
        ' 1 to 12.
        Dim adet = Convert.ToInt32(dersAdet.Value)
        If dersGrid.DataSource Is Nothing OrElse cevapGrid.DataSource Is Nothing Then Return
        dersView.RowFilter = "No <= " & adet.ToString()
        cevapView.RowFilter = "No <= " & adet.ToString()
        headerSummary.Text = D(36, "") & ": " & adet.ToString()
        HesaplananAlanlariYenile()
    End Sub

    ''' <summary>
    ''' Creates the folder and the schema, then loads the shared LastSelectedExamNo or, when that is
    ''' empty, the newest saved exam. Any failure is reported and leaves the form at its defaults or
    ''' partly loaded.
    ''' </summary>
    Private Sub WhenShown(sender As Object, e As EventArgs)
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(sqliteFile))
            EnsureSchema()
            Dim last = If(String.IsNullOrWhiteSpace(LastSelectedExamNo), KayitliAktifSinav(), LastSelectedExamNo)
            If Not String.IsNullOrWhiteSpace(last) Then LoadExam(last)
        Catch ex As Exception
            MessageBox.Show("Sınav bilgileri okunamadı: " & ex.Message, D(9, ""), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Function DbConnection() As SQLiteConnection
        ' Foreign Keys=True turns on SQLite foreign key enforcement for this connection, which the
        ' cascading delete in SaveClicked needs.
        Return New SQLiteConnection("Data Source=" & sqliteFile & ";Version=3;Foreign Keys=True;")
    End Function

    ''' <summary>
    ''' Runs on show, before each save and before each load, so every read and write sees the
    ''' current columns.
    ''' </summary>
    Private Sub EnsureSchema()
        ' Tablolar yoksa oluşturulur; eski dosyalarda eksik sütunlar eklenir.
        Using conn = DbConnection()
            conn.Open()
            Using cmd As New SQLiteCommand(conn)
                ' Answer keys reference lesson rows and lesson rows reference the exam, both with
                ' ON DELETE CASCADE; the CHECKs mirror the form's limits of 1 to 50 lessons, 0 to
                ' 500 questions and 500 answer characters.
                cmd.CommandText = "CREATE TABLE IF NOT EXISTS Sinavlar (SinavNo TEXT PRIMARY KEY, Tarih TEXT NOT NULL, Aciklama TEXT NOT NULL, SinavTipi TEXT NOT NULL, DersSayisi INTEGER NOT NULL CHECK(DersSayisi BETWEEN 1 AND 50), KitapcikDikkateAlma INTEGER NOT NULL, AyriPuan INTEGER NOT NULL, Cevrim INTEGER NOT NULL);CREATE TABLE IF NOT EXISTS SinavDersleri (SinavNo TEXT NOT NULL, DersNo INTEGER NOT NULL CHECK(DersNo BETWEEN 1 AND 50), DersAdi TEXT NOT NULL, SoruSayisi INTEGER NOT NULL CHECK(SoruSayisi BETWEEN 0 AND 500), DogruKatsayisi TEXT NOT NULL, YanlisKatsayisi TEXT NOT NULL, CokluCevap INTEGER NOT NULL, PRIMARY KEY (SinavNo, DersNo), FOREIGN KEY(SinavNo) REFERENCES Sinavlar(SinavNo) ON DELETE CASCADE);CREATE TABLE IF NOT EXISTS CevapAnahtarlari (SinavNo TEXT NOT NULL, DersNo INTEGER NOT NULL, Kitapcik TEXT NOT NULL, Cevaplar TEXT NOT NULL CHECK(length(Cevaplar) <= 500), PRIMARY KEY (SinavNo, DersNo, Kitapcik), FOREIGN KEY(SinavNo, DersNo) REFERENCES SinavDersleri(SinavNo,DersNo) ON DELETE CASCADE);"
                cmd.ExecuteNonQuery()
            End Using
            Dim dySutunuVar As Boolean = False
            Using cmd As New SQLiteCommand("PRAGMA table_info(Sinavlar)", conn)
                Using reader = cmd.ExecuteReader()
                    While reader.Read()
                        If String.Equals(Convert.ToString(reader("name")), "DY", StringComparison.OrdinalIgnoreCase) Then dySutunuVar = True : Exit While
                    End While
                End Using
            End Using
            ' PratikKatsayi sütunu eski veritabanlarında yoksa eklenir.
            Dim pratikKatsayiVar As Boolean = False
            Dim dersSutunlari As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Using cmd As New SQLiteCommand("PRAGMA table_info(SinavDersleri)", conn)
                Using reader = cmd.ExecuteReader()
                    While reader.Read()
                        dersSutunlari.Add(Convert.ToString(reader("name")))
                        If String.Equals(Convert.ToString(reader("name")), "PratikKatsayi", StringComparison.OrdinalIgnoreCase) Then pratikKatsayiVar = True
                    End While
                End Using
            End Using
            If Not pratikKatsayiVar Then
                Using cmd As New SQLiteCommand("ALTER TABLE SinavDersleri ADD COLUMN PratikKatsayi REAL NOT NULL DEFAULT 0", conn)
                    cmd.ExecuteNonQuery()
                End Using
            End If
            If Not dySutunuVar Then
                Using cmd As New SQLiteCommand("ALTER TABLE Sinavlar ADD COLUMN DY INTEGER NOT NULL DEFAULT 0", conn)
                    cmd.ExecuteNonQuery()
                End Using
            End If
            For Each sutun In {"BarajAktif INTEGER NOT NULL DEFAULT 0", "BarajOrani REAL NOT NULL DEFAULT 50", "AltLimit REAL NOT NULL DEFAULT 0", "AltLimitAktif INTEGER NOT NULL DEFAULT 0"}
                ' Each entry starts with its column name, which Split takes for the existence
                ' check, so "BarajOrani REAL NOT NULL DEFAULT 50" is checked as "BarajOrani".
                If dersSutunlari.Contains(sutun.Split(" "c)(0)) Then Continue For
                Using cmd As New SQLiteCommand("ALTER TABLE SinavDersleri ADD COLUMN " & sutun, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
            ' Holds the per-exam half setting that LoadExam reads into bucukluAktif.
            Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS SinavPuanlamaAyarlari (SinavNo TEXT PRIMARY KEY, Bucuklu INTEGER NOT NULL DEFAULT 0)", conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Copies all 50 answer cells into the current booklet's array. Skipped while ShowBook fills
    ''' the grid; it throws when an open edit fails validation, and BookChanged and SaveClicked both
    ''' catch that.
    ''' </summary>
    Private Sub SaveCurrentBook()
        If changingBook Then Return
        If Not cevapGrid.EndEdit() Then Throw New InvalidOperationException("Cevap tablosunda düzenleme tamamlanamadı.")
        Dim kayit = bookAnswers(currentBook)
        For s = 0 To 49 : kayit(s) = Convert.ToString(cevaplar.Rows(s)("Cevap")) : Next
    End Sub

    ''' <summary>
    ''' Writes the booklet's 50 answers into the grid table and only then switches currentBook, all
    ''' while changingBook is raised.
    ''' </summary>
    Private Sub ShowBook(book As String)
        changingBook = True
        Try
            For s = 0 To 49 : cevaplar.Rows(s)("Cevap") = bookAnswers(book)(s) : Next
            currentBook = book
        Finally
            changingBook = False
        End Try
    End Sub

    ''' <summary>
    ''' Saves the outgoing booklet before showing the chosen one. On failure the combo is set back
    ''' to currentBook with changingBook raised, so this handler returns at once instead of running
    ''' again.
    ''' </summary>
    Private Sub BookChanged(sender As Object, e As EventArgs)
        If loadingData OrElse changingBook Then Return
        Try
            SaveCurrentBook()
            ShowBook(Convert.ToString(cmbKitapcik.SelectedItem))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Kitapçık seçimi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            changingBook = True
            cmbKitapcik.SelectedItem = currentBook
            changingBook = False
        End Try
    End Sub

    ''' <summary>
    ''' Validates, recomputes, saves the current booklet, then rewrites the exam in one transaction.
    ''' Any exception is shown, and because Commit is never reached, the transaction is rolled back
    ''' when it is disposed.
    ''' </summary>
    Private Sub SaveClicked(sender As Object, e As EventArgs)
        lblKayitDurumu.Text = String.Empty
        Try
            If Not dersGrid.EndEdit() Then Return
            ' Hesaplanan sütunlar kullanıcı değeri değildir; kayıt öncesi yeniden hesaplanır.
            HesaplananAlanlariYenile()
            SaveCurrentBook()
            ' Checked after SaveCurrentBook, so the stored SinavTipi is always a digit from 1 to
            ' 5, as KayitliAktifFormNo expects.
            If SelectedFormNo = 0 Then Throw New InvalidOperationException("Optik form çeşidini 1 ile 5 arasında seçiniz.")
            Dim sinavNo = txtSinavNo.Text.Trim()
            If sinavNo.Length = 0 OrElse sinavNo.Length > 4 Then Throw New InvalidOperationException("Sınav numarası 1–4 karakter olmalı.")
            Dim adet = Convert.ToInt32(dersAdet.Value)
            ' Only the lessons in use are checked and saved.
            For s = 0 To adet - 1
                Dim soru = Convert.ToInt32(dersler.Rows(s)("Soru"))
                If soru < 0 OrElse soru > 500 Then Throw New InvalidOperationException((s + 1).ToString() & ". dersin soru sayısı geçersiz.")
                Dim oran = Convert.ToDouble(dersler.Rows(s)("BarajOrani"), CultureInfo.InvariantCulture)
                If oran < 0 OrElse oran > 100 Then Throw New InvalidOperationException(D(508, ""))
            Next
            EnsureSchema()
            Using conn = DbConnection()
                conn.Open()
                Using tx = conn.BeginTransaction()
                    Using cmd As New SQLiteCommand(conn)
                        cmd.Transaction = tx
                        ' The upsert keeps the exam row and its rowid instead of replacing it, so
                        ' a save never deletes the exam row or cascades from it.
                        cmd.CommandText = "INSERT INTO Sinavlar (SinavNo,Tarih,Aciklama,SinavTipi,DersSayisi,KitapcikDikkateAlma,AyriPuan,Cevrim,DY) VALUES (@id,@date,@desc,@type,@count,@book,@score,@convert,@dy) ON CONFLICT(SinavNo) DO UPDATE SET Tarih=excluded.Tarih,Aciklama=excluded.Aciklama,SinavTipi=excluded.SinavTipi,DersSayisi=excluded.DersSayisi,KitapcikDikkateAlma=excluded.KitapcikDikkateAlma,AyriPuan=excluded.AyriPuan,Cevrim=excluded.Cevrim,DY=excluded.DY;"
                        cmd.Parameters.AddWithValue("@id", sinavNo)
                        ' The date is stored as yyyy-MM-dd, the format LoadExam parses back.
                        cmd.Parameters.AddWithValue("@date", dtTarih.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
                        cmd.Parameters.AddWithValue("@desc", txtAciklama.Text)
                        cmd.Parameters.AddWithValue("@type", cmbSinavTipi.Text)
                        cmd.Parameters.AddWithValue("@count", adet)
                        cmd.Parameters.AddWithValue("@book", If(chkKitapcik.Checked, 1, 0))
                        cmd.Parameters.AddWithValue("@score", If(chkAyripuan.Checked, 1, 0))
                        cmd.Parameters.AddWithValue("@convert", If(chkCevrim.Checked, 1, 0))
                        cmd.Parameters.AddWithValue("@dy", Decimal.ToInt32(numDy.Value))
                        cmd.ExecuteNonQuery()
                    End Using
                    ' Deleting the exam's lessons also removes their answer keys through the
                    ' cascade, so lessons and answers beyond the new count do not survive a new
                    ' save.
                    Using del As New SQLiteCommand("DELETE FROM SinavDersleri WHERE SinavNo=@id", conn, tx)
                        del.Parameters.AddWithValue("@id", sinavNo)
                        del.ExecuteNonQuery()
                    End Using
                    For s = 0 To adet - 1
                        Using cmd As New SQLiteCommand("INSERT INTO SinavDersleri (SinavNo,DersNo,DersAdi,SoruSayisi,DogruKatsayisi,YanlisKatsayisi,CokluCevap,BarajAktif,BarajOrani,AltLimit,AltLimitAktif,PratikKatsayi) VALUES (@id,@n,@name,@q,@d,@y,@m,@ba,@bo,@al,@ala,@pa)", conn, tx)
                            cmd.Parameters.AddWithValue("@id", sinavNo)
                            cmd.Parameters.AddWithValue("@n", s + 1)
                            cmd.Parameters.AddWithValue("@name", Convert.ToString(dersler.Rows(s)("Ders")))
                            cmd.Parameters.AddWithValue("@q", Convert.ToInt32(dersler.Rows(s)("Soru")))
                            cmd.Parameters.AddWithValue("@d", Convert.ToString(dersler.Rows(s)("Dogru")))
                            cmd.Parameters.AddWithValue("@y", Convert.ToString(dersler.Rows(s)("Yanlis")))
                            cmd.Parameters.AddWithValue("@m", If(Convert.ToBoolean(dersler.Rows(s)("Coklu")), 1, 0))
                            cmd.Parameters.AddWithValue("@ba", If(Convert.ToBoolean(dersler.Rows(s)("BarajAktif")), 1, 0))
                            cmd.Parameters.AddWithValue("@bo", Convert.ToDouble(dersler.Rows(s)("BarajOrani"), CultureInfo.InvariantCulture))
                            cmd.Parameters.AddWithValue("@al", Convert.ToDouble(dersler.Rows(s)("AltLimit"), CultureInfo.InvariantCulture))
                            cmd.Parameters.AddWithValue("@ala", If(Convert.ToBoolean(dersler.Rows(s)("AltLimitAktif")), 1, 0))
                            cmd.Parameters.AddWithValue("@pa", Convert.ToDouble(dersler.Rows(s)("PratikKatsayi"), CultureInfo.InvariantCulture))
                            cmd.ExecuteNonQuery()
                        End Using
                        ' All 16 booklets are stored for each lesson. Answers are cut to the
                        ' question count, so 25 characters with Soru 20 keep the first 20, and
                        ' empty answers get no row.
                        For Each book In bookAnswers.Keys
                            Dim answer = If(bookAnswers(book)(s), "")
                            Dim limit = Convert.ToInt32(dersler.Rows(s)("Soru"), CultureInfo.InvariantCulture)
                            If answer.Length > limit Then answer = answer.Substring(0, limit)
                            If answer.Length = 0 Then Continue For
                            Using insAnswer As New SQLiteCommand("INSERT INTO CevapAnahtarlari (SinavNo,DersNo,Kitapcik,Cevaplar) VALUES (@id,@n,@b,@a)", conn, tx)
                                insAnswer.Parameters.AddWithValue("@id", sinavNo)
                                insAnswer.Parameters.AddWithValue("@n", s + 1)
                                insAnswer.Parameters.AddWithValue("@b", book)
                                insAnswer.Parameters.AddWithValue("@a", answer)
                                insAnswer.ExecuteNonQuery()
                            End Using
                        Next
                    Next
                    tx.Commit()
                End Using
            End Using
            ' Shared state and the success event change only after the commit.
            LastSelectedExamNo = sinavNo
            LastSelectedFormNo = SelectedFormNo
            lblKayitDurumu.Text = "Kaydedildi"
            RaiseEvent KayitBasarili(Me, EventArgs.Empty)
        Catch ex As Exception
            MessageBox.Show("Kayıt yapılmadı: " & ex.Message, "Genel Sınav", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns without changes when no exam matches. Otherwise it fills the general fields, the
    ''' half setting, all 50 lesson rows and every booklet's answers, then shows the current booklet
    ''' again.
    ''' </summary>
    Private Sub LoadExam(id As String)
        EnsureSchema()
        Using conn = DbConnection()
            conn.Open()
            Using cmd As New SQLiteCommand("SELECT * FROM Sinavlar WHERE SinavNo=@id", conn)
                cmd.Parameters.AddWithValue("@id", id)
                Using r = cmd.ExecuteReader()
                    If Not r.Read() Then Return
                    ' Raised before the fields change so booklet switching and ColumnChanged
                    ' recomputation stay quiet; setting dersAdet still refreshes the filters
                    ' through its own handler.
                    loadingData = True
                    Try
                        txtSinavNo.Text = Convert.ToString(r("SinavNo"))
                        ' ParseExact throws on any other format, and WhenShown reports that as a
                        ' read failure.
                        dtTarih.Value = Date.ParseExact(Convert.ToString(r("Tarih")), "yyyy-MM-dd", CultureInfo.InvariantCulture)
                        txtAciklama.Text = Convert.ToString(r("Aciklama"))
                        Dim tip = Convert.ToString(r("SinavTipi"))
                        ' An unknown stored type falls back to the placeholder, which gives form
                        ' number 0.
                        If cmbSinavTipi.Items.Contains(tip) Then cmbSinavTipi.SelectedItem = tip Else cmbSinavTipi.SelectedIndex = 0
                        LastSelectedFormNo = SelectedFormNo
                        LastSelectedExamNo = txtSinavNo.Text.Trim()
                        dersAdet.Value = Convert.ToDecimal(r("DersSayisi"))
                        chkKitapcik.Checked = Convert.ToInt32(r("KitapcikDikkateAlma")) <> 0
                        chkAyripuan.Checked = Convert.ToInt32(r("AyriPuan")) <> 0
                        chkCevrim.Checked = Convert.ToInt32(r("Cevrim")) <> 0
                        ' Geçersiz veya aralık dışı DY değeri 0 kabul edilir.
                        Dim dyDeger As Integer
                        If Not (Integer.TryParse(Convert.ToString(r("DY"), CultureInfo.InvariantCulture), dyDeger) AndAlso dyDeger >= 0) OrElse dyDeger > 10 Then dyDeger = 0
                        numDy.Value = dyDeger
                    Finally
                        loadingData = False
                    End Try
                End Using
            End Using
            ' Bucuklu ayarı kayıtlı değilse veya kapalıysa baraj değerleri tam sayıya indirilir.
            bucukluAktif = False
            ' Read before the lesson rows are rebuilt, so the recompute at the end applies the
            ' right rounding.
            Using cmd As New SQLiteCommand("SELECT Bucuklu FROM SinavPuanlamaAyarlari WHERE SinavNo=@id LIMIT 1", conn)
                cmd.Parameters.AddWithValue("@id", id)
                Dim bucuklu = cmd.ExecuteScalar()
                If bucuklu IsNot Nothing AndAlso Not Object.ReferenceEquals(bucuklu, DBNull.Value) Then bucukluAktif = Convert.ToInt32(bucuklu) <> 0
            End Using
            loadingData = True
            ' All 50 rows go back to the BuildData defaults first, so lessons absent from the file
            ' are left empty instead of keeping the previous exam's data.
            For s = 0 To 49
                dersler.Rows(s)("Ders") = ""
                dersler.Rows(s)("Soru") = 0
                dersler.Rows(s)("Dogru") = "1"
                dersler.Rows(s)("Yanlis") = "0"
                dersler.Rows(s)("Coklu") = False
                dersler.Rows(s)("BarajAktif") = False
                dersler.Rows(s)("BarajOrani") = 50.0
                dersler.Rows(s)("AltLimit") = 0.0
                dersler.Rows(s)("AltLimitAktif") = False
                dersler.Rows(s)("PratikKatsayi") = 0.0
            Next
            Using cmd As New SQLiteCommand("SELECT * FROM SinavDersleri WHERE SinavNo=@id ORDER BY DersNo", conn)
                cmd.Parameters.AddWithValue("@id", id)
                Using r = cmd.ExecuteReader()
                    Dim i = 0
                    While r.Read()
                        ' DersNo 1 to 50, kept by the CHECK, maps straight to the row index.
                        i = Convert.ToInt32(r("DersNo")) - 1
                        dersler.Rows(i)("Ders") = Convert.ToString(r("DersAdi"))
                        dersler.Rows(i)("Soru") = Convert.ToInt32(r("SoruSayisi"))
                        dersler.Rows(i)("Dogru") = Convert.ToString(r("DogruKatsayisi"))
                        dersler.Rows(i)("Yanlis") = Convert.ToString(r("YanlisKatsayisi"))
                        dersler.Rows(i)("Coklu") = Convert.ToInt32(r("CokluCevap")) <> 0
                        dersler.Rows(i)("BarajAktif") = Convert.ToInt32(r("BarajAktif")) <> 0
                        dersler.Rows(i)("BarajOrani") = Convert.ToDouble(r("BarajOrani"), CultureInfo.InvariantCulture)
                        dersler.Rows(i)("AltLimit") = Convert.ToDouble(r("AltLimit"), CultureInfo.InvariantCulture)
                        dersler.Rows(i)("AltLimitAktif") = Convert.ToInt32(r("AltLimitAktif")) <> 0
                        dersler.Rows(i)("PratikKatsayi") = Convert.ToDouble(r("PratikKatsayi"), CultureInfo.InvariantCulture)
                    End While
                End Using
            End Using
            loadingData = False
            ' One recompute for all rows now that loadingData is off.
            HesaplananAlanlariYenile()
            ' Fresh arrays drop the previous exam's answers; rows with an unknown booklet letter
            ' or a lesson number outside 1 to 50 are ignored.
            For Each book In {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P"} : bookAnswers(book) = New String(49) {} : Next
            Using cmd As New SQLiteCommand("SELECT DersNo,Kitapcik,Cevaplar FROM CevapAnahtarlari WHERE SinavNo=@id", conn)
                cmd.Parameters.AddWithValue("@id", id)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim kitapcik = Convert.ToString(r("Kitapcik"))
                        Dim idx = Convert.ToInt32(r("DersNo")) - 1
                        If idx >= 0 AndAlso idx < 50 AndAlso bookAnswers.ContainsKey(kitapcik) Then bookAnswers(kitapcik)(idx) = Convert.ToString(r("Cevaplar"))
                    End While
                End Using
            End Using
        End Using
        ' Shows the loaded answers of the booklet already selected, then applies the lesson-count
        ' filter again.
        ShowBook(currentBook)
        RefreshLessonCount()
    End Sub
    ''' <summary>
    ''' Passes btnKaydet to GenelSinavButonStili.Uygula with the Kaydet task once the form is shown.
    ''' </summary>
    Private Sub V119ButonlariUygula(sender As Object, e As EventArgs)
        GenelSinavButonStili.Uygula(btnKaydet, GenelSinavButonStili.Gorev.Kaydet, Nothing)
    End Sub
End Class
