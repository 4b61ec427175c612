' Handles two jobs for the main form: rescaling the sidebar menu, button margins and fonts when
' the layout changes, and switching the interface language. A language change writes the chosen
' code into line index 9 of sinav.ini, reloads the text dictionary and reapplies it, then asks
' whichever screen is current to re-read its texts. That screen is currentChild, or the operations
' panel or transfer panel hosted directly in the form. The operations panel is also built here
' from a header and five icon cards, and its grid positions are the same ones the language refresh
' later reads back. Theme colours temaArka and temaYazi are pushed to header delegates and child
' forms so headers stay in step with the theme.
Imports System.IO
Imports System.Text

Partial Public Class Baba
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes sidebar width, menu row heights, button margins and registered font sizes from
    ''' the client size; a zero-width client area, as when minimized, exits before any scale is
    ''' derived.
    ''' </summary>
    Private Sub Baba_LayoutChanged(sender As Object, e As EventArgs)
        If ClientSize.Width < 1 Then Exit Sub

        ' Uses the smaller of the width and height ratios so neither direction overflows, clamped
        ' to 0.72..1.22. For example, 1920x1080 gives 1.405 and 1.27, so the minimum is 1.27 and
        ' it clamps to 1.22. 1024x700 gives 0.75 and 0.82, so it is 0.75.
        Dim fontScale = CSng(Math.Max(0.72, Math.Min(1.22, Math.Min(ClientSize.Width / 1366.0, ClientSize.Height / 850.0))))

        ' The sidebar takes 18% of the width, kept within 215..300 px. At 1366 px this is 245.88,
        ' and at 1920 px it is 345.6, which clamps to 300.
        Dim sidebarWidth = CSng(Math.Max(215.0, Math.Min(300.0, ClientSize.Width * 0.18)))
        tlpBaba.ColumnStyles(0).Width = sidebarWidth

        ' Trusts tlpMenu's own height only once it is at least 200 px; before that it estimates
        ' from the form height. The result is floored at 400 and divided by 820 for a factor in
        ' 0.58..1.0. For example, a menuH of 600 gives 0.732.
        Dim menuH = If(tlpMenu.ClientSize.Height >= 200, tlpMenu.ClientSize.Height - 8, ClientSize.Height - pnlSidebar.Padding.Vertical - 28)
        menuH = Math.Max(400, menuH)
        Dim menuFactor = CSng(Math.Max(0.58, Math.Min(1.0, menuH / 820.0)))

        ' Keys are logical row indexes counted as if the language row did not exist. Rows 0 and 1,
        ' the hidden logo row and the padding row are sized separately below.
        Dim baseRowHeights As New Dictionary(Of Integer, Single) From {
            {2, 62.0F},
            {3, 62.0F},
            {4, 62.0F},
            {5, 54.0F},
            {6, 62.0F},
            {7, 62.0F},
            {8, 44.0F},
            {9, 55.0F},
            {12, 62.0F},
            {13, 52.0F},
            {14, 54.0F}
        }

        ' The language panel's row is -1 when it is absent, so nothing shifts. Any logical row at
        ' or after it moves down one. With the panel at row 9, key 9 sizes row 10 and key 12 sizes
        ' row 13. Rows past RowStyles.Count are skipped, and each height is floored at 32 px.
        Dim dillerSatir = If(pnlDillerAlt Is Nothing, -1, tlpMenu.GetRow(pnlDillerAlt))
        For Each pair In baseRowHeights
            Dim actualRow = pair.Key
            If dillerSatir >= 0 AndAlso actualRow >= dillerSatir Then actualRow += 1
            If actualRow < tlpMenu.RowStyles.Count Then tlpMenu.RowStyles(actualRow).Height = Math.Max(32.0F, pair.Value * menuFactor)
        Next

        ' The language row is forced to absolute sizing so it keeps at least 40 px even at small
        ' factors.
        If dillerSatir >= 0 Then
            tlpMenu.RowStyles(dillerSatir).SizeType = SizeType.Absolute
            tlpMenu.RowStyles(dillerSatir).Height = Math.Max(40.0F, 48.0F * menuFactor)
        End If

        tlpMenu.RowStyles(0).Height = 50.0F * menuFactor
        tlpMenu.RowStyles(1).Height = 34.0F * menuFactor

        ' The logical logo row 11 and padding row 15 each move down one when the language row sits
        ' at or above them. They move down again when btnKodMatik is parented and its row is at or
        ' above them.
        Dim hiddenLogoRow = If(dillerSatir >= 0 AndAlso dillerSatir <= 11, 12, 11)
        Dim paddingRowIndex = If(dillerSatir >= 0 AndAlso dillerSatir <= 15, 16, 15)

        If btnKodMatik.Parent IsNot Nothing AndAlso hiddenLogoRow >= tlpMenu.GetRow(btnKodMatik) Then hiddenLogoRow += 1
        If btnKodMatik.Parent IsNot Nothing AndAlso paddingRowIndex >= tlpMenu.GetRow(btnKodMatik) Then paddingRowIndex += 1

        ' Collapses the logo row to zero height, with absolute sizing so percent or autosize rules
        ' cannot expand it.
        tlpMenu.RowStyles(hiddenLogoRow).SizeType = SizeType.Absolute
        tlpMenu.RowStyles(hiddenLogoRow).Height = 0

        If paddingRowIndex < tlpMenu.RowStyles.Count Then
            tlpMenu.RowStyles(paddingRowIndex).Height = 8.0F * menuFactor
        End If

        ' This holds btnKodMatik's row, which is then given max(40, 62 × factor). That overrides
        ' any height the loop above set for the same row. The range check skips a negative or
        ' out-of-range row.
        Dim dillerSatirActual = tlpMenu.GetRow(btnKodMatik)
        If dillerSatirActual >= 0 AndAlso dillerSatirActual < tlpMenu.RowStyles.Count Then
            tlpMenu.RowStyles(dillerSatirActual).SizeType = SizeType.Absolute
            tlpMenu.RowStyles(dillerSatirActual).Height = Math.Max(40.0F, 62.0F * menuFactor)
        End If

        ' CInt rounds to the nearest integer, so a factor of 0.58 gives 4.06 and a margin of 4.
        ' The floor keeps at least 2 px between buttons.
        Dim menuButtonVerticalMargin = CInt(Math.Max(2.0F, 7.0F * menuFactor))
        For Each secilen In {
            btnAnaSayfa, btnSabitler, btnKonuMadde, btnSekOku, btnTransfer,
            btnOgrenciler, btnOrnek, btnOptik, btnKodMatik, btnGenelSabitler,
            btnKapat
        }
            secilen.Margin = New Padding(0, menuButtonVerticalMargin, 0, menuButtonVerticalMargin)
        Next

        ' The workspace header row is 82 px on client heights under 800, otherwise 96 px.
        tlpWorkspace.RowStyles(0).Height = If(ClientSize.Height < 800, 82.0F, 96.0F)

        ' baseFonts maps each control to its unscaled size, so scaling never compounds across
        ' repeated layout passes. The target is floored at 8.5: base 10 at scale 0.72 gives 7.2,
        ' which becomes 8.5. A new Font is made only when the size moves by more than 0.2, which
        ' avoids recreating fonts on tiny resizes.
        For Each pair In baseFonts
            Dim ctl = pair.Key
            If ctl.IsDisposed Then Continue For

            Dim targetSize = CSng(Math.Max(8.5, pair.Value * fontScale))
            If Math.Abs(ctl.Font.Size - targetSize) > 0.2F Then
                Dim oldFont = ctl.Font
                ctl.Font = New Font(oldFont.FontFamily, targetSize, oldFont.Style)
            End If
        Next

        ' Called last so it sees the row heights and margins set above.
        SidebarMenuYuksekliginiAyarla()
    End Sub

    ''' <summary>
    ''' TryCast yields Nothing when the current child is another form type. Because of that, calling
    ''' every refresh helper in sequence only touches the one screen that is actually open.
    ''' </summary>
    Private Sub OgrenciDiliAnindaYenile()
        Dim ogrenciFormu = TryCast(currentChild, frmOgrencilerModern)
        If ogrenciFormu Is Nothing OrElse ogrenciFormu.IsDisposed Then Exit Sub
        ogrenciFormu.DiliYenile()
    End Sub

    ''' <summary>
    ''' Passes True to DiliYenile, unlike the other child refresh calls.
    ''' </summary>
    Private Sub ListeTasarimDiliAnindaYenile()
        Dim listeTasarimFormu = TryCast(currentChild, frmListeTasarimModern)
        If listeTasarimFormu Is Nothing OrElse listeTasarimFormu.IsDisposed Then Exit Sub
        listeTasarimFormu.DiliYenile(True)
    End Sub

    ''' <summary>
    ''' Acts only when currentPage is "optik", in addition to the type check.
    ''' </summary>
    Private Sub OptikFormDiliAnindaYenile()
        If currentPage <> "optik" OrElse currentChild Is Nothing OrElse currentChild.IsDisposed Then Exit Sub
        Dim optikForm = TryCast(currentChild, frmOptikFormModern_SQLite_V46)
        If optikForm IsNot Nothing Then optikForm.DiliYenile()
    End Sub

    ''' <summary>
    ''' The page name picks which form type is expected. A page name that matches but has a
    ''' different child type does nothing.
    ''' </summary>
    Private Sub KodBilgiVeSinavSilDiliAnindaYenile()
        If currentChild Is Nothing OrElse currentChild.IsDisposed Then Exit Sub

        If currentPage = "kodbilgi" Then
            Dim kodBilgiFormu = TryCast(currentChild, frmKodBilgiModern)
            If kodBilgiFormu IsNot Nothing Then kodBilgiFormu.DiliYenile()
        ElseIf currentPage = "sinavsil" Then
            Dim sinavSilFormu = TryCast(currentChild, frmSinavSilModern)
            If sinavSilFormu IsNot Nothing Then sinavSilFormu.DiliYenile()
        End If
    End Sub

    ''' <summary>
    ''' Reapplies the current theme colours to the stored header delegates of the operations and
    ''' transfer panels. It then does the same for the current child if it is one of four
    ''' header-aware form types.
    ''' </summary>
    Private Sub YeniBaslikTemalariniYenile()
        If islemlerBaslikTemasi IsNot Nothing Then islemlerBaslikTemasi(temaArka, temaYazi)
        If transferBaslikTemasi IsNot Nothing Then transferBaslikTemasi(temaArka, temaYazi)

        Dim kodBilgiFormu = TryCast(currentChild, frmKodBilgiModern)
        If kodBilgiFormu IsNot Nothing AndAlso Not kodBilgiFormu.IsDisposed Then kodBilgiFormu.BaslikTemasiniYenile(temaArka, temaYazi)

        Dim silFormu = TryCast(currentChild, frmSinavSilModern)
        If silFormu IsNot Nothing AndAlso Not silFormu.IsDisposed Then silFormu.BaslikTemasiniYenile(temaArka, temaYazi)

        Dim listeTasarimFormu = TryCast(currentChild, frmListeTasarimModern)
        If listeTasarimFormu IsNot Nothing AndAlso Not listeTasarimFormu.IsDisposed Then listeTasarimFormu.BaslikTemasiniYenile(temaArka, temaYazi)

        Dim ogrenciFormu = TryCast(currentChild, frmOgrencilerModern)
        If ogrenciFormu IsNot Nothing AndAlso Not ogrenciFormu.IsDisposed Then ogrenciFormu.BaslikTemasiniYenile(temaArka, temaYazi)
    End Sub

    ''' <summary>
    ''' The panel is found by the name given to it in btnOrnek_Click, searching only the direct
    ''' children of pnlHost. The positions read below mirror that method's layout: header at (0,0),
    ''' with the title at (0,0) and the close button at (1,0) inside it, then cards at (0,1), (1,1),
    ''' (0,2), (1,2) and (0,3). The D keys are the ones used at construction, so moving a card or
    ''' changing a key must be done in both places.
    ''' </summary>
    Private Sub IslemlerDiliAnindaYenile()
        If currentPage <> "islemler" Then Exit Sub

        Dim islemlerPanel As TableLayoutPanel = Nothing
        For Each ctl As Control In pnlHost.Controls
            If ctl.Name = "pnlIslemlerV48" Then
                islemlerPanel = TryCast(ctl, TableLayoutPanel)
                Exit For
            End If
        Next
        If islemlerPanel Is Nothing OrElse islemlerPanel.IsDisposed Then Exit Sub

        Dim headerPanel = TryCast(islemlerPanel.GetControlFromPosition(0, 0), TableLayoutPanel)
        If headerPanel IsNot Nothing Then
            Dim baslikLabel = TryCast(headerPanel.GetControlFromPosition(0, 0), Label)
            If baslikLabel IsNot Nothing Then baslikLabel.Text = D(285)

            Dim kapatButton = TryCast(headerPanel.GetControlFromPosition(1, 0), Button)
            If kapatButton IsNot Nothing Then
                kapatButton.AccessibleName = D(108)
                kapatButton.AccessibleDescription = D(108)
                ' The tooltip is reassigned because it holds its own copy of the text for the
                ' button.
                If islemlerKapatIpucu IsNot Nothing Then islemlerKapatIpucu.SetToolTip(kapatButton, D(108))
            End If
        End If

        Dim kodButonu = TryCast(islemlerPanel.GetControlFromPosition(0, 1), Button)
        If kodButonu IsNot Nothing Then kodButonu.Text = D(3)
        Dim optikButonu = TryCast(islemlerPanel.GetControlFromPosition(1, 1), Button)
        If optikButonu IsNot Nothing Then optikButonu.Text = D(20)

        Dim silButonu = TryCast(islemlerPanel.GetControlFromPosition(0, 2), Button)
        If silButonu IsNot Nothing Then silButonu.Text = D(6)
        Dim sablonButonu = TryCast(islemlerPanel.GetControlFromPosition(1, 2), Button)
        If sablonButonu IsNot Nothing Then sablonButonu.Text = D(31)

        Dim vtButonu = TryCast(islemlerPanel.GetControlFromPosition(0, 3), Button)
        If vtButonu IsNot Nothing Then vtButonu.Text = D(288)
    End Sub

    Private Sub ListelerDiliAnindaYenile()
        Dim listeAlFormu = TryCast(currentChild, frmListeAlModern)
        If listeAlFormu Is Nothing OrElse listeAlFormu.IsDisposed Then Exit Sub
        listeAlFormu.DiliYenile()
    End Sub

    Private Sub KonuMaddeDiliAnindaYenile()
        Dim konuMaddeFormu = TryCast(currentChild, frmKonuMaddeModern)
        If konuMaddeFormu Is Nothing OrElse konuMaddeFormu.IsDisposed Then Exit Sub
        konuMaddeFormu.DiliYenile()
    End Sub

    ''' <summary>
    ''' The transfer title is updated even when the panel itself is gone. Fewer than three controls
    ''' means the panel is not fully built, so nothing further is touched.
    ''' </summary>
    Private Sub DegerlendirmeDiliAnindaYenile()
        If lblTransferBaslik IsNot Nothing AndAlso Not lblTransferBaslik.IsDisposed Then lblTransferBaslik.Text = D(12)
        If pnlTransfer Is Nothing OrElse pnlTransfer.IsDisposed Then Exit Sub
        If pnlTransfer.Controls.Count < 3 Then Exit Sub

        ' Row 1 holds a nested table with the label in column 0 and the refresh button in column
        ' 2. Only the button's accessible name changes, not its text.
        Dim accountRow = TryCast(pnlTransfer.GetControlFromPosition(0, 1), TableLayoutPanel)
        If accountRow IsNot Nothing Then
            Dim accountLabel = TryCast(accountRow.GetControlFromPosition(0, 0), Label)
            If accountLabel IsNot Nothing Then accountLabel.Text = D(77)
            Dim refreshButton = TryCast(accountRow.GetControlFromPosition(2, 0), Button)
            If refreshButton IsNot Nothing Then refreshButton.AccessibleName = D(77)
        End If

        ' Columns are addressed by name, and each Contains check lets a grid built without some
        ' column pass silently.
        If gridTransfer IsNot Nothing AndAlso Not gridTransfer.IsDisposed Then
            If gridTransfer.Columns.Contains("No") Then gridTransfer.Columns("No").HeaderText = D(205)
            If gridTransfer.Columns.Contains("Alan") Then gridTransfer.Columns("Alan").HeaderText = D(24)
            If gridTransfer.Columns.Contains("Baslangic") Then gridTransfer.Columns("Baslangic").HeaderText = D(85)
            If gridTransfer.Columns.Contains("Bitis") Then gridTransfer.Columns("Bitis").HeaderText = D(86)
            If gridTransfer.Columns.Contains("Deger") Then gridTransfer.Columns("Deger").HeaderText = D(87)
        End If

        ' The buttons sit in a plain Panel at (0,3) and are matched by control name, not by
        ' position. A renamed button keeps its old text.
        Dim buttonsPanel = TryCast(pnlTransfer.GetControlFromPosition(0, 3), Panel)
        If buttonsPanel Is Nothing Then Exit Sub
        For Each buton As Control In buttonsPanel.Controls
            Select Case buton.Name
                Case "btnTransferDegerlendir"
                    buton.Text = D(12)
                Case "btnTransferOnceki"
                    buton.Text = D(82)
                Case "btnTransferSonraki"
                    buton.Text = D(83)
                Case "btnTransferAnahtarAta"
                    buton.Text = D(89)
                Case "btnTransferFormSirasi"
                    buton.Text = D(79)
            End Select
        Next
    End Sub

    Private Sub SabitlerDiliAnindaYenile()
        Dim sabitlerFormu = TryCast(currentChild, frmSabitlerModernOnizleme)
        If sabitlerFormu Is Nothing OrElse sabitlerFormu.IsDisposed Then Exit Sub
        sabitlerFormu.DiliYenile()
    End Sub

    ''' <summary>
    ''' Any sender other than the Turkish or English button falls through to code "003".
    ''' </summary>
    Private Sub DilIkonu_Click(sender As Object, e As EventArgs) Handles btnDilTurkce.Click, btnDilIngilizce.Click, btnDilUcuncu.Click
        Dim dilKodu = If(
            ReferenceEquals(sender, btnDilTurkce),
            "001",
            If(ReferenceEquals(sender, btnDilIngilizce), "002", "003")
        )

        DilKoduUygula(dilKodu)
    End Sub

    ''' <summary>
    ''' Public entry point that silently ignores any code other than the three known ones, so
    ''' sinav.ini is never written with an unknown value.
    ''' </summary>
    Public Sub GenelSabitlerDilDegistir(dilKodu As String)
        If dilKodu <> "001" AndAlso dilKodu <> "002" AndAlso dilKodu <> "003" Then Exit Sub

        DilKoduUygula(dilKodu)
    End Sub

    ''' <summary>
    ''' Changes the language in sinav.ini and in memory. Any failure, including the two thrown
    ''' below, ends in the warning box and skips the refresh. Line index 9, the tenth line, holds
    ''' the active language code.
    ''' </summary>
    Private Sub DilKoduUygula(dilKodu As String)
        Try
            Const STR_DIL_SATIRI_INDEX = 9

            Dim iniYolu = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "sinav.ini")

            If Not File.Exists(iniYolu) Then
                Throw New FileNotFoundException("sinav.ini bulunamadi.", iniYolu)
            End If

            ' Encoding.Default is used for both reading and writing, so other lines keep their
            ' byte encoding when the file is rewritten.
            Dim satirlar = File.ReadAllLines(iniYolu, Encoding.Default)

            ' A file with nine or fewer lines is rejected rather than extended, leaving it
            ' unchanged.
            If satirlar.Length < STR_DIL_SATIRI_INDEX + 1 Then
                Throw New InvalidDataException("sinav.ini beklenen 10. dil satirini icermiyor. Dosya degistirilmedi.")
            End If

            Dim aktifDil = satirlar(STR_DIL_SATIRI_INDEX).Trim()

            ' The file is rewritten only when the trimmed stored code differs. The in-memory
            ' reload below runs either way.
            If aktifDil <> dilKodu Then
                satirlar(STR_DIL_SATIRI_INDEX) = dilKodu

                ' Writes the whole file to a side file first, then copies it over sinav.ini with
                ' overwrite. The finally block removes the side file whether the write or the copy
                ' succeeded or threw.
                Dim geciciDosya As String = iniYolu & ".dilgecici"
                Try
                    File.WriteAllLines(geciciDosya, satirlar, Encoding.Default)
                    File.Copy(geciciDosya, iniYolu, True)
                Finally
                    If File.Exists(geciciDosya) Then
                        File.Delete(geciciDosya)
                    End If
                End Try
            End If

            ' The dictionary is cleared before OtomatikDilleriYukle so texts from the previous
            ' language cannot remain. DiliUygula then runs on the fresh dictionary.
            KullanilanDil = dilKodu
            dilSozlugu.Clear()
            OtomatikDilleriYukle()
            DiliUygula()

            ' Each helper checks its own page or form type, so together they update exactly the
            ' current screen.
            SabitlerDiliAnindaYenile()
            KonuMaddeDiliAnindaYenile()
            DegerlendirmeDiliAnindaYenile()
            ListelerDiliAnindaYenile()
            IslemlerDiliAnindaYenile()
            KodBilgiVeSinavSilDiliAnindaYenile()
            OptikFormDiliAnindaYenile()
            ListeTasarimDiliAnindaYenile()
            OgrenciDiliAnindaYenile()

        Catch ex As Exception
            ' GetBaseException shows the innermost error message rather than a wrapper's.
            MessageBox.Show(ex.GetBaseException().Message, D(9), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the settings dialog modally and disposes it afterwards. Language, per-screen texts,
    ''' theme and icon set are then reloaded unconditionally, whatever was changed in the dialog,
    ''' and in that order.
    ''' </summary>
    Private Sub btnGenelSabitler_Click(sender As Object, e As EventArgs) Handles btnGenelSabitler.Click
        Try
            Using formIslem As New GenSabit()
                formIslem.ShowDialog(Me)
            End Using

            dilSozlugu.Clear()
            OtomatikDilleriYukle()
            DiliUygula()

            SabitlerDiliAnindaYenile()
            KonuMaddeDiliAnindaYenile()
            DegerlendirmeDiliAnindaYenile()
            ListelerDiliAnindaYenile()
            IslemlerDiliAnindaYenile()
            KodBilgiVeSinavSilDiliAnindaYenile()
            OptikFormDiliAnindaYenile()
            ListeTasarimDiliAnindaYenile()
            OgrenciDiliAnindaYenile()

            TemaAyarlariYukle()
            IkonTakiminiUygula()
        Catch ex As Exception
            MessageBox.Show(ex.GetBaseException().Message, D(9), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnAnaSayfa_Click(sender As Object, e As EventArgs) Handles btnAnaSayfa.Click
        AktifSinavSec()
    End Sub

    ''' <summary>
    ''' Does nothing if the operations panel is already shown. It also stops when CloseCurrentChild
    ''' returns False, leaving the current screen in place.
    ''' </summary>
    Private Sub btnOrnek_Click(sender As Object, e As EventArgs) Handles btnOrnek.Click
        If currentPage = "islemler" Then Exit Sub
        If Not CloseCurrentChild() Then Exit Sub

        HideTransfer()
        temaSaat.Stop()

        pnlWelcome.Visible = False
        grpOrnek.Visible = False
        currentPage = "islemler"
        lblTitle.Text = D(285)
        lblSubtitle.Text = String.Empty
        SelectMenu(btnOrnek)

        ' The name must stay "pnlIslemlerV48" for IslemlerDiliAnindaYenile to find the panel. The
        ' grid is 2 columns by 5 rows: a 52 px header, three 122 px card rows and a filler row
        ' taking the rest. FixedSize means adding a control outside those cells throws.
        Dim islemlerPaneli As New TableLayoutPanel() With {
            .Name = "pnlIslemlerV48",
            .Dock = DockStyle.Fill,
            .BackColor = Color.FromArgb(245, 248, 252),
            .Padding = New Padding(22, 18, 22, 12),
            .ColumnCount = 2,
            .RowCount = 5,
            .AutoScroll = True,
            .GrowStyle = TableLayoutPanelGrowStyle.FixedSize
        }

        islemlerPaneli.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        islemlerPaneli.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        islemlerPaneli.RowStyles.Add(New RowStyle(SizeType.Absolute, 52.0!))
        islemlerPaneli.RowStyles.Add(New RowStyle(SizeType.Absolute, 122.0!))
        islemlerPaneli.RowStyles.Add(New RowStyle(SizeType.Absolute, 122.0!))
        islemlerPaneli.RowStyles.Add(New RowStyle(SizeType.Absolute, 122.0!))
        islemlerPaneli.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))

        Dim baslik As New Label() With {
            .Text = D(285),
            .Dock = DockStyle.Fill,
            .Font = New Font("Segoe UI", 20.0!, FontStyle.Bold),
            .ForeColor = Color.FromArgb(32, 52, 78),
            .TextAlign = ContentAlignment.MiddleLeft,
            .AutoEllipsis = True
        }


        ' The title takes the remaining width and the close button gets a fixed 48 px column.
        Dim baslikPanel As New TableLayoutPanel() With {
            .Name = "tlpIslemlerBaslikV120",
            .Dock = DockStyle.Fill,
            .ColumnCount = 2,
            .RowCount = 1,
            .Margin = New Padding(0),
            .Padding = New Padding(0)
        }
        baslikPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        baslikPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 48.0!))
        baslikPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        baslikPanel.Controls.Add(baslik, 0, 0)

        Dim kapatButonu As New Button() With {
            .Name = "btnIslemlerKapatV120",
            .Text = "×",
            .Size = New Size(40, 40),
            .Anchor = AnchorStyles.None,
            .Margin = New Padding(0),
            .FlatStyle = FlatStyle.Flat,
            .BackColor = Color.FromArgb(230, 235, 242),
            .ForeColor = Color.FromArgb(80, 91, 106),
            .Font = New Font("Segoe UI", 18.0!, FontStyle.Regular),
            .TextAlign = ContentAlignment.MiddleCenter,
            .UseVisualStyleBackColor = False,
            .Cursor = Cursors.Hand,
            .AccessibleName = D(108),
            .AccessibleDescription = D(108),
            .TabStop = True
        }
        kapatButonu.FlatAppearance.BorderSize = 1
        kapatButonu.FlatAppearance.BorderColor = Color.FromArgb(215, 224, 235)
        kapatButonu.FlatAppearance.MouseOverBackColor = Color.FromArgb(255, 225, 225)
        kapatButonu.FlatAppearance.MouseDownBackColor = Color.FromArgb(255, 202, 202)
        ' One ToolTip is created lazily and reused for every rebuild, and the language refresh
        ' retargets its text.
        If islemlerKapatIpucu Is Nothing Then islemlerKapatIpucu = New ToolTip()

        islemlerKapatIpucu.SetToolTip(kapatButonu, D(108))

        AddHandler kapatButonu.Click, AddressOf IslemlerKapat_Click
        baslikPanel.Controls.Add(kapatButonu, 1, 0)


        ' Ortak baslik standardi: yazi/arka plan kullanimi ayni temaya gore guncellenir.
        islemlerBaslikTemasi = GenelSinavBaslikStandardi.Bagla(baslikPanel, baslik)
        ' Applies the current theme at once. The stored delegate lets YeniBaslikTemalariniYenile
        ' reapply colours later.
        islemlerBaslikTemasi(temaArka, temaYazi)

        islemlerPaneli.Controls.Add(baslikPanel, 0, 0)
        islemlerPaneli.SetColumnSpan(baslikPanel, 2)

        ' Five cards fill cells (0,1) through (0,3), and cell (1,3) stays empty. Each card's click
        ' handler opens its screen.
        islemlerPaneli.Controls.Add(YeniIslemKarti(D(3), "code", Color.FromArgb(13, 110, 253), AddressOf KodBilgiAc), 0, 1)
        islemlerPaneli.Controls.Add(YeniIslemKarti(D(20), "form", Color.FromArgb(13, 110, 253), AddressOf OptikIslemlerAc), 1, 1)
        islemlerPaneli.Controls.Add(YeniIslemKarti(D(6), "delete", Color.FromArgb(220, 53, 69), AddressOf SinavSilAc), 0, 2)
        islemlerPaneli.Controls.Add(YeniIslemKarti(D(31), "list", Color.FromArgb(13, 110, 253), AddressOf ListeTasarimAc), 1, 2)
        islemlerPaneli.Controls.Add(YeniIslemKarti(D(288), "database", Color.FromArgb(108, 117, 125), AddressOf EskiVtAktarAc), 0, 3)

        ' BringToFront keeps the new panel above other pnlHost children, and the top bar is hidden
        ' while it is shown.
        pnlHost.Controls.Add(islemlerPaneli)
        islemlerPaneli.BringToFront()
        pnlTop.Visible = False
    End Sub

    Private Sub IslemlerKapat_Click(sender As Object, e As EventArgs)
        ' Sadece kullanıcı işlemler ekranındayken X'e bastığında karşılamaya döner.
        If currentPage <> "islemler" Then Exit Sub

        ShowWelcome()
    End Sub

    ''' <summary>
    ''' Builds a flat white card button with its icon above its caption. The supplied handler is
    ''' attached directly, so the button raises it with itself as sender.
    ''' </summary>
    Private Function YeniIslemKarti(yazi As String, ikon As String, vurgu As Color, tiklama As EventHandler) As Button
        Dim dugme = New Button()
        dugme.Text = yazi
        dugme.Dock = DockStyle.Fill
        dugme.Margin = New Padding(6)
        dugme.Padding = New Padding(6, 9, 6, 8)
        dugme.FlatStyle = FlatStyle.Flat
        dugme.BackColor = Color.White
        dugme.ForeColor = Color.FromArgb(37, 52, 70)
        dugme.Font = New Font("Segoe UI", 10.5!, FontStyle.Bold)
        dugme.UseVisualStyleBackColor = False
        dugme.TextImageRelation = TextImageRelation.ImageAboveText
        dugme.ImageAlign = ContentAlignment.MiddleCenter
        dugme.TextAlign = ContentAlignment.MiddleCenter
        dugme.Image = IslemKartResmi(ikon, vurgu)
        dugme.AutoEllipsis = True
        dugme.Cursor = Cursors.Hand

        With dugme
            .FlatAppearance.BorderSize = 1
            .FlatAppearance.BorderColor = Color.FromArgb(215, 224, 235)
            .FlatAppearance.MouseOverBackColor = Color.FromArgb(232, 242, 255)
            .FlatAppearance.MouseDownBackColor = Color.FromArgb(212, 230, 253)
        End With

        AddHandler dugme.Click, tiklama
        Return dugme
    End Function

    ''' <summary>
    ''' Draws a 44x44 transparent, antialiased outline icon with round caps and joins in the accent
    ''' colour. Each call returns a new bitmap that the caller owns. An unknown kind draws a plain
    ''' circle.
    ''' </summary>
    Private Shared Function IslemKartResmi(tur As String, renk As Color) As Bitmap
        Const STR_ISLEM_IMG_SIZE = 44
        Const STR_ISLEM_IMG_PEN_WIDTH = 2.8F

        Dim resim As New Bitmap(STR_ISLEM_IMG_SIZE, STR_ISLEM_IMG_SIZE)

        Using g = Graphics.FromImage(resim)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.Clear(Color.Transparent)

            Using kalem As New Pen(renk, STR_ISLEM_IMG_PEN_WIDTH)
                kalem.StartCap = Drawing2D.LineCap.Round
                kalem.EndCap = Drawing2D.LineCap.Round
                kalem.LineJoin = Drawing2D.LineJoin.Round
                Select Case tur
                    Case "code"
                        g.DrawLines(kalem, {New Point(16, 12), New Point(7, 22), New Point(16, 32)})
                        g.DrawLines(kalem, {New Point(28, 12), New Point(37, 22), New Point(28, 32)})
                        g.DrawLine(kalem, 25, 9, 19, 35)
                    Case "form"
                        g.DrawRectangle(kalem, 10, 6, 24, 32)
                        g.DrawLine(kalem, 16, 14, 28, 14)
                        g.DrawRectangle(kalem, 16, 20, 5, 5)
                        g.DrawLine(kalem, 25, 22, 29, 22)
                        g.DrawLine(kalem, 16, 31, 28, 31)
                    Case "delete"
                        g.DrawRectangle(kalem, 14, 14, 16, 23)
                        g.DrawLine(kalem, 10, 11, 34, 11)
                        g.DrawLine(kalem, 18, 7, 26, 7)
                        g.DrawLine(kalem, 19, 19, 19, 31)
                        g.DrawLine(kalem, 25, 19, 25, 31)
                    Case "list"
                        ' The row variable takes the values 12, 22 and 32, giving three
                        ' box-and-line pairs spaced 10 px apart.
                        For satir = 12 To 32 Step 10
                            g.DrawRectangle(kalem, 7, satir, 5, 5)
                            g.DrawLine(kalem, 18, satir + 2, 36, satir + 2)
                        Next
                    Case "database"
                        g.DrawEllipse(kalem, 9, 8, 26, 10)
                        ' GDI+ angles run clockwise with y pointing down, so 0 to 180 degrees
                        ' draws the lower half of each ellipse. That gives two curved bands below
                        ' the full top ellipse.
                        g.DrawArc(kalem, 9, 16, 26, 10, 0, 180)
                        g.DrawArc(kalem, 9, 27, 26, 10, 0, 180)
                        g.DrawLine(kalem, 9, 13, 9, 32)
                        g.DrawLine(kalem, 35, 13, 35, 32)
                    Case Else
                        g.DrawEllipse(kalem, 9, 9, 26, 26)
                End Select
            End Using
        End Using

        Return resim
    End Function

    Private Sub EskiVtAktarAc(sender As Object, e As EventArgs)
        ' The dialog gets a lookup function that calls D with an empty default, plus the current
        ' language code. Its header theme is applied before it is shown modally, and Using
        ' disposes it on close.
        Using frm As New frmEskiVtAktarModern(Function(k) D(k, String.Empty), KullanilanDil)
            frm.BaslikTemasiniYenile(temaArka, temaYazi)
            frm.ShowDialog(Me)
        End Using
    End Sub

End Class
