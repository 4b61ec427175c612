Imports LanteLix.GenelSinavDillerV97
Imports LanteLix.GenelSinavRapor
Imports System.IO
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Partial Public Class Baba
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one white outline icon on a transparent 26 by 26 bitmap, chosen by the tip key; a key
    ''' that matches no case gets the circle drawn under Case Else. Round caps and joins plus
    ''' anti-aliasing keep the 2.1-pixel strokes smooth at this small size. The caller owns the
    ''' returned bitmap.
    ''' </summary>
    Private Shared Function ModernIkonOlustur(tip As String) As Bitmap
        Dim iconBmp As New Bitmap(26, 26, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(iconBmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using p As New Pen(Color.White, 2.1F)
                p.StartCap = LineCap.Round
                p.EndCap = LineCap.Round
                p.LineJoin = LineJoin.Round
                Select Case tip
                    Case "exam"
                        g.DrawRectangle(p, 6, 3, 14, 20)
                        g.DrawLine(p, 9, 9, 17, 9)
                        g.DrawLine(p, 9, 14, 17, 14)
                        g.DrawLine(p, 9, 19, 14, 19)
                    Case "settings"
                        g.DrawEllipse(p, 5, 5, 16, 16)
                        g.DrawEllipse(p, 10, 10, 6, 6)
                        g.DrawLine(p, 13, 2, 13, 5)
                        g.DrawLine(p, 13, 21, 13, 24)
                        g.DrawLine(p, 2, 13, 5, 13)
                        g.DrawLine(p, 21, 13, 24, 13)
                    Case "scan"
                        g.DrawLine(p, 4, 10, 4, 5)
                        g.DrawLine(p, 4, 5, 9, 5)
                        g.DrawLine(p, 17, 5, 22, 5)
                        g.DrawLine(p, 22, 5, 22, 10)
                        g.DrawLine(p, 4, 17, 4, 22)
                        g.DrawLine(p, 4, 22, 9, 22)
                        g.DrawLine(p, 17, 22, 22, 22)
                        g.DrawLine(p, 22, 22, 22, 17)
                        g.DrawLine(p, 6, 13, 20, 13)
                    Case "check"
                        g.DrawRectangle(p, 5, 5, 16, 17)
                        g.DrawLines(p, {New Point(8, 14), New Point(12, 18), New Point(19, 10)})
                    Case "analysis"
                        g.DrawLine(p, 3, 21, 18, 21)
                        g.DrawRectangle(p, 5, 14, 3, 7)
                        g.DrawRectangle(p, 10, 10, 3, 11)
                        g.DrawRectangle(p, 15, 6, 3, 15)
                        g.DrawEllipse(p, 14, 2, 8, 8)
                        g.DrawLine(p, 20, 9, 24, 13)
                    Case "students"
                        g.DrawEllipse(p, 10, 4, 7, 7)
                        g.DrawArc(p, 6, 13, 15, 11, 185, 170)
                        g.DrawArc(p, 1, 9, 9, 9, 205, 140)
                        g.DrawArc(p, 17, 9, 8, 9, 195, 145)
                    Case "operations"
                        g.DrawRectangle(p, 4, 4, 18, 18)
                        g.DrawLine(p, 8, 9, 18, 9)
                        g.DrawLine(p, 8, 14, 18, 14)
                        g.DrawLine(p, 8, 19, 15, 19)
                    Case "form"
                        g.DrawRectangle(p, 5, 3, 16, 20)
                        For i As Integer = 0 To 2
                            g.DrawRectangle(p, 8, 7 + i * 5, 2, 2)
                            g.DrawLine(p, 13, 8 + i * 5, 18, 8 + i * 5)
                        Next
                    Case "exit"
                        g.DrawLine(p, 13, 4, 5, 4)
                        g.DrawLine(p, 5, 4, 5, 22)
                        g.DrawLine(p, 5, 22, 13, 22)
                        g.DrawLine(p, 10, 13, 22, 13)
                        g.DrawLine(p, 18, 9, 22, 13)
                        g.DrawLine(p, 22, 13, 18, 17)
                    Case Else
                        g.DrawEllipse(p, 5, 5, 16, 16)
                        g.DrawLine(p, 13, 11, 13, 17)
                        g.FillEllipse(Brushes.White, 12, 8, 2, 2)
                End Select
            End Using
        End Using
        Return iconBmp
    End Function

    Private Sub EskiAnaIkonlariniUygula()
        Try
            ' Icons are read from the Ana form's embedded resources. Any failure, such as a
            ' missing resource key or an ImageList index past the end, jumps to the Catch, so
            ' icons not yet assigned are left as they are.
            Dim res As New System.ComponentModel.ComponentResourceManager(GetType(Ana))
            Dim streamObj = res.GetObject("ImageList1.ImageStream")
            If streamObj Is Nothing Then
                Throw New InvalidDataException("Ana ImageList1 kaynagi bulunamadi.")
            End If

            ' The ImageList is disposed at the end of this block. That is safe because IkonAta
            ' draws each source image into a new bitmap instead of keeping a reference to it.
            Using resimListesi As New ImageList()
                resimListesi.ImageStream = CType(streamObj, ImageListStreamer)
                IkonAta(btnAnaSayfa, resimListesi.Images(1))
                IkonAta(btnSabitler, resimListesi.Images(16))
                IkonAta(btnGenelSabitler, resimListesi.Images(16))
                IkonAta(btnSekOku, resimListesi.Images(2))
                IkonAta(btnTransfer, resimListesi.Images(6))
                IkonAta(btnKapat, resimListesi.Images(9))
            End Using

            ' The three language buttons map in order to ToolStripButton1, 2 and 3. Each image is
            ' cloned so the button does not share the resource object, and a missing image skips
            ' only that button.
            Dim toolbar = {btnDilTurkce, btnDilIngilizce, btnDilUcuncu}
            For i As Integer = 1 To 3
                Dim img = TryCast(res.GetObject("ToolStripButton" & i.ToString(Globalization.CultureInfo.InvariantCulture) & ".Image"), Image)
                If img IsNot Nothing Then
                    toolbar(i - 1).Image = CType(img.Clone(), Image)
                    toolbar(i - 1).ImageAlign = ContentAlignment.MiddleCenter
                End If
            Next

            Dim ogrenciImg = TryCast(res.GetObject("ToolStripButton4.Image"), Image)
            If ogrenciImg IsNot Nothing Then IkonAta(btnOgrenciler, ogrenciImg)

            Dim optikImg = TryCast(res.GetObject("_Toolbar1_Button7.Image"), Image)
            If optikImg IsNot Nothing Then IkonAta(btnOptik, optikImg)
        Catch ex As Exception
            Debug.WriteLine("Ana toolbar ikonlari yuklenemedi: " & ex.Message)
        End Try
    End Sub

    Private Shared Sub IkonAta(dugme As Button, kaynakResim As Image)
        ' Null images and images with a zero size are ignored, so the button keeps its current
        ' image.
        If kaynakResim Is Nothing OrElse kaynakResim.Width <= 0 OrElse kaynakResim.Height <= 0 Then Return

        ' The image is scaled to fit inside 26 by 26 with its aspect ratio kept, then centred in a
        ' 28 by 28 canvas. For a 64 by 32 source, olcek is 0.40625, giving 26 by 13, drawn at (1,
        ' 7).
        Dim olcek As Double = Math.Min(26.0R / kaynakResim.Width, 26.0R / kaynakResim.Height)
        ' Math.Max keeps each side at least 1 pixel when a very thin image would otherwise round
        ' to zero.
        Dim genislik As Integer = Math.Max(1, CInt(kaynakResim.Width * olcek))
        Dim yukseklik As Integer = Math.Max(1, CInt(kaynakResim.Height * olcek))
        Dim temiz As New Bitmap(28, 28, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(temiz)
            g.Clear(Color.Transparent)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            g.DrawImage(kaynakResim, New Rectangle((28 - genislik) \ 2, (28 - yukseklik) \ 2, genislik, yukseklik))
        End Using

        dugme.Image = temiz
        ' Image and text are both left-aligned with the image first, and the left padding of 10
        ' sets them off from the sidebar edge.
        dugme.ImageAlign = ContentAlignment.MiddleLeft
        dugme.TextAlign = ContentAlignment.MiddleLeft
        dugme.TextImageRelation = TextImageRelation.ImageBeforeText
        dugme.Padding = New Padding(10, 0, 3, 0)
    End Sub

    Private Sub OtomatikDilleriYukle()
        ' The message is cleared first so that an earlier failure is not shown again.
        ' Baba_IlkAcilis shows it later.
        dilYuklemeMesaji = String.Empty
        Try
            Dim kokKlasor = AppDomain.CurrentDomain.BaseDirectory
            Dim seciliDil = "001"
            Dim iniYolu = Path.Combine(kokKlasor, "sinav.ini")
            If File.Exists(iniYolu) Then
                Dim iniSatirlari = File.ReadAllLines(iniYolu, Encoding.Default)
                ' Only the tenth line of sinav.ini (index 9) is read, and after trimming it must
                ' be one of the three accepted codes. A missing file, a shorter file or any other
                ' value leaves the default "001".
                If iniSatirlari.Length > 9 AndAlso {"001", "002", "003"}.Contains(iniSatirlari(9).Trim()) Then
                    seciliDil = iniSatirlari(9).Trim()
                End If
            End If
            KullanilanDil = seciliDil

            IlkKurulumuHazirla()
            ' The dictionary is emptied before it is refilled, so no entries from an earlier
            ' language remain. If a key repeats, the last value read wins.
            dilSozlugu.Clear()
            For Each kayit In OkuDil(seciliDil)
                dilSozlugu(kayit.Key) = kayit.Value
            Next
        Catch ex As Exception
            dilYuklemeMesaji = "SQLite Diller okunamadi: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Runs once at first show, in a fixed order: the language-load warning, then the license check
    ''' if it has not been done, then login, then exam selection.
    ''' </summary>
    Private Sub Baba_IlkAcilis(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(dilYuklemeMesaji) Then
            MessageBox.Show(dilYuklemeMesaji, D(9), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        If Not lisansKontroluTamam Then
            Try
                ' Demomu is set to 1 before the check so that an exception leaves the program in
                ' demo mode. Only a check that sets it to 0 counts as valid.
                Demomu = 1
                kullanilmayan()
            Catch ex As Exception
                Demomu = 1
                Debug.WriteLine("Lisans kontrolü tamamlanamadı: " & ex.ToString())
                MessageBox.Show(D(154) & Environment.NewLine & ex.Message,
                                D(9), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
            LisansKontrolSonucuBildir(Demomu = 0)
            If Demomu <> 0 Then
                ' The demo message has its own fallback text chosen by language: English when
                ' KullanilanDil is "002", Turkish otherwise. This covers the case where code 356
                ' has no entry.
                Dim demoMesaj = D(356, If((If(KullanilanDil, String.Empty)).Trim() = "002",
                                          "No valid licence was entered. The program will run in demo mode.",
                                          "Geçerli bir lisans girilmedi. Program demo olarak çalışacaktır."))
                MessageBox.Show(Me, demoMesaj, D(346), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
        ' The form may already be disposed by the time the dialogs above return. Without this
        ' check the login dialog would open on a dead owner.
        If Me.IsDisposed Then Return

        Using girisiSecimi As New frmLogin303(Function(n) D(n), If(KullanilanDil, String.Empty))
            If girisiSecimi.ShowDialog(Me) <> DialogResult.OK Then
                Close()
                Return
            End If
        End Using

        ' BeginInvoke queues the exam selection to run after this handler returns, so the picker
        ' opens once startup has finished and not from inside it.
        If Not Me.IsDisposed Then Me.BeginInvoke(CType(AddressOf AktifSinavSec, MethodInvoker))
    End Sub

    Private Sub AktifSinavSec()
        If Me.IsDisposed Then Return

        Using sinavSecimi As New frmSinavSecModern(Function(n) D(n))
            sinavSecimi.BaslikTemasiniYenile(temaArka, temaYazi)
            Dim sonuc As DialogResult = sinavSecimi.ShowDialog(Me)

            ' On cancel the current exam is kept and only the titles are refreshed. An OK with an
            ' empty selection returns without touching anything.
            If sonuc <> DialogResult.OK Then
                AktifSinavBasliklariniGuncelle()
                Return
            End If

            Dim secilen = sinavSecimi.SecilenSinavNo
            If String.IsNullOrWhiteSpace(secilen) Then Return

            Dim eskiSinav = Convert.ToString(SinavNo)
            ' Switching to a different exam first needs the open child view to close. If
            ' CloseCurrentChild refuses, the method returns and the old exam stays selected. After
            ' a successful close, all transfer state is cleared so no data from the previous exam
            ' carries over.
            If Not String.Equals(eskiSinav, secilen, StringComparison.Ordinal) Then
                If Not CloseCurrentChild() Then Return
                HideTransfer()
                If txtTransferTxt IsNot Nothing Then txtTransferTxt.Clear()
                If gridTransfer IsNot Nothing Then gridTransfer.Rows.Clear()
                transferKonum = Nothing
                transferAlanBoylari.Clear()
                transferAlanIsimleri.Clear()
                If lblTransferStatus IsNot Nothing Then lblTransferStatus.Text = String.Empty
            End If
            SinavNo = secilen
            ' These shared fields are set even when the same exam is picked again, so the form
            ' number goes back to 0 in both cases. The welcome page is shown only on a real
            ' change.
            frmSabitlerModernOnizleme.LastSelectedExamNo = secilen
            frmSabitlerModernOnizleme.LastSelectedFormNo = 0
            If Not String.Equals(eskiSinav, secilen, StringComparison.Ordinal) Then
                ShowWelcome()
            End If
            AktifSinavBasliklariniGuncelle()
        End Using
    End Sub

    Private Sub AktifSinavBasliklariniGuncelle()
        ' Convert.ToString turns Nothing into an empty string, so Trim is safe. An empty value
        ' shows the no-exam text; for example, "12" becomes the exam label followed by ": 12".
        Dim sinavNumarasi = Convert.ToString(SinavNo).Trim()
        Dim sinavEtiketi = D(16)
        Dim uygulamaAdi = D(1)
        Dim sinavDegeri = If(sinavNumarasi.Length = 0, D(142), sinavEtiketi & ": " & sinavNumarasi)
        Text = uygulamaAdi & " - " & sinavDegeri
        btnAnaSayfa.Text = "  " & sinavEtiketi
        lblBrandSub.Text = sinavDegeri
        lblStatus.Text = sinavDegeri
    End Sub

    Public Sub LisansKontrolSonucuBildir(gecerliLisans As Boolean)
        ' The completion flag is set before the refresh so that LisansBilgileriniYenile takes the
        ' checked branch and not the pending text.
        lisansKontroluTamam = True
        lisansDogrulandi = gecerliLisans
        LisansBilgileriniYenile()
    End Sub

    Private Sub LisansBilgiPaneliniKur()
        ' The panel is built only once. Later calls return here, so the row style and the panel
        ' are never added twice.
        If pnlLisansBilgi IsNot Nothing Then Return

        pnlLisansBilgi = New TableLayoutPanel() With {
            .Name = "pnlLisansBilgi",
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 2,
            .Margin = New Padding(0),
            .Padding = New Padding(12, 3, 12, 2),
            .BackColor = Color.FromArgb(244, 247, 251)
        }
        pnlLisansBilgi.RowStyles.Add(New RowStyle(SizeType.Absolute, 27))
        pnlLisansBilgi.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        lblLisansOzet = New Label() With {
            .Dock = DockStyle.Fill,
            .AutoEllipsis = True,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Font = New Font("Segoe UI", 11.0F),
            .ForeColor = Color.FromArgb(42, 62, 89)
        }
        lblLisansUyari = New Label() With {
            .Dock = DockStyle.Fill,
            .AutoEllipsis = True,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Font = New Font("Segoe UI Semibold", 10.5F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(160, 75, 39)
        }
        pnlLisansBilgi.Controls.Add(lblLisansOzet, 0, 0)
        pnlLisansBilgi.Controls.Add(lblLisansUyari, 0, 1)

        ' The workspace is grown to at least four rows so that row index 3 exists for the license
        ' panel. Its row is given a fixed height of 64.
        tlpWorkspace.RowCount = Math.Max(tlpWorkspace.RowCount, 4)
        tlpWorkspace.RowStyles.Add(New RowStyle(SizeType.Absolute, 64))
        tlpWorkspace.Controls.Add(pnlLisansBilgi, 0, 3)

        LisansBilgileriniYenile()
    End Sub

    Private Sub bq(sender As Object, e As EventArgs)
        LisansBilgileriniYenile()
    End Sub

    Private Sub LisansBilgileriniYenile()
        If lblLisansOzet Is Nothing OrElse Me.IsDisposed Then Return

        Dim lisansTipi = D(140) & " " & D(353)
        Dim sonKullanma = Module1.TarihiAl
        ' Until the check completes, the label shows the pending text. After it completes, a
        ' validated license with a stored date that passes both tests shows that date; everything
        ' else shows Demo.
        If lisansKontroluTamam Then
            If lisansDogrulandi AndAlso sonKullanma.Year > 2001 AndAlso sonKullanma.Date <= Date.Today Then
                lisansTipi = D(140) & " " & sonKullanma.ToString("dd.MM.yyyy")
            Else
                lisansTipi = D(140) & " Demo"
            End If
        End If

        lblLisansOzet.Text = D(141) & ": 3.03    |    " & D(139) & " " & #4/20/2025#.ToString("dd.MM.yyyy") & "    |    " & lisansTipi
        lblLisansUyari.Text = String.Empty
        lblLisansUyari.Visible = False
        ' The warning is computed only for a validated license whose stored date passes the same
        ' two tests as above; otherwise it stays hidden.
        If Not lisansKontroluTamam OrElse Not lisansDogrulandi Then Return
        If sonKullanma.Year <= 2001 OrElse sonKullanma.Date > Date.Today Then Return

        ' The warning counts 365 days from the stored date. If that date was 340 days ago,
        ' kalanGun is 25, so the countdown text is shown; at 0 or below the expired text is shown,
        ' and above 30 nothing is shown.
        Dim sonGun = sonKullanma.Date.AddDays(365)
        Dim kalanGun = CInt(Math.Ceiling((sonGun - Date.Today).TotalDays))
        If kalanGun <= 0 Then
            lblLisansUyari.Text = D(355)
        ElseIf kalanGun <= 30 Then
            lblLisansUyari.Text = String.Format(D(354), kalanGun)
        End If
        lblLisansUyari.Visible = lblLisansUyari.Text.Length > 0
    End Sub

    Private Function SinavSeciliMi() As Boolean
        ' Returns True when an exam number is set. Otherwise it tells the user, refreshes the
        ' titles and returns False, so callers can stop.
        If Not String.IsNullOrWhiteSpace(Convert.ToString(SinavNo)) Then Return True
        MessageBox.Show(D(142), D(9), MessageBoxButtons.OK, MessageBoxIcon.Information)
        AktifSinavBasliklariniGuncelle()
        Return False
    End Function

    Private Function D(kod As Integer, Optional yedek As String = "") As String
        ' Looks up the text through the dilGetir delegate. A blank value, the "***" marker and any
        ' exception all fall back to yedek, which is an empty string unless one is passed.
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
    ''' Exposes the same lookup and fallback to callers outside this class.
    ''' </summary>
    Public Function TemaDili(kod As Integer, varsayilan As String) As String
        Return D(kod, varsayilan)
    End Function

    Public Sub SidebarExitYenile()
        Dim dilDegeri = D(29).Trim()
        Dim dilKucuk = dilDegeri.ToLowerInvariant()
        Dim dilIcinKisayol = dilDegeri
        ' Known close/exit words, compared in lower case, are shown as one fixed English or
        ' Turkish label; any other word is shown as it is.
        If dilKucuk = "close" OrElse dilKucuk = "exit" Then
            dilIcinKisayol = "Exit"
        ElseIf dilKucuk = "kapat" OrElse dilKucuk = "çıkış" OrElse dilKucuk = "cikis" Then
            dilIcinKisayol = "Çıkış"
        End If
        Dim yeniYazi = "  " & dilIcinKisayol
        ' The text is assigned only when it differs, which avoids needless text-change work on
        ' each refresh.
        If btnKapat.Text <> yeniYazi Then btnKapat.Text = yeniYazi
    End Sub

    Public Sub DiliUygula()
        ' lblLisansOzet stays Nothing until LisansBilgiPaneliniKur has run, so the license refresh
        ' is skipped before that.
        If lblLisansOzet IsNot Nothing Then LisansBilgileriniYenile()
        lblBrand.Text = D(1)
        AktifSinavBasliklariniGuncelle()
        btnOptik.Text = "  " & D(15)
        btnGenelSabitler.Text = "  " & D(2)
        btnSabitler.Text = "  " & D(32)
        btnKonuMadde.Text = "  " & D(286)
        btnSekOku.Text = "  " & D(11)
        btnTransfer.Text = "  " & D(12)
        btnOgrenciler.Text = "  " & D(287)
        btnKodMatik.Text = "  KodMatik"
        btnOrnek.Text = "  " & D(285)
        SidebarExitYenile()
        btnOrnekGizle.Text = D(108)
        grpOrnek.Text = D(9)
        lblOrnek.Text = String.Empty
        lblWelcome.Text = D(1)
        lblWelcome.Visible = False
        lblWelcomeInfo.Text = String.Empty

        ' The page title follows currentPage; any unknown page, including none, gets the
        ' application name.
        Select Case currentPage
            Case "group"
                lblTitle.Text = D(9)
            Case "islemler"
                lblTitle.Text = D(285)
            Case "optik"
                lblTitle.Text = D(20)
            Case "konumadde"
                lblTitle.Text = D(286)
            Case "sabitler"
                lblTitle.Text = D(32)
            Case "transfer"
                lblTitle.Text = D(12)
            Case "ogrenciler"
                lblTitle.Text = D(287)
            Case Else
                lblTitle.Text = D(1)
        End Select
        lblSubtitle.Text = String.Empty

        ' The transfer grid may not exist yet. When it does, its columns are found by name and
        ' relabelled.
        If gridTransfer IsNot Nothing Then
            gridTransfer.Columns("No").HeaderText = D(205)
            gridTransfer.Columns("Alan").HeaderText = D(24)
            gridTransfer.Columns("Baslangic").HeaderText = D(85)
            gridTransfer.Columns("Bitis").HeaderText = D(86)
            gridTransfer.Columns("Deger").HeaderText = D(87)
        End If

    End Sub

    Private Sub RememberFonts(c As Control)
        ' Walks the whole control tree and records each control's current font size by control. A
        ' second call overwrites the stored sizes with the current ones.
        baseFonts(c) = c.Font.Size
        For Each child As Control In c.Controls
            RememberFonts(child)
        Next
    End Sub
End Class
