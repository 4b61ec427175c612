' Runs a form where the user builds up to 40 numbered output lists for one of five optical form
' types, picking and ordering fields and saving them to a local SQLite database. Load creates the
' two list tables, makes a one-time backup copy of the database and renumbers duplicate list
' numbers, then selects form 1. Each form change rebuilds the field catalogue through
' AlanlariHazirla and the list menu through TanimlariYukle. Picking a list loads its saved keys
' into secilen, the shared ordered key list that both list boxes are redrawn from and that Kaydet
' writes back. The yukleniyor flag stops TanimDegisti from reloading while the list menu is being
' filled or edited in code.
Imports System.IO
Imports System.Data.SQLite
Imports System.Globalization
Public Class frmListeTasarimModern
    ''' <summary>
    ''' Holds the refresh delegate returned by GenelSinavBaslikStandardi.Bagla in Kur; it stays
    ''' Nothing until Kur has run.
    ''' </summary>
    Private BaslikGradientYenile As Action(Of Color, Color)
    ''' <summary>
    ''' Passes new header colours to the bound header; does nothing when no delegate was stored.
    ''' </summary>
    Public Sub BaslikTemasiniYenile(arka As Color, yazi As Color)
        If BaslikGradientYenile IsNot Nothing Then BaslikGradientYenile(arka, yazi)
    End Sub
    ''' <summary>
    ''' One pickable field: Anahtar is the stored key such as "OPTIK:3" or "DERS:2:NET", and Baslik
    ''' is the caption the list boxes show through ToString.
    ''' </summary>
    Private Class Alan
        Public ReadOnly Anahtar As String
        Public ReadOnly Baslik As String
        Sub New(k As String, t As String)
            Anahtar = k
            Baslik = t
        End Sub
        Public Overrides Function ToString() As String
            Return Baslik
        End Function
    End Class

    ''' <summary>
    ''' One entry of the list menu; ToString pads the number to two digits, so list 7 named "Sınıf"
    ''' shows as "07 — Sınıf".
    ''' </summary>
    Private Class Tanim
        Public ReadOnly No As Integer
        Public ReadOnly Ad As String
        Sub New(n As Integer, a As String)
            No = n
            Ad = a
        End Sub
        Public Overrides Function ToString() As String
            Return No.ToString("00") & " — " & Ad
        End Function
    End Class

    ''' <summary>
    ''' Per-user database under the local application data folder that holds the list definitions
    ''' and the exam's course table.
    ''' </summary>
    Private ReadOnly dbPath As String = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
        "GenelSinav3", "SQLiteV4", "sinav.db")

    ''' <summary>
    ''' Optional text lookup by number, used by Dil; when it is Nothing every caption falls back to
    ''' the built-in Turkish text.
    ''' </summary>
    Private ReadOnly d As Func(Of Integer, String)
    ''' <summary>
    ''' Catalogue of every field offered for the current form, rebuilt by AlanlariHazirla on each
    ''' form change or language refresh.
    ''' </summary>
    Private ReadOnly tumAlanlar As New List(Of Alan)()
    ''' <summary>
    ''' Ordered keys of the list being edited; its order becomes the Sira column (1, 2, 3…) when
    ''' saved.
    ''' </summary>
    Private ReadOnly secilen As New List(Of String)()

    ''' <summary>
    ''' True while lbTanim is being filled or edited in code, so TanimDegisti ignores the selection
    ''' events this raises.
    ''' </summary>
    Private yukleniyor As Boolean = False

    ''' <summary>
    ''' Kur builds and wires the controls before Load is hooked, so Yukle always finds cbForm filled
    ''' with its five entries.
    ''' </summary>
    Public Sub New(Optional resolver As Func(Of Integer, String) = Nothing)
        d = resolver
        Text = Dil(31, "Liste Tanımları")
        Font = New Font("Segoe UI", 11.5F)
        BackColor = Color.FromArgb(246, 248, 252)
        MinimumSize = Nothing
        Kur()
        AddHandler Load, AddressOf Yukle
    End Sub

    ''' <summary>
    ''' Uses the resolver's text only when it is non-blank and not just the number echoed back; for
    ''' example, a resolver returning "31" for entry 31 is treated as missing and the fallback is
    ''' used. Any exception from the resolver is swallowed and also yields the fallback.
    ''' </summary>
    Private Function Dil(no As Integer, fallback As String) As String
        If d IsNot Nothing Then
            Try
                Dim s = d(no)
                If Not String.IsNullOrWhiteSpace(s) AndAlso
                   Not String.Equals(s.Trim(), no.ToString(),
                                     StringComparison.Ordinal) Then Return s
            Catch
            End Try
        End If
        Return fallback
    End Function

    ''' <summary>
    ''' Returns True when entry 452 of the resolver reads "NoQ" in any letter case; without a
    ''' resolver Dil returns "SS", so the Turkish captions are used.
    ''' </summary>
    Private Function IngilizceMi() As Boolean
        Return String.Equals(Dil(452, "SS"), "NoQ", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Sets up the close button in the header; the mouse handlers only change its background
    ''' colour, and each returns early once the button is disposed.
    ''' </summary>
    Private Sub KapatXDugmesiniHazirla()
        With butonKapatX
            .Name = "btnKapatX"
            .Text = "×"
            .Size = New Size(40, 40)
            .Dock = DockStyle.None
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Margin = New Padding(0)
            .Padding = New Padding(0)
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 1
            .FlatAppearance.BorderColor = Color.FromArgb(210, 218, 228)
            .BackColor = Color.FromArgb(230, 235, 242)
            .ForeColor = Color.FromArgb(50, 61, 77)
            .Font = New Font("Segoe UI", 18.0F)
            .TextAlign = ContentAlignment.MiddleCenter
            .UseVisualStyleBackColor = False
            AddHandler .MouseEnter, Sub(s, e)
                                        If .IsDisposed OrElse .Disposing Then Exit Sub
                                        .BackColor = Color.FromArgb(255, 225, 225)
                                    End Sub
            AddHandler .MouseLeave, Sub(s, e)
                                        If .IsDisposed OrElse .Disposing Then Exit Sub
                                        .BackColor = Color.FromArgb(230, 235, 242)
                                    End Sub
            AddHandler .MouseDown, Sub(s, e)
                                       If .IsDisposed OrElse .Disposing Then Exit Sub
                                       .BackColor = Color.FromArgb(255, 202, 202)
                                   End Sub
            ' On release the hover colour is kept only if the pointer is still over the button,
            ' otherwise the normal colour comes back.
            AddHandler .MouseUp, Sub(s, e)
                                     If .IsDisposed OrElse .Disposing Then Exit Sub
                                     .BackColor = If(.ClientRectangle.Contains(e.Location),
                                                     Color.FromArgb(255, 225, 225),
                                                     Color.FromArgb(230, 235, 242))
                                 End Sub
            AddHandler .Click, Sub(s, e) Me.Close()
        End With
    End Sub

    ''' <summary>
    ''' Relabels every control for the current language and, unless yenileAlanlar is False or no
    ''' form is chosen yet, rebuilds the field catalogue so the field captions follow the language
    ''' too.
    ''' </summary>
    Public Sub DiliYenile(Optional yenileAlanlar As Boolean = True)
        If Me.IsDisposed Then Exit Sub
        Text = Dil(31, "Liste Tanımları")
        lblBaslik.Text = Text
        lblListeAdi.Text = If(IngilizceMi(), "List Name", "Liste Adı")
        lblForm.Text = Dil(21, "Optik Form Çeşidi")
        lblTanim.Text = Dil(31, "Liste Tanımları")
        lblMevcut.Text = If(IngilizceMi(), "Available Fields", "Kullanılabilir Alanlar")
        lblSecili.Text = If(IngilizceMi(), "Selected Fields (ordered)", "Seçilen Alanlar (sıralı)")
        butonEkle.Text = If(IngilizceMi(), "Add →", "Ekle →")
        butonCikar.Text = If(IngilizceMi(), "← Remove", "← Çıkar")
        butonYukari.Text = If(IngilizceMi(), "↑ Up", "↑ Yukarı")
        butonAsagi.Text = If(IngilizceMi(), "↓ Down", "↓ Aşağı")
        butonKaydet.Text = Dil(28, "Kaydet")
        If Not yenileAlanlar OrElse cbForm.SelectedIndex < 0 Then Exit Sub

        ' Selections are remembered by key rather than by index, because rebuilding can change
        ' item order and captions.
        Dim oncekiMevcut = ""
        Dim oncekiSecili = ""
        Dim mevcutAlan = TryCast(lbMevcut.SelectedItem, Alan)
        Dim seciliAlan = TryCast(lbSecili.SelectedItem, Alan)
        If mevcutAlan IsNot Nothing Then oncekiMevcut = mevcutAlan.Anahtar
        If seciliAlan IsNot Nothing Then oncekiSecili = seciliAlan.Anahtar
        ' A copy of the old catalogue, restored if the rebuild throws, so the lists never stay
        ' half built.
        Dim oncekiAlanlar As New List(Of Alan)(tumAlanlar)

        Try
            AlanlariHazirla()
            YenileMevcut()
            YenileSecili()

            ' Reselects the previously selected available field if it still exists after the
            ' rebuild; if it was filtered out or removed, no item is selected.
            For i = 0 To lbMevcut.Items.Count - 1
                Dim alan = TryCast(lbMevcut.Items(i), Alan)
                If alan IsNot Nothing AndAlso alan.Anahtar = oncekiMevcut Then
                    lbMevcut.SelectedIndex = i
                    Exit For
                End If
            Next

            For i = 0 To lbSecili.Items.Count - 1
                Dim alan = TryCast(lbSecili.Items(i), Alan)
                If alan IsNot Nothing AndAlso alan.Anahtar = oncekiSecili Then
                    lbSecili.SelectedIndex = i
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' On failure the previous catalogue is put back and both lists are redrawn from it
            ' before the error is shown.
            tumAlanlar.Clear()
            tumAlanlar.AddRange(oncekiAlanlar)
            YenileMevcut()
            YenileSecili()
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a field whose caption comes from the resolver by number; the catalogue build below uses
    ''' AlanSabit with captions it has already resolved.
    ''' </summary>
    Private Sub AlanEkle(k As String, no As Integer, fallback As String)
        tumAlanlar.Add(New Alan(k, Dil(no, fallback)))
    End Sub

    ''' <summary>
    ''' Rebuilds tumAlanlar in a fixed order: the optical fields of the chosen form, then sequence
    ''' number, five totals, four rankings, booklet, then ten entries per exam course. A missing
    ''' main database throws before anything is added, leaving the catalogue empty for DiliYenile's
    ''' restore to handle.
    ''' </summary>
    Private Sub AlanlariHazirla()
        tumAlanlar.Clear()
        Dim anaDbPath As String = GenelSinavOptikDbV106.AnaDb
        If Not File.Exists(anaDbPath) Then
            Throw New FileNotFoundException("Optik Form Bildirimi veritabani bulunamadı.", anaDbPath)
        End If
        ' The field list comes from the main optical-form database whose path is
        ' GenelSinavOptikDbV106.AnaDb, opened read-only.
        Using cn As New SQLiteConnection("Data Source=" & anaDbPath & ";Version=3;Read Only=True;")
            cn.Open()
            Using cmd As New SQLiteCommand("SELECT AlanNo,AlanAdi,AlanUzunlugu FROM OptikFormAlanlari WHERE FormKodu=@f ORDER BY AlanNo", cn)
                ' FormKodu is compared as text, so form index 0 in the combo box is sent as "1".
                cmd.Parameters.AddWithValue("@f", SeciliForm().ToString(CultureInfo.InvariantCulture))
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim alanNo As Integer = Convert.ToInt32(r("AlanNo"))
                        Dim alanLen As Integer = If(r("AlanUzunlugu") Is DBNull.Value, 0, Convert.ToInt32(r("AlanUzunlugu")))
                        Dim alanAdi As String = If(r("AlanAdi") Is DBNull.Value, "", Convert.ToString(r("AlanAdi")).Trim())
                        ' Skips fields numbered outside 1–25, fields with zero or missing length,
                        ' and fields with empty names; for example, a row with AlanNo 26 never
                        ' appears.
                        If alanNo < 1 OrElse alanNo > 25 OrElse alanLen = 0 OrElse alanAdi.Length = 0 Then Continue While
                        Dim koruDilNo As Integer = DilNoBul(alanAdi)
                        ' Known field names are swapped for their translated text; a name not in
                        ' the DilNoBul table keeps its database spelling.
                        If koruDilNo > 0 Then alanAdi = Dil(koruDilNo, alanAdi)
                        tumAlanlar.Add(New Alan("OPTIK:" & alanNo.ToString(CultureInfo.InvariantCulture), alanAdi))
                    End While
                End Using
            End Using
        End Using
        AlanSabit("KAYIT:SIRA", If(IngilizceMi(), "Sequence Number", "Sıra Numarası"))
        ' Adds five total fields keyed "TOPLAM:PUAN" through "TOPLAM:BOS"; the If chain below sets
        ' each caption for the current language.
        For Each kod In {"PUAN", "NET", "DOGRU", "YANLIS", "BOS"}
            Dim baslik As String = If(kod = "PUAN", "Toplam Puan",
                                         If(kod = "NET", "Toplam Net",
                                            If(kod = "DOGRU", "Toplam Doğru",
                                               If(kod = "YANLIS", "Toplam Yanlış", "Toplam Boş"))))
            If kod = "PUAN" Then
                baslik = If(IngilizceMi(), "Total Score", "Toplam Puan")
            ElseIf kod = "NET" Then
                baslik = If(IngilizceMi(), "Total Net", "Toplam Net")
            ElseIf kod = "DOGRU" Then
                baslik = If(IngilizceMi(), "Total Correct", "Toplam Doğru")
            ElseIf kod = "YANLIS" Then
                baslik = If(IngilizceMi(), "Total Wrong", "Toplam Yanlış")
            ElseIf kod = "BOS" Then
                baslik = If(IngilizceMi(), "Total Blank", "Toplam Boş")
            End If

            AlanSabit("TOPLAM:" & kod, baslik)
        Next
        ' Ranking fields use keys "SIRALAMA:1" to "SIRALAMA:4" with the number appended to the
        ' caption.
        For i = 1 To 4
            AlanSabit("SIRALAMA:" & i.ToString(), If(IngilizceMi(), "Ranking ", "Sıralama ") & i.ToString())
        Next
        AlanSabit("KAYIT:KITAPCIK", If(IngilizceMi(), "Booklet", "Kitapçık"))

        Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;Read Only=True;")
            cn.Open()
            ' Courses are read for the exam number held in Module1.SinavNo, trimmed and passed as
            ' text.
            Dim sinavNo As String = Convert.ToString(Module1.SinavNo).Trim()
            Using cmd As New SQLiteCommand(
            "SELECT DersNo,DersAdi FROM SinavDersleri WHERE SinavNo=@sinav ORDER BY DersNo", cn)
                cmd.Parameters.AddWithValue("@sinav", sinavNo)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim dersNo As Integer = Convert.ToInt32(r("DersNo"))
                        Dim dersAdi As String = If(r("DersAdi") Is DBNull.Value, "", Convert.ToString(r("DersAdi")).Trim())
                        ' Only course numbers 1–50 are offered; a course with no name gets the
                        ' translated word for course plus its two-digit number.
                        If dersNo < 1 OrElse dersNo > 50 Then Continue While
                        If dersAdi.Length = 0 Then dersAdi = Dil(198, "Ders") & " " & dersNo.ToString("00")
                        ' Each caption starts with the course name and padded number, so course 3
                        ' named "Fizik" gives "Fizik (03) — Net" while its key is "DERS:3:NET"
                        ' without padding.
                        Dim onEk As String = dersAdi & " (" & dersNo.ToString("00") & ") — "
                        ' Ten entries are added per course, in this order, which is also their
                        ' order in the available list.
                        For Each alanKodu In {"SORUSAYISI", "DOGRU", "YANLIS", "NET", "BOS", "PUAN", "OGRENCICEVAP", "DOGRUCEVAP", "SIRA1", "SIRA2"}
                            Dim alanAdi As String = ""
                            Select Case alanKodu
                                Case "DOGRU"
                                    alanAdi = Dil(200, "Doğru")
                                Case "YANLIS"
                                    alanAdi = Dil(454, "Yanlış")
                                Case "NET"
                                    alanAdi = Dil(455, "Net")
                                Case "BOS"
                                    alanAdi = Dil(201, "Boş")
                                Case "PUAN"
                                    alanAdi = Dil(457, "Puan")
                                Case "SORUSAYISI"
                                    alanAdi = Dil(452, "SS")
                                Case "OGRENCICEVAP"
                                    alanAdi = Dil(458, "Öğrenci Cevabı")
                                Case "DOGRUCEVAP"
                                    alanAdi = Dil(459, "Doğru Cevaplar")
                                Case "SIRA1"
                                    alanAdi = If(IngilizceMi(), "Rank 1", "Sıra 1")
                                Case "SIRA2"
                                    alanAdi = If(IngilizceMi(), "Rank 2", "Sıra 2")
                            End Select
                            AlanSabit("DERS:" & dersNo.ToString() & ":" & alanKodu, onEk & alanAdi)
                        Next
                    End While
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Maps a known field name to a resolver number: the first name gives 209, the next 210, and so
    ''' on, so "Ad" appears nowhere but "Adı" gives 211. Matching ignores case by the current
    ''' culture; an unknown name returns 0, which the caller treats as "keep the name".
    ''' </summary>
    Private Function DilNoBul(alanAdi As String) As Integer
        Dim koruAlanlar = New String() {"Açıklama", "Aday No", "Adı", "Adı Soyadı", "Alan Kodu", "Ana Bilim Dalı", "Ay", "Başvuru No", "Bayi Kodu", "Bölüm", "Branşı", "Cinsiyet", "Ders Kodu1", "Ders Kodu2", "Ders Kodu3", "Ders Kodu4", "Ders Kodu5", "Ders Kodu6", "Doğum Tarihi", "Dönemi", "Durum Kodu", "Eğitim Kodu", "Eğitim Yeri", "Eğitmen Kodu", "Girdi/Girmedi", "Grup", "GSM No", "Gün", "İl", "İlçe", "Kod", "Kurum Kodu", "Maliyet Merkezi", "Numara", "Okul Kodu", "Okul Türü", "Oturum", "Öğrenci No", "Öğretim Türü", "Öğretmen Kodu", "Program Kodu", "Salon No", "Semt", "Sınav Türü", "Sınıf", "Sıra No", "Sicil No", "Soyadı", "Sömestr / Yarıyıl", "Şube", "Tarih", "TC No", "Telefon", "Test Kodu", "Yedek Cevap", "Yıl"}
        For i = 0 To koruAlanlar.Length - 1
            If String.Equals(alanAdi, koruAlanlar(i), StringComparison.CurrentCultureIgnoreCase) Then Return 209 + i
        Next
        Return 0
    End Function

    Private Sub AlanSabit(k As String, baslik As String)
        tumAlanlar.Add(New Alan(k, baslik))
    End Sub

    ''' <summary>
    ''' Form numbers run 1–5 from the combo box index; with nothing selected this returns 0.
    ''' </summary>
    Private Function SeciliForm() As Integer
        Return cbForm.SelectedIndex + 1
    End Function

    ''' <summary>
    ''' Returns the chosen list's number, or 0 when none is selected; callers use 0 to skip loading
    ''' or saving.
    ''' </summary>
    Private Function SeciliTanim() As Integer
        Dim t = TryCast(lbTanim.SelectedItem, Tanim)
        Return If(t Is Nothing, 0, t.No)
    End Function

    ''' <summary>
    ''' Builds a flat, borderless button in the primary blue or the light secondary style.
    ''' </summary>
    Private Function YeniDugme(yazi As String, primary As Boolean) As Button
        Dim b = New Button With {
            .Text = yazi,
            .Dock = DockStyle.Fill,
            .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold),
            .FlatStyle = FlatStyle.Flat,
            .Margin = New Padding(4),
            .BackColor = If(primary, Color.FromArgb(38, 102, 165), Color.FromArgb(227, 236, 247)),
            .ForeColor = If(primary, Color.White, Color.FromArgb(31, 54, 82))}
        b.FlatAppearance.BorderSize = 0
        Return b
    End Function

    ''' <summary>
    ''' Lays out a header row, a four-column body (form and lists, available fields, add/remove
    ''' buttons, selected fields with move buttons) and a footer with status, list name and save
    ''' button, then wires all events.
    ''' </summary>
    Private Sub Kur()
        Dim ana As New TableLayoutPanel With {
            .Dock = DockStyle.Fill, .Padding = New Padding(14), .ColumnCount = 1, .RowCount = 3
        }
        ' Fixed 52-pixel header and 68-pixel footer rows; the body takes the rest.
        ana.RowStyles.Add(New RowStyle(SizeType.Absolute, 52.0F))
        ana.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        ana.RowStyles.Add(New RowStyle(SizeType.Absolute, 68.0F))
        Controls.Add(ana)

        Dim ustBar As New TableLayoutPanel With {
            .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0)
        }
        ustBar.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        ustBar.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 52.0F))
        ustBar.RowStyles.Add(New RowStyle(SizeType.Absolute, 52.0F))
        lblBaslik.Text = Dil(31, "Liste Tanımları")
        lblBaslik.Dock = DockStyle.Fill
        lblBaslik.Font = New Font("Segoe UI Semibold", 16.5F, FontStyle.Bold)
        lblBaslik.ForeColor = Color.FromArgb(27, 54, 82)
        lblBaslik.TextAlign = ContentAlignment.MiddleLeft
        lblBaslik.Margin = New Padding(16, 0, 0, 0)
        ustBar.Controls.Add(lblBaslik, 0, 0)
        KapatXDugmesiniHazirla()
        butonKapatX.Margin = New Padding(6, 6, 6, 0)
        ustBar.Controls.Add(butonKapatX, 1, 0)
        ' Binds the header panel and title to the shared header style and keeps the returned
        ' refresh action for BaslikTemasiniYenile.
        BaslikGradientYenile = GenelSinavBaslikStandardi.Bagla(ustBar, lblBaslik)
        ana.Controls.Add(ustBar, 0, 0)

        Dim govde As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 4, .RowCount = 1}
        govde.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 28.0F))
        govde.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34.0F))
        govde.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 104.0F))
        govde.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 38.0F))
        ana.Controls.Add(govde, 0, 1)


        Dim sol = New TableLayoutPanel With {.Dock = DockStyle.Fill, .RowCount = 4, .Padding = New Padding(3)}
        sol.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0F))
        sol.RowStyles.Add(New RowStyle(SizeType.Absolute, 47.0F))
        sol.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0F))
        sol.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        lblForm.Text = Dil(21, "Optik Form Çeşidi")
        lblForm.Dock = DockStyle.Fill
        sol.Controls.Add(lblForm, 0, 0)
        cbForm.Dock = DockStyle.Fill
        cbForm.DropDownStyle = ComboBoxStyle.DropDownList
        ' Offers exactly five form types, shown as "1" to "5"; SeciliForm turns the chosen index
        ' back into that number.
        For i = 1 To 5
            cbForm.Items.Add(i.ToString())
        Next
        sol.Controls.Add(cbForm, 0, 1)
        lblTanim.Text = Dil(31, "Liste Tanımları")
        lblTanim.Dock = DockStyle.Fill
        sol.Controls.Add(lblTanim, 0, 2)
        lbTanim.Dock = DockStyle.Fill
        lbTanim.IntegralHeight = False
        lbTanim.ItemHeight = 31
        sol.Controls.Add(lbTanim, 0, 3)

        govde.Controls.Add(sol, 0, 0)

        Dim ort As New TableLayoutPanel With {.Dock = DockStyle.Fill, .RowCount = 3, .Padding = New Padding(6)}
        ort.RowStyles.Add(New RowStyle(SizeType.Absolute, 35.0F))
        ort.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        ort.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        lblMevcut.Text = "Kullanılabilir Alanlar"
        lblMevcut.Dock = DockStyle.Fill
        lblMevcut.Font = New Font("Segoe UI", 12.0F, FontStyle.Bold)
        ort.Controls.Add(lblMevcut, 0, 0)

        txtAra.Dock = DockStyle.Fill
        ort.Controls.Add(txtAra, 0, 1)
        lbMevcut.Dock = DockStyle.Fill
        lbMevcut.IntegralHeight = False
        ' Several available fields can be selected at once and added together with Ekle.
        lbMevcut.SelectionMode = SelectionMode.MultiExtended
        ort.Controls.Add(lbMevcut, 0, 2)

        govde.Controls.Add(ort, 1, 0)


        Dim butonlar = New TableLayoutPanel With {.Dock = DockStyle.Fill, .RowCount = 5, .Padding = New Padding(2)}
        For i = 0 To 4
            butonlar.RowStyles.Add(New RowStyle(SizeType.Absolute, 64.0F))
        Next

        butonEkle.Text = "Ekle →"
        butonCikar.Text = "← Çıkar"
        For Each b In {butonEkle, butonCikar}
            b.Dock = DockStyle.Fill : b.Font = New Font("Segoe UI", 11.0F, FontStyle.Bold)
        Next

        ' The buttons go in rows 1 and 2, leaving the first row as empty space above them.
        butonlar.Controls.Add(butonEkle, 0, 1)
        butonlar.Controls.Add(butonCikar, 0, 2)
        govde.Controls.Add(butonlar, 2, 0)

        Dim sag = New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 2, .Padding = New Padding(6)}
        sag.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        sag.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 89.0F))
        sag.RowStyles.Add(New RowStyle(SizeType.Absolute, 36.0F))
        sag.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        lblSecili.Text = "Seçilen Alanlar (sıralı)"
        lblSecili.Dock = DockStyle.Fill
        lblSecili.Font = New Font("Segoe UI", 12.0F, FontStyle.Bold)
        sag.Controls.Add(lblSecili, 0, 0)
        lbSecili.Dock = DockStyle.Fill
        lbSecili.IntegralHeight = False
        sag.Controls.Add(lbSecili, 0, 1)

        Dim okSutun = New TableLayoutPanel With {.Dock = DockStyle.Fill, .RowCount = 4}
        For i = 0 To 3
            okSutun.RowStyles.Add(New RowStyle(SizeType.Absolute, 64.0F))
        Next

        butonYukari.Text = "↑ Yukarı"
        butonAsagi.Text = "↓ Aşağı"
        For Each b In {butonYukari, butonAsagi}
            b.Dock = DockStyle.Fill : b.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
        Next

        okSutun.Controls.Add(butonYukari, 0, 1)
        okSutun.Controls.Add(butonAsagi, 0, 2)
        sag.Controls.Add(okSutun, 1, 1)
        govde.Controls.Add(sag, 3, 0)


        ' The footer status label spans both rows of the first column, while the name box and save
        ' button sit in the taller second row.
        Dim alt = New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 2, .Margin = New Padding(0)}
        alt.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        alt.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 470.0F))
        alt.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 138.0F))
        alt.RowStyles.Add(New RowStyle(SizeType.Absolute, 18.0F))
        alt.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        status.Dock = DockStyle.Fill
        status.ForeColor = Color.FromArgb(28, 126, 83)
        status.TextAlign = ContentAlignment.MiddleLeft
        alt.Controls.Add(status, 0, 0)
        alt.SetRowSpan(status, 2)

        Dim isimSatiri As New TableLayoutPanel With {
            .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0, 3, 12, 3)}
        isimSatiri.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        isimSatiri.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        lblListeAdi.Text = "Liste Adı"
        lblListeAdi.Dock = DockStyle.Fill
        lblListeAdi.Font = New Font("Segoe UI", 11.0F, FontStyle.Bold)
        lblListeAdi.TextAlign = ContentAlignment.MiddleLeft
        lblListeAdi.Margin = New Padding(0, 2, 10, 0)
        isimSatiri.Controls.Add(lblListeAdi, 0, 0)
        txtIsim.Dock = DockStyle.Fill
        txtIsim.Font = New Font("Segoe UI", 12.0F)
        txtIsim.Margin = New Padding(0, 2, 0, 0)
        isimSatiri.Controls.Add(txtIsim, 1, 0)
        alt.Controls.Add(isimSatiri, 1, 1)

        butonKaydet.Text = Dil(28, "Kaydet")
        butonKaydet.Dock = DockStyle.Fill
        butonKaydet.BackColor = Color.FromArgb(38, 102, 165)
        butonKaydet.ForeColor = Color.White
        butonKaydet.Margin = New Padding(4, 2, 4, 3)
        alt.Controls.Add(butonKaydet, 2, 1)

        ana.Controls.Add(alt, 0, 2)

        ' Handlers are attached only after every control is built, so setting up the controls
        ' above raises no events.
        AddHandler cbForm.SelectedIndexChanged, AddressOf FormDegisti
        AddHandler lbTanim.SelectedIndexChanged, AddressOf TanimDegisti
        AddHandler txtAra.TextChanged, AddressOf AraDegisti
        AddHandler butonEkle.Click, AddressOf Ekle
        AddHandler butonCikar.Click, AddressOf Cikar
        AddHandler butonYukari.Click, Sub() Tasi(-1)
        AddHandler butonAsagi.Click, Sub() Tasi(1)
        AddHandler butonKaydet.Click, AddressOf Kaydet
        AddHandler lbMevcut.DoubleClick, AddressOf Ekle
        AddHandler lbSecili.DoubleClick, AddressOf Cikar
        ' Only relabels here: no form is selected yet, so the field catalogue is built later when
        ' Yukle picks form 1.
        DiliYenile(False)
    End Sub

    ''' <summary>
    ''' Runs once on Load; any failure while creating the tables, backing up or renumbering is shown
    ''' in a message box and leaves form 1 unselected.
    ''' </summary>
    Private Sub Yukle(sender As Object, e As EventArgs)
        Try
            ' Creates the folder first, because SQLite creates a missing database file but not its
            ' folder.
            Directory.CreateDirectory(Path.GetDirectoryName(dbPath))
            Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
                cn.Open()
                Using cmd As New SQLiteCommand(
                "CREATE TABLE IF NOT EXISTS ListeTanimlari (FormNo INTEGER NOT NULL, ListeNo INTEGER NOT NULL, ListeAdi TEXT NOT NULL DEFAULT '', PRIMARY KEY(FormNo,ListeNo)); CREATE TABLE IF NOT EXISTS ListeAlanlari (FormNo INTEGER NOT NULL, ListeNo INTEGER NOT NULL, Sira INTEGER NOT NULL, AlanAnahtari TEXT NOT NULL, PRIMARY KEY(FormNo,ListeNo,Sira));", cn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            ' The backup is taken only when no backup file exists yet, and before renumbering, so
            ' it keeps the data as it was before the first renumbering.
            Dim yedekYolu As String = dbPath & ".before_v56.bak"
            If Not File.Exists(yedekYolu) Then File.Copy(dbPath, yedekYolu)
            ListeNumaralariniTekillestir()
            ' Selecting form 1 raises SelectedIndexChanged, which loads the catalogue and list
            ' menu through FormDegisti.
            cbForm.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Makes every list number unique across all forms inside one transaction, moving both the name
    ''' row and its field rows, then adds a unique index on ListeNo. Any exception rolls everything
    ''' back because the transaction is disposed without Commit.
    ''' </summary>
    Private Sub ListeNumaralariniTekillestir()
        Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
            cn.Open()
            Using tx = cn.BeginTransaction()
                Dim rows As New List(Of KeyValuePair(Of Integer, Integer))
                Using cmd As New SQLiteCommand("SELECT FormNo,ListeNo FROM ListeTanimlari ORDER BY FormNo,ListeNo", cn, tx)
                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            rows.Add(New KeyValuePair(Of Integer, Integer)(Convert.ToInt32(rd(0)), Convert.ToInt32(rd(1))))
                        End While
                    End Using
                End Using
                ' More than 40 definitions could not all get distinct numbers in 1–40, so the work
                ' stops before changing anything.
                If rows.Count > 40 Then Throw New InvalidOperationException("40 liste sınırı aşıldı. Veri kaybını önlemek için geçiş durduruldu.")
                ' eskiNo starts as every number in use and grows as numbers are handed out, so a
                ' new number never clashes with an existing one.
                Dim eskiNo As New HashSet(Of Integer)
                For Each kv In rows
                    If kv.Value < 1 OrElse kv.Value > 40 Then Throw New InvalidOperationException("01-40 dışında eski liste numarası bulundu: " & kv.Value.ToString())
                    eskiNo.Add(kv.Value)
                Next
                Dim kullanilan As New HashSet(Of Integer)
                ' The first row holding a number keeps it; later rows with the same number get the
                ' lowest unused number. For example rows (1,3), (2,3), (2,5) give in-use {3,5}, so
                ' form 2's list 3 becomes list 1.
                For Each kv In rows
                    If kullanilan.Add(kv.Value) Then Continue For
                    Dim yeniNo As Integer = 0
                    For a = 1 To 40
                        If Not eskiNo.Contains(a) Then yeniNo = a : eskiNo.Add(a) : Exit For
                    Next
                    ' With at most 40 rows there are always enough free numbers, since each
                    ' duplicate row takes one of the numbers the other rows leave unused.
                    If yeniNo = 0 Then Throw New InvalidOperationException("Kullanılabilir liste numarası kalmadı.")
                    Using upd As New SQLiteCommand("UPDATE ListeTanimlari SET ListeNo=@y WHERE FormNo=@f AND ListeNo=@e", cn, tx)
                        upd.Parameters.AddWithValue("@y", yeniNo)
                        upd.Parameters.AddWithValue("@f", kv.Key)
                        upd.Parameters.AddWithValue("@e", kv.Value)
                        upd.ExecuteNonQuery()
                    End Using
                    Using upd As New SQLiteCommand("UPDATE ListeAlanlari SET ListeNo=@y WHERE FormNo=@f AND ListeNo=@e", cn, tx)
                        upd.Parameters.AddWithValue("@y", yeniNo)
                        upd.Parameters.AddWithValue("@f", kv.Key)
                        upd.Parameters.AddWithValue("@e", kv.Value)
                        upd.ExecuteNonQuery()
                    End Using
                Next
                ' Once created, the index makes any later attempt to give one list number to two
                ' forms fail.
                Using cmd As New SQLiteCommand("CREATE UNIQUE INDEX IF NOT EXISTS UX_ListeTanimlari_ListeNo ON ListeTanimlari(ListeNo)", cn, tx)
                    cmd.ExecuteNonQuery()
                End Using
                tx.Commit()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' A form change first rebuilds the field catalogue so YenileSecili and YenileMevcut, called
    ''' while the list menu loads, use the new form's captions.
    ''' </summary>
    Private Sub FormDegisti(sender As Object, e As EventArgs)
        Try
            AlanlariHazirla()
            TanimlariYukle()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the editor, then lists numbers 1–40 that are either unused or owned by the chosen
    ''' form; numbers owned by another form are left out. For example, with form 2 chosen, list 5
    ''' saved under form 1 is hidden and unused list 6 shows as "06 — İsimsiz".
    ''' </summary>
    Private Sub TanimlariYukle()
        yukleniyor = True
        Try
            lbTanim.Items.Clear() : txtIsim.Clear() : secilen.Clear() : YenileSecili() : YenileMevcut() : status.Text = String.Empty
            Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
                cn.Open()
                Dim kunye As New Dictionary(Of Integer, KeyValuePair(Of Integer, String))
                Using cmd As New SQLiteCommand("SELECT ListeNo,FormNo,ListeAdi FROM ListeTanimlari", cn)
                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            Dim listeNo As Integer = Convert.ToInt32(rd(0))
                            Dim formNo As Integer = Convert.ToInt32(rd(1))
                            Dim listeAdi As String = If(rd.IsDBNull(2), String.Empty, rd.GetString(2))
                            ' Definitions are keyed by list number alone, which the unique
                            ' list-number index keeps one row per number.
                            kunye(listeNo) = New KeyValuePair(Of Integer, String)(formNo, listeAdi)
                        End While
                    End Using
                End Using
                For i = 1 To 40
                    If Not kunye.ContainsKey(i) Then
                        lbTanim.Items.Add(New Tanim(i, "İsimsiz"))
                    ElseIf kunye(i).Key = SeciliForm() Then
                        lbTanim.Items.Add(New Tanim(i, If(String.IsNullOrWhiteSpace(kunye(i).Value), "İsimsiz", kunye(i).Value)))
                    End If
                Next
            End Using
        Finally
            ' The flag is cleared in Finally so a database error cannot leave selection events
            ' blocked.
            yukleniyor = False
        End Try
        ' Selecting the first entry after the flag is cleared lets TanimDegisti load that list's
        ' name and fields.
        If lbTanim.Items.Count > 0 Then lbTanim.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Replaces secilen with the chosen list's saved keys in Sira order and its name; an unused
    ''' number gives an empty name and no fields.
    ''' </summary>
    Private Sub TanimDegisti(sender As Object, e As EventArgs)
        If yukleniyor Then Exit Sub
        secilen.Clear()
        Dim no = SeciliTanim()
        If no = 0 Then Exit Sub
        Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
            cn.Open()
            Using cmd As New SQLiteCommand("SELECT ListeAdi FROM ListeTanimlari WHERE FormNo=@f AND ListeNo=@n", cn)
                cmd.Parameters.AddWithValue("@f", SeciliForm()) : cmd.Parameters.AddWithValue("@n", no)
                Dim v = cmd.ExecuteScalar()
                txtIsim.Text = If(v Is Nothing OrElse v Is DBNull.Value, String.Empty, Convert.ToString(v))
            End Using
            Using cmd As New SQLiteCommand("SELECT AlanAnahtari FROM ListeAlanlari WHERE FormNo=@f AND ListeNo=@n ORDER BY Sira", cn)
                cmd.Parameters.AddWithValue("@f", SeciliForm()) : cmd.Parameters.AddWithValue("@n", no)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        secilen.Add(r.GetString(0))
                    End While
                End Using
            End Using
        End Using
        status.Text = String.Empty
        YenileSecili()
        YenileMevcut()
    End Sub

    Private Sub AraDegisti(sender As Object, e As EventArgs)
        YenileMevcut()
    End Sub

    ''' <summary>
    ''' Shows catalogue fields not already selected whose caption contains the search text, ignoring
    ''' case by the current culture; an empty search box shows all of them.
    ''' </summary>
    Private Sub YenileMevcut()
        lbMevcut.Items.Clear()
        For Each a In tumAlanlar
            If secilen.Contains(a.Anahtar) Then Continue For
            If txtAra.TextLength > 0 AndAlso a.Baslik.IndexOf(txtAra.Text, StringComparison.CurrentCultureIgnoreCase) < 0 Then Continue For
            lbMevcut.Items.Add(a)
        Next
    End Sub

    ''' <summary>
    ''' Shows the selected keys in order; a key missing from the catalogue, such as a course field
    ''' of a course no longer in the exam, is shown with the key itself as caption, so it stays in
    ''' the list and is saved again.
    ''' </summary>
    Private Sub YenileSecili()
        lbSecili.Items.Clear()
        For Each s In secilen
            Dim x = tumAlanlar.Find(Function(a) a.Anahtar = s)
            lbSecili.Items.Add(If(x Is Nothing, New Alan(s, s), x))
        Next
    End Sub


    ''' <summary>
    ''' Adds each selected available field not already chosen, stopping once 99 fields are selected,
    ''' then puts the selection back near where it was.
    ''' </summary>
    Private Sub Ekle(sender As Object, e As EventArgs)
        Dim eskiIndex = lbMevcut.SelectedIndex
        For Each o In lbMevcut.SelectedItems
            Dim a = TryCast(o, Alan)
            If a Is Nothing Then Continue For
            If secilen.Contains(a.Anahtar) Then Continue For
            If secilen.Count >= 99 Then Exit For
            secilen.Add(a.Anahtar)
        Next
        status.Text = String.Empty
        YenileSecili()
        YenileMevcut()
        ' Keeps the old position within the shorter list: index 5 in a list now three long becomes
        ' 2, and no earlier selection (-1) becomes 0.
        If lbMevcut.Items.Count > 0 Then lbMevcut.SelectedIndex = Math.Max(0, Math.Min(eskiIndex, lbMevcut.Items.Count - 1))
        lbMevcut.Focus()
    End Sub


    ''' <summary>
    ''' Removes only the one highlighted selected field; with nothing highlighted it just redraws
    ''' both lists.
    ''' </summary>
    Private Sub Cikar(sender As Object, e As EventArgs)
        Dim a = TryCast(lbSecili.SelectedItem, Alan)
        If a IsNot Nothing Then secilen.Remove(a.Anahtar)
        status.Text = String.Empty
        YenileSecili()
        YenileMevcut()
    End Sub

    ''' <summary>
    ''' Moves the highlighted field one place up (-1) or down (+1); a move past either end or with
    ''' nothing highlighted does nothing, so index 0 with -1 stays put.
    ''' </summary>
    Private Sub Tasi(delta As Integer)
        Dim i = lbSecili.SelectedIndex, j = i + delta
        If i < 0 OrElse j < 0 OrElse j >= secilen.Count Then Exit Sub

        Dim x = secilen(i)
        secilen.RemoveAt(i)
        secilen.Insert(j, x)

        YenileSecili()
        lbSecili.SelectedIndex = j
        status.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Saves the list name and its ordered fields in one transaction; a list name is required, and
    ''' a list number owned by another form makes it stop with an error before any write.
    ''' </summary>
    Private Sub Kaydet(sender As Object, e As EventArgs)
        Dim no = SeciliTanim()
        If no = 0 Then Exit Sub
        If String.IsNullOrWhiteSpace(txtIsim.Text) Then
            status.Text = "Liste adı giriniz." : txtIsim.Focus() : Exit Sub
        End If

        Try
            Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
                cn.Open()
                Using tx = cn.BeginTransaction()

                    Using itm As New SQLiteCommand("SELECT FormNo FROM ListeTanimlari WHERE ListeNo=@n", cn, tx)
                        itm.Parameters.AddWithValue("@n", no)
                        Dim x = itm.ExecuteScalar()
                        If x IsNot Nothing AndAlso Convert.ToInt32(x) <> SeciliForm() Then Throw New InvalidOperationException("Bu liste numarası başka bir optik form çeşidinde kullanılıyor.")
                    End Using

                    ' Writes or overwrites the name row for this form and number.
                    Using cmd As New SQLiteCommand("INSERT OR REPLACE INTO ListeTanimlari(FormNo,ListeNo,ListeAdi) VALUES(@f,@n,@a)", cn, tx)
                        cmd.Parameters.AddWithValue("@f", SeciliForm()) : cmd.Parameters.AddWithValue("@n", no) : cmd.Parameters.AddWithValue("@a", txtIsim.Text.Trim())
                        cmd.ExecuteNonQuery()
                    End Using

                    ' Old field rows are deleted first, so the new rows can be written with Sira
                    ' starting again at 1 without key clashes.
                    Using cmd As New SQLiteCommand("DELETE FROM ListeAlanlari WHERE FormNo=@f AND ListeNo=@n", cn, tx)
                        cmd.Parameters.AddWithValue("@f", SeciliForm()) : cmd.Parameters.AddWithValue("@n", no)
                        cmd.ExecuteNonQuery()
                    End Using

                    ' One prepared insert is reused, with only the position and key changed for
                    ' each field.
                    Using cmd As New SQLiteCommand("INSERT INTO ListeAlanlari(FormNo,ListeNo,Sira,AlanAnahtari) VALUES(@f,@n,@s,@a)", cn, tx)
                        cmd.Parameters.AddWithValue("@f", SeciliForm()) : cmd.Parameters.AddWithValue("@n", no)
                        cmd.Parameters.Add("@s", DbType.Int32) : cmd.Parameters.Add("@a", DbType.String)
                        For i = 0 To secilen.Count - 1
                            cmd.Parameters("@s").Value = i + 1 : cmd.Parameters("@a").Value = secilen(i)
                            cmd.ExecuteNonQuery()
                        Next
                    End Using

                    tx.Commit()
                End Using
            End Using

            status.Text = "Kaydedildi"
            Dim idx = lbTanim.SelectedIndex
            ' Replacing the menu item changes the selection, so the flag stops TanimDegisti from
            ' reloading the list that was just saved.
            yukleniyor = True
            lbTanim.Items(idx) = New Tanim(no, txtIsim.Text.Trim())
            lbTanim.SelectedIndex = idx
            yukleniyor = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
