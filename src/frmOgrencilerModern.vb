' Manages a student list kept in a local SQLite table. The grid shows a filtered view of an
' in-memory copy of that table, and a side card edits one record. A checkbox column keeps a bulk
' selection, keyed by student number, that drives bulk delete. On Load the table is created if
' needed and the grid is filled. Each write (save, group prefix change, delete, file import) goes
' to the database first and then reloads the copy through ListeYenile. The yukleniyor flag mutes
' the card and name handlers while code fills controls, and secimGuncelleniyor stops checkbox
' writes from echoing back into the selection set.
Option Explicit On
Option Strict On

Imports System.Data.SQLite
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Public Class frmOgrencilerModern

    ''' <summary>
    ''' The database file sits under the user's local application data folder; TabloHazirla creates
    ''' its folder before the first open.
    ''' </summary>
    Private ReadOnly dbPath As String = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
        "GenelSinav3", "SQLiteV4", "sinav.db")

    ''' <summary>
    ''' Bulk selection as student numbers compared case-insensitively, so "a1" and "A1" count once.
    ''' It outlives search filtering and reloads, and ListeYenile prunes it to numbers that still
    ''' exist.
    ''' </summary>
    Private ReadOnly topluSecimler As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' True only while SecimleriGoster writes checkbox cells, so TopluHucreDegisti ignores those
    ''' programmatic writes.
    ''' </summary>
    Private secimGuncelleniyor As Boolean = False
    ''' <summary>
    ''' Every column is typed String, and the same instance lives for the form's lifetime, so the
    ''' BindingSource set up on the first load stays valid.
    ''' </summary>
    Private ReadOnly veriler As New DataTable()
    Private ReadOnly kaynak As New BindingSource()
    Private dilCozumleyici As Func(Of Integer, String)
    ''' <summary>
    ''' Controls re-texted by DiliYenile, grouped by text key. One key may hold several controls;
    ''' for example, 287 holds both the page heading and the card title.
    ''' </summary>
    Private ReadOnly dilKontrolleri As New Dictionary(Of Integer, List(Of Control))
    ''' <summary>
    ''' Group match rule index: 0 exact, 1 starts with, 2 contains. It is kept here so DiliYenile
    ''' can restore the choice after refilling the combo items.
    ''' </summary>
    Private kural As Integer = 1
    ''' <summary>
    ''' While true, typing a first or last name rewrites the full-name box; the flag is cleared once
    ''' the user types into that box directly.
    ''' </summary>
    Private otomatikAdSoyad As Boolean = True
    ''' <summary>
    ''' True while code fills the grid or the card, so selection and text-change handlers do not
    ''' react to it.
    ''' </summary>
    Private yukleniyor As Boolean = False
    Private ReadOnly lacivert As Color = Color.FromArgb(29, 52, 83)
    ''' <summary>
    ''' Callback returned by GenelSinavBaslikStandardi.Bagla and invoked only through
    ''' BaslikTemasiniYenile.
    ''' </summary>
    Private baslikTema As Action(Of Color, Color)

    ''' <summary>
    ''' Appends the control to the list for its key, creating the list on first use; registering the
    ''' same control twice adds it twice.
    ''' </summary>
    Private Sub DileBagla(ByVal kontrol As Control, ByVal numara As Integer)
        Dim liste As List(Of Control) = Nothing
        If Not dilKontrolleri.TryGetValue(numara, liste) Then
            liste = New List(Of Control)()
            dilKontrolleri.Add(numara, liste)
        End If
        liste.Add(kontrol)
    End Sub

    ''' <summary>
    ''' A non-blank value from the optional resolver wins. A resolver that returns Nothing, "" or
    ''' spaces falls through to GenelSinavOgrenciDil.Metin with the given fallback.
    ''' </summary>
    Private Function Dil(ByVal numara As Integer, ByVal varsayilan As String) As String
        If dilCozumleyici IsNot Nothing Then
            Dim deger As String = dilCozumleyici(numara)
            If Not String.IsNullOrWhiteSpace(deger) Then Return deger
        End If
        Return GenelSinavOgrenciDil.Metin(numara, varsayilan)
    End Function

    ''' <summary>
    ''' Stores the resolver and applies it at once, so the visible texts switch language
    ''' immediately.
    ''' </summary>
    Public Sub DilCozumleyiciAyarla(ByVal cozumleyici As Func(Of Integer, String))
        dilCozumleyici = cozumleyici
        DiliYenile()
    End Sub

    Public Sub DiliYenile()
        ' Can be called from outside the form after it has closed, so disposed forms are skipped.
        If IsDisposed Then Return
        Text = Dil(287, "Öğrenci Bilgileri")
        For Each kayit As KeyValuePair(Of Integer, List(Of Control)) In dilKontrolleri
            For Each kontrol As Control In kayit.Value
                ' The control's current text is passed as the fallback, so a key with no
                ' translation leaves the text unchanged.
                If Not kontrol.IsDisposed Then kontrol.Text = Dil(kayit.Key, kontrol.Text)
            Next
        Next
        btnHepsi.Text = Dil(465, "Tümünü Seç")
        btnTemizleSecim.Text = Dil(466, "Tümünü Temizle")
        btnGrupSec.Text = Dil(473, "Grup Seç")
        btnGrupYukselt.Text = Dil(474, "Grupları Değiştir")
        lblGrupFiltre.Text = Dil(475, "Grup filtresi")
        lblEskiGrup.Text = Dil(476, "Eski başlangıç")
        lblYeniGrup.Text = Dil(477, "Yeni başlangıç")
        ' Clearing the items sets SelectedIndex to -1. The SelectedIndexChanged handler ignores
        ' -1, so kural keeps its value for the restore below.
        cmbGrupKural.Items.Clear()
        cmbGrupKural.Items.AddRange(New Object() {
            Dil(478, "Tam eşleşen"),
            Dil(479, "İle başlayan"),
            Dil(480, "İçeren")})
        ' Restores the saved rule. An out-of-range value falls back to 1 (starts with); the
        ' default kural of 1 gives the same result.
        cmbGrupKural.SelectedIndex = If(kural < 0 OrElse kural >= cmbGrupKural.Items.Count, 1, kural)
        SecimBilgisiniYenile()
        ' Headers are matched by column Name; the checkbox column keeps its "✓" header.
        For Each kolon As DataGridViewColumn In grid.Columns
            Select Case kolon.Name
                Case "Sec_Kod" : kolon.HeaderText = Dil(246, "Öğrenci No")
                Case "Sec_Ad" : kolon.HeaderText = Dil(211, "Adı")
                Case "Sec_Soyad" : kolon.HeaderText = Dil(256, "Soyadı")
                Case "Sec_AdSoyad" : kolon.HeaderText = Dil(212, "Adı Soyadı")
                Case "Sec_Grup" : kolon.HeaderText = Dil(234, "Grup")
            End Select
        Next
        ' The close button is a local variable in ArayuzKur, so it is found by name through nested
        ' panels. Only its accessible texts are translated, and its visible "×" stays.
        Dim kapat As Control = Nothing
        Dim bulunanlar As Control() = Controls.Find("btnOgrenciKapat", True)
        If bulunanlar.Length > 0 Then kapat = bulunanlar(0)
        If kapat IsNot Nothing Then kapat.AccessibleName = Dil(108, "Kapat") : kapat.AccessibleDescription = Dil(108, "Kapat")
    End Sub

    ''' <summary>
    ''' Forwards the header colours to the callback stored by ArayuzKur; it does nothing when no
    ''' callback was returned.
    ''' </summary>
    Public Sub BaslikTemasiniYenile(ByVal renk As Color, ByVal yazi As Color)
        If baslikTema IsNot Nothing Then baslikTema(renk, yazi)
    End Sub

    ''' <summary>
    ''' Builds the whole UI in the constructor but defers database work to Load.
    ''' </summary>
    Public Sub New()
        Text = "Öğrenci Bilgileri"
        Font = New Font("Segoe UI", 10)
        BackColor = Color.FromArgb(245, 248, 252)
        MinimumSize = New Size(0, 0)
        WindowState = FormWindowState.Normal
        StartPosition = FormStartPosition.CenterParent

        ArayuzKur()
        AddHandler Load, Sub(s, e) Yukle()
    End Sub

    ''' <summary>
    ''' Creates a flat, borderless button with white text at 135×38; callers adjust its size, colour
    ''' or style afterwards.
    ''' </summary>
    Private Function Dugme(ByVal yazi As String, ByVal renk As Color) As Button
        Dim buton As New Button() With {
            .Text = yazi, .Height = 38, .Width = 135,
            .FlatStyle = FlatStyle.Flat, .BackColor = renk,
            .ForeColor = Color.White, .Margin = New Padding(5)}
        buton.FlatAppearance.BorderSize = 0
        Return buton
    End Function

    ''' <summary>
    ''' Lays out five rows: title with close button, search with import, group tools, grid beside
    ''' the edit card, and buttons with status. Row 3 takes all remaining height.
    ''' </summary>
    Private Sub ArayuzKur()
        Dim ana = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 5, .Padding = New Padding(18)}
        ana.RowStyles.Add(New RowStyle(SizeType.Absolute, 52))
        ana.RowStyles.Add(New RowStyle(SizeType.Absolute, 53))
        ana.RowStyles.Add(New RowStyle(SizeType.Absolute, 94))
        ana.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        ana.RowStyles.Add(New RowStyle(SizeType.Absolute, 58))
        Controls.Add(ana)

        Dim baslik = New Label() With {
            .Text = "Öğrenci Bilgileri", .Font = New Font("Segoe UI Semibold", 21, FontStyle.Bold),
            .ForeColor = lacivert, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
        Dim baslikPaneli = New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0)}
        baslikPaneli.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        baslikPaneli.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 48))
        baslikPaneli.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim btnKapat = New Button() With {
            .Name = "btnOgrenciKapat", .Text = "×", .Size = New Size(40, 40), .Anchor = AnchorStyles.None,
            .Margin = New Padding(0), .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(230, 235, 242),
            .ForeColor = Color.FromArgb(80, 91, 106), .Font = New Font("Segoe UI", 18, FontStyle.Regular),
            .TextAlign = ContentAlignment.MiddleCenter, .UseVisualStyleBackColor = False,
            .Cursor = Cursors.Hand, .AccessibleName = GenelSinavOgrenciDil.Metin(108, "Kapat"), .AccessibleDescription = GenelSinavOgrenciDil.Metin(108, "Kapat"),
            .TabStop = True}
        btnKapat.FlatAppearance.BorderSize = 1
        btnKapat.FlatAppearance.BorderColor = Color.FromArgb(215, 224, 235)
        btnKapat.FlatAppearance.MouseOverBackColor = Color.FromArgb(255, 225, 225)
        btnKapat.FlatAppearance.MouseDownBackColor = Color.FromArgb(255, 202, 202)
        AddHandler btnKapat.Click, Sub() Me.Close()
        DileBagla(baslik, 287)
        baslikPaneli.Controls.Add(baslik, 0, 0)
        baslikPaneli.Controls.Add(btnKapat, 1, 0)
        ' Keeps the callback returned for the title panel so BaslikTemasiniYenile can recolour it
        ' later.
        baslikTema = GenelSinavBaslikStandardi.Bagla(baslikPaneli, baslik)
        ana.Controls.Add(baslikPaneli, 0, 0)

        Dim arama = New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
        Dim lblAra = New Label() With {.Text = "Öğrenci ara", .Width = 115, .Height = 35, .TextAlign = ContentAlignment.MiddleLeft}
        DileBagla(lblAra, 342)
        arama.Controls.Add(lblAra)
        txtAra.Width = 340 : txtAra.Height = 32
        arama.Controls.Add(txtAra)
        ' Every keystroke re-applies the row filter through Ara.
        AddHandler txtAra.TextChanged, AddressOf Ara

        Dim btnAktar = Dugme(GenelSinavOgrenciDil.Metin(144, "Excel / CSV Aktar"), Color.FromArgb(40, 102, 151))
        btnAktar.Width = 175
        GenelSinavButonStili.Uygula(btnAktar, GenelSinavButonStili.Gorev.Birincil, Nothing)
        AddHandler btnAktar.Click, AddressOf DosyadanAktar
        DileBagla(btnAktar, 144)
        arama.Controls.Add(btnAktar)
        ana.Controls.Add(arama, 0, 1)

        Dim iki = New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .ColumnCount = 2}
        iki.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 67))
        iki.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33))
        ana.Controls.Add(iki, 0, 3)

        grid.Dock = DockStyle.Fill
        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.None
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.ReadOnly = False
        grid.MultiSelect = False
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Only the declared columns appear. Each bound column's DataPropertyName equals a
        ' DataTable column name, so the names must match the SELECT in ListeYenile.
        grid.AutoGenerateColumns = False
        grid.RowHeadersVisible = False
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grid.ColumnHeadersHeight = 42
        grid.RowTemplate.Height = 32
        grid.EnableHeadersVisualStyles = False
        grid.ColumnHeadersDefaultCellStyle.BackColor = lacivert
        grid.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Bold)
        grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(239, 245, 251)

        ' Unbound checkbox column, the only editable one. Its cells hold no data of their own and
        ' are rewritten from topluSecimler by SecimleriGoster.
        secimKolonu.Name = "TopluSec"
        secimKolonu.HeaderText = "✓"
        secimKolonu.Width = 48
        secimKolonu.FillWeight = 40.0F
        secimKolonu.ReadOnly = False
        grid.Columns.Add(secimKolonu)
        ' Five read-only bound columns; the full-name column gets weight 170 against 100 for the
        ' others, so it is the widest.
        Dim kolonlar() As String = {"Sec_Kod", "Sec_Ad", "Sec_Soyad", "Sec_AdSoyad", "Sec_Grup"}
        Dim k As Integer = 0
        Do While k < kolonlar.Length
            Dim kolon As String = kolonlar(k)
            Dim baslikKolonu As String = GenelSinavOgrenciDil.SutunBasligi(kolon)
            grid.Columns.Add(New DataGridViewTextBoxColumn() With {
                .Name = kolon, .DataPropertyName = kolon, .HeaderText = baslikKolonu,
                .ReadOnly = True, .FillWeight = If(kolon = "Sec_AdSoyad", 170.0F, 100.0F)})
            k += 1
        Loop
        AddHandler grid.SelectionChanged, AddressOf SecilenOgrenci
        ' A checkbox edit is normally committed only when the cell loses focus. Committing on the
        ' dirty state makes CellValueChanged fire right on the click.
        AddHandler grid.CurrentCellDirtyStateChanged,
            Sub()
                If grid.IsCurrentCellDirty Then grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End Sub
        AddHandler grid.CellValueChanged, AddressOf TopluHucreDegisti
        ' Filtering or rebinding can rebuild grid rows and drop the unbound checkbox values, so
        ' they are repainted from the set after every binding pass.
        AddHandler grid.DataBindingComplete, Sub(sender, e) SecimleriGoster()

        Dim grupAlani = New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .RowCount = 2, .ColumnCount = 1, .Margin = New Padding(0)}
        grupAlani.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        grupAlani.RowStyles.Add(New RowStyle(SizeType.Percent, 50))

        Dim grupSatiri1 = New FlowLayoutPanel() With {
            .Dock = DockStyle.Fill, .AutoScroll = True, .WrapContents = False}
        lblGrupFiltre.AutoSize = True
        lblGrupFiltre.Margin = New Padding(3, 10, 5, 0)
        txtGrupFiltre.Width = 90
        cmbGrupKural.DropDownStyle = ComboBoxStyle.DropDownList
        cmbGrupKural.Width = 135
        btnGrupSec.Width = 105
        btnHepsi.Width = 108
        btnTemizleSecim.Width = 135
        For Each item As Control In New Control() {
            lblGrupFiltre, txtGrupFiltre, cmbGrupKural,
            btnGrupSec, btnHepsi, btnTemizleSecim, lblSecimBilgisi}
            grupSatiri1.Controls.Add(item)
        Next
        lblSecimBilgisi.AutoSize = True
        lblSecimBilgisi.Margin = New Padding(12, 10, 0, 0)
        grupAlani.Controls.Add(grupSatiri1, 0, 0)

        Dim grupSatiri2 = New FlowLayoutPanel() With {
            .Dock = DockStyle.Fill, .AutoScroll = True, .WrapContents = False}
        lblEskiGrup.AutoSize = True
        lblYeniGrup.AutoSize = True
        lblEskiGrup.Margin = New Padding(3, 10, 4, 0)
        lblYeniGrup.Margin = New Padding(10, 10, 4, 0)
        txtEskiGrup.Width = 65
        txtYeniGrup.Width = 65
        btnGrupYukselt.Width = 160
        For Each item As Control In New Control() {
            lblEskiGrup, txtEskiGrup, lblYeniGrup, txtYeniGrup, btnGrupYukselt}
            grupSatiri2.Controls.Add(item)
        Next
        grupAlani.Controls.Add(grupSatiri2, 0, 1)
        ana.Controls.Add(grupAlani, 0, 2)

        ' The -1 raised while items are cleared is ignored, so the stored rule survives
        ' DiliYenile.
        AddHandler cmbGrupKural.SelectedIndexChanged,
            Sub()
                If cmbGrupKural.SelectedIndex >= 0 Then kural = cmbGrupKural.SelectedIndex
            End Sub
        ' The predicate runs over every row of veriler, so rows hidden by the search filter are
        ' marked too.
        AddHandler btnHepsi.Click, Sub() TopluIsaretle(Function(r) True)
        AddHandler btnTemizleSecim.Click,
            Sub()
                ' Empties the whole selection, including rows currently hidden by the search
                ' filter.
                topluSecimler.Clear()
                SecimleriGoster()
            End Sub
        AddHandler btnGrupSec.Click, AddressOf GruplariSec
        AddHandler btnGrupYukselt.Click, AddressOf GruplariYukselt
        ' Runs after the grid columns and group controls exist, because DiliYenile renames headers
        ' and fills the rule combo.
        DiliYenile()

        iki.Controls.Add(grid, 0, 0)

        Dim kartAlani As New Panel() With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.White}
        iki.Controls.Add(kartAlani, 1, 0)
        Dim kart = New TableLayoutPanel() With {
            .Dock = DockStyle.Top, .Height = 445, .RowCount = 6, .ColumnCount = 1,
            .Padding = New Padding(14), .BackColor = Color.White}
        kart.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        kartAlani.Controls.Add(kart)

        kart.RowStyles.Add(New RowStyle(SizeType.Absolute, 48))
        Dim baslikForm As New Label() With {
            .Text = "Öğrenci Kaydı", .Font = New Font("Segoe UI", 15, FontStyle.Bold),
            .Dock = DockStyle.Fill, .ForeColor = lacivert}
        DileBagla(baslikForm, 287)
        kart.Controls.Add(baslikForm, 0, 0)

        ' kutular, etiketler and etiketAnahtarlari below are parallel by index: number, first
        ' name, surname, full name, group.
        Dim kutular() As TextBox = {txtNo, txtAd, txtSoyad, txtTam, txtGrup}
        Dim etiketler() As String = {GenelSinavOgrenciDil.Metin(246, "Öğrenci No"), GenelSinavOgrenciDil.Metin(211, "Adı"), GenelSinavOgrenciDil.Metin(256, "Soyadı"), GenelSinavOgrenciDil.Metin(212, "Adı Soyadı"), GenelSinavOgrenciDil.Metin(234, "Grup")}
        For i As Integer = 0 To 4
            kart.RowStyles.Add(New RowStyle(SizeType.Absolute, 70))
            Dim satir = New TableLayoutPanel() With {.ColumnCount = 1, .RowCount = 2, .Dock = DockStyle.Fill}
            satir.RowStyles.Add(New RowStyle(SizeType.Absolute, 25))
            Dim lblAlan As New Label() With {.Text = etiketler(i), .Dock = DockStyle.Fill, .ForeColor = lacivert}
            Dim etiketAnahtarlari() As Integer = {246, 211, 256, 212, 234}
            DileBagla(lblAlan, etiketAnahtarlari(i)) : satir.Controls.Add(lblAlan, 0, 0)
            kutular(i).Dock = DockStyle.Fill : satir.Controls.Add(kutular(i), 0, 1)
            kart.Controls.Add(satir, 0, i + 1)
        Next
        AddHandler txtAd.TextChanged, AddressOf AdSoyadDegisti
        AddHandler txtSoyad.TextChanged, AddressOf AdSoyadDegisti
        ' AdSoyadDegisti writes this box while focus is in the name boxes, so only the user's own
        ' typing here (focused, not loading) turns auto-fill off.
        AddHandler txtTam.TextChanged,
            Sub()
                If Not yukleniyor AndAlso txtTam.Focused Then otomatikAdSoyad = False
            End Sub

        ' The status label fills column 0 and the three buttons take fixed 145-pixel columns on
        ' the right.
        Dim butonlar = New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .ColumnCount = 4, .RowCount = 1,
            .Margin = New Padding(0), .Padding = New Padding(0)}
        butonlar.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        butonlar.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        For kolon As Integer = 1 To 3
            butonlar.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 145))
        Next
        Dim btnYeni = Dugme(GenelSinavOgrenciDil.Metin(119, "Yeni Seçim"), Color.FromArgb(108, 117, 125))
        Dim btnSil = Dugme(GenelSinavOgrenciDil.Metin(128, "Sil"), Color.FromArgb(220, 53, 69))
        Dim btnKaydet = Dugme(GenelSinavOgrenciDil.Metin(28, "Kaydet"), Color.FromArgb(25, 135, 84))
        GenelSinavButonStili.Uygula(btnYeni, GenelSinavButonStili.Gorev.Temizle, Nothing)
        GenelSinavButonStili.Uygula(btnSil, GenelSinavButonStili.Gorev.Sil, Nothing)
        GenelSinavButonStili.Uygula(btnKaydet, GenelSinavButonStili.Gorev.Kaydet, Nothing)
        AddHandler btnYeni.Click, Sub() Temizle()
        AddHandler btnSil.Click, AddressOf Sil
        AddHandler btnKaydet.Click, AddressOf Kaydet

        DileBagla(btnYeni, 119)
        DileBagla(btnSil, 128)
        DileBagla(btnKaydet, 28)
        Dim butonListesi() As Button = {btnYeni, btnSil, btnKaydet}
        For b As Integer = 0 To butonListesi.Length - 1
            Dim buton As Button = butonListesi(b)
            buton.Dock = DockStyle.None : buton.Anchor = AnchorStyles.None : buton.Width = 135
            buton.Height = 40 : buton.Margin = New Padding(0) : buton.ForeColor = Color.White
            butonlar.Controls.Add(buton, b + 1, 0)
        Next
        lblDurum.AutoSize = False
        lblDurum.TextAlign = ContentAlignment.MiddleLeft
        lblDurum.ForeColor = Color.FromArgb(35, 126, 89)
        lblDurum.Dock = DockStyle.Fill
        lblDurum.Margin = New Padding(3, 0, 3, 0)
        butonlar.Controls.Add(lblDurum, 0, 0)
        ana.Controls.Add(butonlar, 0, 4)
    End Sub

    ''' <summary>
    ''' Returns a new, unopened connection each time; callers open it and dispose it with Using.
    ''' </summary>
    Private Function Baglanti() As SQLiteConnection
        Return New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
    End Function

    ''' <summary>
    ''' Idempotent schema setup. Sec_Kod is the primary key, which is what lets INSERT OR REPLACE
    ''' overwrite a student by number.
    ''' </summary>
    Private Sub TabloHazirla()
        Directory.CreateDirectory(Path.GetDirectoryName(dbPath))
        Using cn = Baglanti()
            cn.Open()
            Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS Ogrenciler (Sec_Kod TEXT NOT NULL PRIMARY KEY, Sec_Ad TEXT, Sec_Soyad TEXT, Sec_AdSoyad TEXT, Sec_Grup TEXT)", cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Any failure is only shown in a message box; the form stays open with an empty grid.
    ''' </summary>
    Private Sub Yukle()
        Try
            TabloHazirla()
            ListeYenile(Nothing)
        Catch hata As Exception
            MessageBox.Show("Öğrenci tablosu açılamadı: " & hata.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads all students sorted by number, case-insensitively, into a temporary table and copies
    ''' them into veriler. secilecek is the number to select afterwards; Nothing selects no row.
    ''' </summary>
    Private Sub ListeYenile(ByVal secilecek As String)
        Dim tablo As New DataTable()
        Using cn = Baglanti()
            cn.Open()
            Using da As New SQLiteDataAdapter("SELECT Sec_Kod, Sec_Ad, Sec_Soyad, Sec_AdSoyad, Sec_Grup FROM Ogrenciler ORDER BY Sec_Kod COLLATE NOCASE", cn)
                da.Fill(tablo)
            End Using
        End Using

        ' Held for the whole rebind so SelectionChanged bursts do not overwrite the card while
        ' rows are rebuilt.
        yukleniyor = True
        Try
            veriler.Clear()
            ' The schema is built on the first load only, with every column as String; later loads
            ' reuse it because Clear keeps the columns.
            If veriler.Columns.Count = 0 Then
                For Each kolon As DataColumn In tablo.Columns
                    veriler.Columns.Add(kolon.ColumnName, GetType(String))
                Next
            End If
            For Each satir As DataRow In tablo.Rows
                veriler.ImportRow(satir)
            Next
            ' Bound once; later calls refresh through the same DataTable and BindingSource.
            If grid.DataSource Is Nothing Then
                kaynak.DataSource = veriler
                grid.DataSource = kaynak
            End If
            ' Re-applies the current search text to the reloaded rows.
            Ara(Nothing, EventArgs.Empty)
            Dim mevcutKodlar As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each satir As DataRow In veriler.Rows
                mevcutKodlar.Add(Convert.ToString(satir("Sec_Kod")))
            Next
            ' Drops selected numbers that no longer exist. Example: with {A1, B2} selected and
            ' only A1 left in the table, the set becomes {A1}.
            topluSecimler.IntersectWith(mevcutKodlar)
            SecimleriGoster()

            ' Because yukleniyor is still true, clearing the selection leaves the card content as
            ' it was.
            grid.ClearSelection()
            If secilecek IsNot Nothing Then
                For Each satir As DataGridViewRow In grid.Rows
                    ' Matching here is exact ordinal, unlike the case-insensitive selection set. A
                    ' row hidden by the search filter is not in grid.Rows, so nothing gets
                    ' selected.
                    If String.Equals(Convert.ToString(satir.Cells("Sec_Kod").Value), secilecek, StringComparison.Ordinal) Then
                        satir.Selected = True : grid.CurrentCell = satir.Cells("Sec_Kod") : Exit For
                    End If
                Next
            End If
        Finally
            yukleniyor = False
        End Try
    End Sub

    Private Sub Ara(ByVal sender As Object, ByVal e As EventArgs)
        ' Escapes the text for DataView RowFilter LIKE: single quotes are doubled, and [, % and *
        ' are wrapped in brackets so they match literally. Example: "50%" becomes "50[%]".
        Dim deger As String = txtAra.Text.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
        ' Substring search over number, full name and group; the separate first-name and surname
        ' columns are not searched.
        Dim filtre As String = If(deger.Length = 0, "", "Sec_Kod LIKE '%" & deger & "%' OR Sec_AdSoyad LIKE '%" & deger & "%' OR Sec_Grup LIKE '%" & deger & "%'")
        ' An empty filter string shows all rows.
        kaynak.Filter = filtre
    End Sub

    Private Sub SecilenOgrenci(ByVal sender As Object, ByVal e As EventArgs)
        ' Copies the selected row into the card. It is skipped during programmatic loads and when
        ' no row is selected.
        If yukleniyor OrElse grid.SelectedRows.Count = 0 Then Return
        Dim satir As DataGridViewRow = grid.SelectedRows(0)
        yukleniyor = True
        Try
            txtNo.Text = Convert.ToString(satir.Cells("Sec_Kod").Value)
            txtAd.Text = Convert.ToString(satir.Cells("Sec_Ad").Value)
            txtSoyad.Text = Convert.ToString(satir.Cells("Sec_Soyad").Value)
            txtTam.Text = Convert.ToString(satir.Cells("Sec_AdSoyad").Value)
            txtGrup.Text = Convert.ToString(satir.Cells("Sec_Grup").Value)
            ' Picking a record turns name auto-fill back on, even if it was turned off for the
            ' previous record.
            otomatikAdSoyad = True
            lblDurum.Text = ""
        Finally
            yukleniyor = False
        End Try
    End Sub

    Private Sub AdSoyadDegisti(ByVal sender As Object, ByVal e As EventArgs)
        ' Joins the trimmed first and last names. Example: " Ali " and "" give "Ali"; "Ali" and
        ' "Kaya" give "Ali Kaya".
        If yukleniyor OrElse Not otomatikAdSoyad Then Return
        txtTam.Text = (txtAd.Text.Trim() & " " & txtSoyad.Text.Trim()).Trim()
    End Sub

    Private Sub Temizle()
        ' The loading flag keeps the clears from triggering name auto-fill or the manual-edit
        ' check. The bulk selection is left as it is.
        yukleniyor = True
        txtNo.Clear() : txtAd.Clear() : txtSoyad.Clear() : txtTam.Clear() : txtGrup.Clear()
        grid.ClearSelection() : yukleniyor = False
        otomatikAdSoyad = True : lblDurum.Text = "" : txtNo.Focus()
    End Sub

    ''' <summary>
    ''' Saves the card as an upsert on the primary key. An existing number is overwritten in full,
    ''' while a changed number is saved as a new student and the old record stays.
    ''' </summary>
    Private Sub Kaydet(ByVal sender As Object, ByVal e As EventArgs)
        Dim no As String = txtNo.Text.Trim()
        ' The number is trimmed before this check, so a number made only of spaces is rejected.
        If no = "" Then
            MessageBox.Show("Öğrenci numarası boş olamaz.", "Eksik bilgi", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtNo.Focus() : Return
        End If
        Try
            Using cn = Baglanti() : cn.Open()
                Using cmd As New SQLiteCommand("INSERT OR REPLACE INTO Ogrenciler (Sec_Kod,Sec_Ad,Sec_Soyad,Sec_AdSoyad,Sec_Grup) VALUES (@no,@ad,@soyad,@tam,@grup)", cn)
                    cmd.Parameters.AddWithValue("@no", no) : cmd.Parameters.AddWithValue("@ad", txtAd.Text.Trim())
                    cmd.Parameters.AddWithValue("@soyad", txtSoyad.Text.Trim()) : cmd.Parameters.AddWithValue("@tam", txtTam.Text.Trim())
                    cmd.Parameters.AddWithValue("@grup", txtGrup.Text.Trim()) : cmd.ExecuteNonQuery()
                End Using
            End Using
            ' Reloads and reselects the saved student; since that happens under yukleniyor, the
            ' card keeps what was typed.
            ListeYenile(no) : lblDurum.Text = "Kaydedildi"
        Catch hata As Exception
            MessageBox.Show("Kayıt başarısız: " & hata.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SecimBilgisiniYenile()
        ' The count uses the invariant culture and is followed by the translated suffix, for
        ' example "3 öğrenci seçili".
        lblSecimBilgisi.Text =
            $"{topluSecimler.Count.ToString(Globalization.CultureInfo.InvariantCulture)} {Dil(481, "öğrenci seçili")}"
    End Sub

    Private Sub SecimleriGoster()
        ' SelectionChanged and DataBindingComplete can fire before the columns exist; cell lookups
        ' by name would fail then.
        If grid.Columns.Count = 0 Then Return
        secimGuncelleniyor = True
        Try
            For Each satir As DataGridViewRow In grid.Rows
                Dim kod As String = Convert.ToString(satir.Cells("Sec_Kod").Value)
                ' Writes True or False into each visible row's checkbox from the set; hidden rows
                ' have no grid row and keep their set membership.
                satir.Cells("TopluSec").Value = topluSecimler.Contains(kod)
            Next
        Finally
            secimGuncelleniyor = False
        End Try
        SecimBilgisiniYenile()
    End Sub

    Private Sub TopluHucreDegisti(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Reacts only to user edits in the checkbox column of a real row, ignoring header clicks
        ' and SecimleriGoster's own writes.
        If secimGuncelleniyor OrElse e.RowIndex < 0 OrElse e.ColumnIndex <> secimKolonu.Index Then Return
        Dim satir As DataGridViewRow = grid.Rows(e.RowIndex)
        Dim kod As String = Convert.ToString(satir.Cells("Sec_Kod").Value)
        ' A cell never set holds Nothing, which counts as unchecked.
        If Convert.ToBoolean(If(satir.Cells("TopluSec").Value, False)) Then
            topluSecimler.Add(kod)
        Else
            topluSecimler.Remove(kod)
        End If
        SecimBilgisiniYenile()
    End Sub

    ''' <summary>
    ''' Adds the number of every veriler row that passes the predicate; it never removes a number,
    ''' so earlier selections remain.
    ''' </summary>
    Private Sub TopluIsaretle(ByVal kosul As Func(Of DataRow, Boolean))
        For Each satir As DataRow In veriler.Rows
            If kosul(satir) Then topluSecimler.Add(Convert.ToString(satir("Sec_Kod")))
        Next
        SecimleriGoster()
    End Sub

    ''' <summary>
    ''' Selects students by group text. An empty filter does nothing. The rule is read at click
    ''' time, and any index other than 0 or 2, including -1, means starts with. Example: "9" with
    ''' rule 1 matches "9A" and "9-B" but not "10-9".
    ''' </summary>
    Private Sub GruplariSec(ByVal sender As Object, ByVal e As EventArgs)
        Dim filtre As String = txtGrupFiltre.Text.Trim()
        If filtre.Length = 0 Then Return
        Dim secilenKural As Integer = cmbGrupKural.SelectedIndex
        TopluIsaretle(Function(satir)
                          Dim grup As String = Convert.ToString(satir("Sec_Grup"))
                          Select Case secilenKural
                              Case 0 : Return String.Equals(grup, filtre, StringComparison.OrdinalIgnoreCase)
                              Case 2 : Return grup.IndexOf(filtre, StringComparison.OrdinalIgnoreCase) >= 0
                              Case Else : Return grup.StartsWith(filtre, StringComparison.OrdinalIgnoreCase)
                          End Select
                      End Function)
    End Sub

    ''' <summary>
    ''' Rewrites the group prefix eski to yeni for every student whose group starts with eski,
    ''' ignoring case, keeping the rest of the text. Example: eski "9", yeni "10" turns "9A" into
    ''' "10A".
    ''' </summary>
    Private Sub GruplariYukselt(ByVal sender As Object, ByVal e As EventArgs)
        Dim eski As String = txtEskiGrup.Text.Trim()
        Dim yeni As String = txtYeniGrup.Text.Trim()
        ' Empty values, or two values that differ only in case, do nothing.
        If eski.Length = 0 OrElse yeni.Length = 0 OrElse
           String.Equals(eski, yeni, StringComparison.OrdinalIgnoreCase) Then Return

        ' Pairs of student number and new group, built from the in-memory copy before asking for
        ' confirmation, so the count in the prompt matches what is written.
        Dim degisecekler As New List(Of KeyValuePair(Of String, String))()
        For Each satir As DataRow In veriler.Rows
            Dim grup As String = Convert.ToString(satir("Sec_Grup"))
            If grup.StartsWith(eski, StringComparison.OrdinalIgnoreCase) Then
                degisecekler.Add(New KeyValuePair(Of String, String)(
                    Convert.ToString(satir("Sec_Kod")), yeni & grup.Substring(eski.Length)))
            End If
        Next
        If degisecekler.Count = 0 Then Return

        Dim onay As String =
            String.Format(Dil(482, "{0} öğrencinin grubu '{1}' ile başlayandan '{2}' ile başlayana değiştirilsin mi?"), degisecekler.Count, eski, yeni)
        If MessageBox.Show(onay, Dil(474, "Grupları Değiştir"),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Return

        Try
            Using cn = Baglanti()
                cn.Open()
                ' All updates share one transaction and one reused parameterised command; an
                ' exception before Commit skips the commit, so no change is saved.
                Using transaction = cn.BeginTransaction()
                    Using cmd As New SQLiteCommand(
                        "UPDATE Ogrenciler SET Sec_Grup=@grup WHERE Sec_Kod=@no",
                        cn, transaction)
                        cmd.Parameters.Add("@grup", DbType.String)
                        cmd.Parameters.Add("@no", DbType.String)
                        For Each kayit As KeyValuePair(Of String, String) In degisecekler
                            cmd.Parameters("@grup").Value = kayit.Value
                            cmd.Parameters("@no").Value = kayit.Key
                            cmd.ExecuteNonQuery()
                        Next
                    End Using
                    transaction.Commit()
                End Using
            End Using
            ' Numbers are unchanged by this update, so the bulk selection survives the reload
            ' intact.
            ListeYenile(Nothing)
            lblDurum.Text = $"{degisecekler.Count.ToString(Globalization.CultureInfo.InvariantCulture)} {Dil(483, "öğrencinin grubu güncellendi")}"
        Catch hata As Exception
            MessageBox.Show(hata.Message, Dil(450, "Hata"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Sil(ByVal sender As Object, ByVal e As EventArgs)
        ' The bulk selection takes priority. The card's number is used only when nothing is
        ' checked. Example: with three rows checked and another student in the card, only the
        ' three are deleted.
        Dim silinecekler As New List(Of String)(topluSecimler)
        Dim tekNo As String = txtNo.Text.Trim()
        If silinecekler.Count = 0 Then
            If tekNo.Length = 0 Then Return
            silinecekler.Add(tekNo)
        End If

        Dim onay As String = String.Format(Dil(484, "Seçilen {0} öğrenci kalıcı olarak silinsin mi?"), silinecekler.Count)
        If MessageBox.Show(onay, Dil(128, "Sil"),
                           MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Return

        Try
            Using cn = Baglanti()
                cn.Open()
                Using transaction = cn.BeginTransaction()
                    ' One DELETE per number inside a single transaction; a number with no matching
                    ' row simply deletes nothing.
                    Using cmd As New SQLiteCommand("DELETE FROM Ogrenciler WHERE Sec_Kod=@no", cn, transaction)
                        cmd.Parameters.Add("@no", DbType.String)
                        For Each kod As String In silinecekler
                            cmd.Parameters("@no").Value = kod
                            cmd.ExecuteNonQuery()
                        Next
                    End Using
                    transaction.Commit()
                End Using
            End Using
            ' The set is emptied before the reload, and Temizle then clears the card so it does
            ' not show a deleted student.
            topluSecimler.Clear()
            ListeYenile(Nothing) : Temizle()
            lblDurum.Text = Dil(485, "Seçilen öğrenciler silindi")
        Catch hata As Exception
            MessageBox.Show("Silinemedi: " & hata.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an import file into a DataTable of text. .csv is split on semicolons and .txt on tabs,
    ''' both as UTF-8 with quoted fields, and the first line gives the headers. Any other extension
    ''' goes through OLE DB as Excel.
    ''' </summary>
    Private Function DosyayiOku(ByVal dosya As String) As DataTable
        Dim uzanti As String = Path.GetExtension(dosya).ToLowerInvariant()
        If uzanti = ".csv" OrElse uzanti = ".txt" Then
            Dim tablo As New DataTable()
            Using ayristirici As New Microsoft.VisualBasic.FileIO.TextFieldParser(
                 dosya, System.Text.Encoding.UTF8, True)
                ayristirici.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                ayristirici.HasFieldsEnclosedInQuotes = True
                ayristirici.SetDelimiters(If(uzanti = ".csv", ";", vbTab))
                ' An empty file returns a table with no columns, which the caller rejects.
                If ayristirici.EndOfData Then Return tablo
                Dim basliklar As String() = ayristirici.ReadFields()
                If basliklar Is Nothing Then Return tablo
                For i As Integer = 0 To basliklar.Length - 1
                    Dim ad As String = basliklar(i).Trim()
                    ' Blank or repeated headers get a positional name. Example: headers "No;;No"
                    ' become "No", "Sütun2" and "Sütun3".
                    If ad = "" OrElse tablo.Columns.Contains(ad) Then ad = "Sütun" & (i + 1).ToString()
                    tablo.Columns.Add(ad)
                Next
                While Not ayristirici.EndOfData
                    Dim alanlar As String() = ayristirici.ReadFields()
                    If alanlar Is Nothing Then Continue While
                    Dim satir As DataRow = tablo.NewRow()
                    ' Extra fields beyond the header count are dropped, and missing trailing
                    ' fields stay DBNull.
                    For i As Integer = 0 To Math.Min(alanlar.Length, tablo.Columns.Count) - 1
                        satir(i) = alanlar(i)
                    Next
                    tablo.Rows.Add(satir)
                End While
            End Using
            Return tablo
        End If

        ' .xls tries Jet first and then ACE; every other extension, such as .xlsx, tries ACE only.
        Dim saglayicilar As String() = If(uzanti = ".xls",
             {"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=", "Provider=Microsoft.ACE.OLEDB.12.0;Data Source="},
             {"Provider=Microsoft.ACE.OLEDB.12.0;Data Source="})
        Dim sonHata As Exception = Nothing
        For Each saglayici In saglayicilar
            Try
                ' HDR=YES takes column names from the first sheet row; IMEX=1 reads mixed-type
                ' columns as text.
                Dim properties As String = If(uzanti = ".xls", "Excel 8.0;HDR=YES;IMEX=1", "Excel 12.0 Xml;HDR=YES;IMEX=1")
                Using cn As New System.Data.OleDb.OleDbConnection(saglayici & dosya & ";Extended Properties='" & properties & "';")
                    cn.Open()
                    Dim sayfalar As DataTable = cn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, Nothing)
                    If sayfalar Is Nothing Then Throw New InvalidOperationException("Çalışma sayfası bulunamadı.")
                    ' Returns the first schema entry whose name ends in $ or $', the sheet naming
                    ' form; other sheets are not read.
                    For Each sayfa As DataRow In sayfalar.Rows
                        Dim sayfaAdi As String = Convert.ToString(sayfa("TABLE_NAME"))
                        If sayfaAdi.EndsWith("$", StringComparison.Ordinal) OrElse sayfaAdi.EndsWith("$'", StringComparison.Ordinal) Then
                            Using da As New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [" & sayfaAdi.Replace("]", "]]") & "]", cn)
                                Dim tablo As New DataTable()
                                da.Fill(tablo)
                                Return tablo
                            End Using
                        End If
                    Next
                End Using
            Catch hata As Exception
                ' The error is remembered and the next provider is tried; only the last error
                ' reaches the final message.
                sonHata = hata
            End Try
        Next
        ' Reached when every provider failed or no sheet-like table was found.
        Throw New InvalidOperationException("Excel dosyası okunamadı. ACE OLEDB sağlayıcısı gerekli olabilir. " & If(sonHata Is Nothing, "", sonHata.Message))
    End Function

    ''' <summary>
    ''' Import flow: choose a file, read it with DosyayiOku, map its columns to the five fields in a
    ''' dialog, then upsert all rows in one transaction and reload.
    ''' </summary>
    Private Sub DosyadanAktar(ByVal sender As Object, ByVal e As EventArgs)
        Using dialog As New OpenFileDialog() With {.Filter = "Excel ve metin|*.xlsx;*.xls;*.csv;*.txt|Excel|*.xlsx;*.xls|CSV / TXT|*.csv;*.txt", .Title = "Öğrenci listesi seç"}
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                Dim kaynakVeri As DataTable = DosyayiOku(dialog.FileName)
                If kaynakVeri.Columns.Count = 0 Then Throw New InvalidOperationException("Dosyada sütun bulunamadı.")
                Using eslesmeFormu As New Form()
                    eslesmeFormu.Text = "Excel Sütun Eşleştirme"
                    eslesmeFormu.StartPosition = FormStartPosition.CenterParent
                    eslesmeFormu.Size = New Size(620, 455)
                    eslesmeFormu.MinimumSize = New Size(540, 430)
                    eslesmeFormu.Font = Font
                    Dim yerlesim = New TableLayoutPanel() With {
                        .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 7, .Padding = New Padding(20)}
                    yerlesim.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 37))
                    yerlesim.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 63))
                    eslesmeFormu.Controls.Add(yerlesim)
                    Dim alanlar() As String = {"Sec_Kod", "Sec_Ad", "Sec_Soyad", "Sec_AdSoyad", "Sec_Grup"}
                    Dim etiketler() As String = {GenelSinavOgrenciDil.Metin(246, "Öğrenci No"), GenelSinavOgrenciDil.Metin(211, "Adı"), GenelSinavOgrenciDil.Metin(256, "Soyadı"), GenelSinavOgrenciDil.Metin(212, "Adı Soyadı"), GenelSinavOgrenciDil.Metin(234, "Grup")}
                    ' One combo per target field. Index 0 is "(Yok)", meaning unmapped, and index
                    ' n maps to source column n-1.
                    Dim combolar(4) As ComboBox
                    For i As Integer = 0 To 4
                        yerlesim.RowStyles.Add(New RowStyle(SizeType.Absolute, 48))
                        yerlesim.Controls.Add(New Label() With {.Text = etiketler(i), .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}, 0, i)
                        Dim combo As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
                        combo.Items.Add("(Yok)")
                        For Each kolon As DataColumn In kaynakVeri.Columns
                            combo.Items.Add(kolon.ColumnName)
                        Next
                        Dim secilen As Integer = 0
                        ' Pre-selects the first source column whose upper-cased, space-free name
                        ' equals the field name or fits a hint. Example: "Öğrenci Numarası"
                        ' becomes "ÖĞRENCINUMARASI", which contains "NUMARA", so it is proposed
                        ' for the number.
                        For k As Integer = 0 To kaynakVeri.Columns.Count - 1
                            Dim ad As String = kaynakVeri.Columns(k).ColumnName.ToUpperInvariant().Replace(" ", "")
                            If ad = alanlar(i).ToUpperInvariant() OrElse
                               (i = 0 AndAlso (ad = "NO" OrElse ad.Contains("NUMARA"))) OrElse
                               (i = 1 AndAlso (ad = "AD" OrElse ad = "ADI")) OrElse
                               (i = 2 AndAlso ad.Contains("SOYAD")) OrElse
                               (i = 3 AndAlso ad.Contains("ADSOYAD")) OrElse
                               (i = 4 AndAlso (ad.Contains("SINIF") OrElse ad.Contains("GRUP"))) Then
                                secilen = k + 1 : Exit For
                            End If
                        Next
                        combo.SelectedIndex = secilen
                        combolar(i) = combo : yerlesim.Controls.Add(combo, 1, i)
                    Next
                    yerlesim.RowStyles.Add(New RowStyle(SizeType.Absolute, 45))
                    Dim bilgi As New Label() With {.Text = kaynakVeri.Rows.Count.ToString() & " kayıt bulundu. Aynı numaralar güncellenir, diğer öğrenciler korunur.", .Dock = DockStyle.Fill}
                    yerlesim.Controls.Add(bilgi, 0, 5) : yerlesim.SetColumnSpan(bilgi, 2)
                    yerlesim.RowStyles.Add(New RowStyle(SizeType.Absolute, 55))
                    Dim btn = Dugme("Aktar", Color.FromArgb(35, 126, 89))
                    btn.DialogResult = DialogResult.OK
                    yerlesim.Controls.Add(btn, 1, 6)
                    eslesmeFormu.AcceptButton = btn
                    ' Closing the dialog any way other than the Aktar button cancels the import
                    ' without writing.
                    If eslesmeFormu.ShowDialog(Me) <> DialogResult.OK Then Return
                    ' Thrown inside the outer Try, so it shows as an import error message.
                    If combolar(0).SelectedIndex < 1 Then Throw New InvalidOperationException("Öğrenci numarası sütunu seçilmedi.")
                    Dim kayit As Integer = 0
                    Using cn = Baglanti() : cn.Open()
                        Using transaction = cn.BeginTransaction()
                            Try
                                For Each kaynakSatir As DataRow In kaynakVeri.Rows
                                    Dim ogrenci(4) As String
                                    For a As Integer = 0 To 4
                                        ' Unmapped fields become "", and DBNull cells become ""
                                        ' through Convert.ToString, with values trimmed.
                                        ogrenci(a) = If(combolar(a).SelectedIndex > 0, Convert.ToString(kaynakSatir(combolar(a).SelectedIndex - 1)).Trim(), "")
                                    Next
                                    ' Rows without a number are skipped and not counted.
                                    If ogrenci(0).Length = 0 Then Continue For
                                    ' A missing full name is built from first name and surname.
                                    ' Example: "Ali" and "Kaya" give "Ali Kaya".
                                    If ogrenci(3).Length = 0 Then ogrenci(3) = (ogrenci(1) & " " & ogrenci(2)).Trim()
                                    ' An upsert by number: an existing student is replaced in
                                    ' full, so fields mapped to "(Yok)" are saved as empty.
                                    ' Students not in the file are untouched.
                                    Using cmd As New SQLiteCommand("INSERT OR REPLACE INTO Ogrenciler (Sec_Kod,Sec_Ad,Sec_Soyad,Sec_AdSoyad,Sec_Grup) VALUES (@no,@ad,@soyad,@tam,@grup)", cn, transaction)
                                        cmd.Parameters.AddWithValue("@no", ogrenci(0)) : cmd.Parameters.AddWithValue("@ad", ogrenci(1))
                                        cmd.Parameters.AddWithValue("@soyad", ogrenci(2)) : cmd.Parameters.AddWithValue("@tam", ogrenci(3))
                                        cmd.Parameters.AddWithValue("@grup", ogrenci(4)) : cmd.ExecuteNonQuery()
                                    End Using
                                    ' Counts rows written. A number repeated in the file is
                                    ' counted each time, and its last row wins.
                                    kayit += 1
                                Next
                                transaction.Commit()
                            Catch
                                ' Rolls back every row of this import and rethrows, so the outer
                                ' handler reports the error.
                                transaction.Rollback() : Throw
                            End Try
                        End Using
                    End Using
                    ' The count shown is rows written, not distinct students.
                    ListeYenile(Nothing) : lblDurum.Text = kayit.ToString() & " öğrenci aktarıldı"
                End Using
            Catch hata As Exception
                MessageBox.Show("Aktarım yapılamadı: " & hata.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub
End Class
