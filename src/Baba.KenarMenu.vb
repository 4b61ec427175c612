' Builds the left sidebar menu at startup and handles the buttons added to it. The constructor
' inserts extra rows into the tlpMenu table one at a time. Each insertion copies the row styles,
' moves the controls below the insertion point down one row and rebuilds the styles with a new
' fixed-height row. The order matters because some steps use fixed row numbers that earlier
' insertions have already shifted. Once the rows are in place, the menu height is summed for
' scrolling, icons are chosen from Gorunum.ini, and the click handlers either embed child forms
' into pnlHost or start an external program.
Imports System.ComponentModel
Imports System.IO

Partial Public Class Baba
    Inherits Form

    Private ReadOnly lisansGunTimer As New Timer
    Private lisansKontroluTamam As Boolean = False
    Private lisansDogrulandi As Boolean = False
    ''' <summary>
    ''' Code-to-text table filled by OtomatikDilleriYukle and read by the default lookup built in
    ''' the constructor, which returns an empty string for any code not present.
    ''' </summary>
    Private ReadOnly dilSozlugu As New Dictionary(Of Integer, String)
    Private dilYuklemeMesaji As String = String.Empty
    Private transferAlanBoylari As New List(Of Integer)
    Private transferAlanIsimleri As New List(Of String)
    Private transferGridGuncelleniyor As Boolean = False
    Private transferOrnekSatirIndex As Integer = 0

    ''' <summary>
    ''' Key of the page currently shown in pnlHost; the click handlers compare it so they do not
    ''' reopen the page already showing.
    ''' </summary>
    Private currentPage As String = "welcome"
    Private ReadOnly baseFonts As New Dictionary(Of Control, Single)
    Private temaArka As Color = Color.FromArgb(238, 245, 253)
    Private temaYazi As Color = Color.Black
    Private ReadOnly temaSaat As New Timer
    Private temaDosyalari() As String = New String() {}
    Private temaIndex As Integer = -1
    Private temaAktif As Boolean = False
    Private temaKlasoru As String = String.Empty
    ''' <summary>
    ''' These buttons are created in code and placed into tlpMenu by the setup methods; for
    ''' btnOgrenciler and btnKodMatik a non-null Parent marks them as already inserted.
    ''' </summary>
    Private ReadOnly btnOgrenciler As New Button With {.Name = "btnOgrenciler"}
    Private ReadOnly btnKonuMadde As New Button With {.Name = "btnKonuMadde"}
    Private ReadOnly btnKodMatik As New Button With {.Name = "btnKodMatik"}
    Private ReadOnly eksikKitapcikSatirlari As New Dictionary(Of Integer, String)
    Private gecstr As String = String.Empty

    ''' <summary>
    ''' The optional resolver lets a caller supply the code-to-text lookup; when it is Nothing, the
    ''' local dictionary is loaded and wrapped instead. The same function is handed to
    ''' GenelSinavOgrenciDil so both use one lookup.
    ''' </summary>
    Public Sub New(Optional dilCozumleyici As Func(Of Integer, String) = Nothing)
        InitializeComponent()
        GenelSinavOptikDbV106.Hazirla()

        If dilCozumleyici Is Nothing Then
            OtomatikDilleriYukle()
            dilGetir = Function(kod As Integer) As String
                           Return If(dilSozlugu.ContainsKey(kod), dilSozlugu(kod), String.Empty)
                       End Function
        Else
            dilGetir = dilCozumleyici
        End If
        GenelSinavOgrenciDil.Cozumleyici = dilGetir

        ' Each of the next five calls inserts a row into tlpMenu and shifts the rows beneath it,
        ' so their order fixes the final menu. OgrenciMenusunuKur and KonuDugmesiniKur use
        ' hard-coded rows 8 and 5, while the others find their row from an existing button with
        ' GetRow.
        OgrenciMenusunuKur()
        ListeDugmesiniDegerlendirmeAltinaTasi()
        KonuDugmesiniKur()
        DilBayraklariniAltaTasi()
        KodMatikDugmesiniKur()
        DiliUygula()
        SidebarExitYenile()
        IkonTakiminiUygula()
        ' Must follow all row insertions, since it sums the row heights that exist at that moment.
        SidebarKaydirmayiKur()
        WindowState = FormWindowState.Maximized
        RememberFonts(Me)
        LisansBilgiPaneliniKur()
        AddHandler lisansGunTimer.Tick, AddressOf bq
        ' 3,600,000 ms gives one hour between ticks.
        lisansGunTimer.Interval = 3600000
        lisansGunTimer.Start()
        ShowWelcome()
        TemaAyarlariYukle()
        ' Several Shown handlers are attached and they run in the order added, so the exit refresh
        ' happens before Baba_IlkAcilis and the first layout pass.
        AddHandler Shown, Sub()
                              SidebarExitYenile()
                          End Sub
        AddHandler Shown, AddressOf Baba_IlkAcilis
        AddHandler Shown, AddressOf Baba_LayoutChanged
        ' Resize reuses the layout handler, so layout is recomputed on every size change as well
        ' as on first show.
        AddHandler Resize, AddressOf Baba_LayoutChanged
    End Sub

    ''' <summary>
    ''' Inserts a 54-pixel row at fixed index 5 for the topic analysis button. Example: with 12
    ''' styles, controls in rows 5–11 move to 6–12, the new style lands before the old style 5, and
    ''' RowCount becomes 13.
    ''' </summary>
    Private Sub KonuDugmesiniKur()
        tlpMenu.SuspendLayout()
        Try
            ' Snapshot of the current styles, taken before RowStyles is cleared and rebuilt below.
            Dim dis As New List(Of RowStyle)
            For Each stil As RowStyle In tlpMenu.RowStyles
                dis.Add(New RowStyle(stil.SizeType, stil.Height))
            Next
            ' ToArray takes a copy so the SetRow calls do not disturb the enumeration.
            For Each ctrl As Control In tlpMenu.Controls.Cast(Of Control).ToArray()
                Dim r As Integer = tlpMenu.GetRow(ctrl)
                If r >= 5 Then
                    tlpMenu.SetRow(ctrl, r + 1)
                End If
            Next
            tlpMenu.RowStyles.Clear()
            ' The loop runs to dis.Count inclusive, so the new row can still be appended when the
            ' insertion index equals the old style count; with fewer than 5 styles no new style is
            ' added, though RowCount still grows by one.
            For index As Integer = 0 To dis.Count
                If index = 5 Then
                    tlpMenu.RowStyles.Add(New RowStyle(SizeType.Absolute, 54))
                End If
                If index < dis.Count Then
                    tlpMenu.RowStyles.Add(dis(index))
                End If
            Next
            tlpMenu.RowCount = dis.Count + 1

            With btnKonuMadde
                .Dock = DockStyle.Fill
                .Margin = New Padding(0, 5, 0, 5)
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 0
                .BackColor = Color.FromArgb(30, 59, 100)
                .ForeColor = Color.White
                .Font = New Font("Segoe UI", 11, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Cursor = Cursors.Hand
                .Text = "  " & D(286, "Konu Madde Analizi")
            End With
            tlpMenu.Controls.Add(btnKonuMadde, 0, 5)
            AddHandler btnKonuMadde.Click, AddressOf btnKonuMadde_Click
        Finally
            tlpMenu.ResumeLayout(True)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the three language buttons into a new three-column panel that sits in its own 48-pixel
    ''' row directly above btnGenelSabitler. An existing pnlDillerAlt makes a second call do
    ''' nothing, and nothing happens if btnGenelSabitler has no row.
    ''' </summary>
    Private Sub DilBayraklariniAltaTasi()
        If pnlDillerAlt IsNot Nothing Then Return
        Dim dilDugmeleri As Button() = {btnDilTurkce, btnDilIngilizce, btnDilUcuncu}
        Dim dilAnchor As AnchorStyles() = {AnchorStyles.Left, AnchorStyles.None, AnchorStyles.Right}
        Dim dilSatir As Integer = tlpMenu.GetRow(btnGenelSabitler)
        If dilSatir < 0 Then Return

        tlpMenu.SuspendLayout()
        Try
            Dim dis As New List(Of RowStyle)
            For Each stil As RowStyle In tlpMenu.RowStyles
                dis.Add(New RowStyle(stil.SizeType, stil.Height))
            Next
            For Each ctrl As Control In tlpMenu.Controls.Cast(Of Control).ToArray()
                ' Controls at or below the target row, btnGenelSabitler included, slide down one
                ' row, which frees dilSatir for the panel.
                If tlpMenu.GetRow(ctrl) >= dilSatir Then
                    tlpMenu.SetRow(ctrl, tlpMenu.GetRow(ctrl) + 1)
                End If
            Next
            tlpMenu.RowStyles.Clear()
            For index As Integer = 0 To dis.Count
                If index = dilSatir Then
                    tlpMenu.RowStyles.Add(New RowStyle(SizeType.Absolute, 48))
                End If
                If index < dis.Count Then
                    tlpMenu.RowStyles.Add(dis(index))
                End If
            Next
            tlpMenu.RowCount = dis.Count + 1

            pnlDillerAlt = New TableLayoutPanel With {
                .Name = "pnlDillerAlt",
                .Dock = DockStyle.Fill,
                .ColumnCount = 3,
                .RowCount = 1,
                .BackColor = Color.Transparent,
                .Margin = New Padding(0),
                .Padding = New Padding(0)
            }
            ' The middle column takes the spare 0.0001 so the three percentages total exactly 100.
            pnlDillerAlt.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3333!))
            pnlDillerAlt.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3334!))
            pnlDillerAlt.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3333!))
            pnlDillerAlt.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            tlpMenu.Controls.Add(pnlDillerAlt, 0, dilSatir)

            For i As Integer = 0 To dilDugmeleri.Length - 1
                Dim dugme As Button = dilDugmeleri(i)
                Dim eskiEbeveyn As Control = dugme.Parent
                ' The button is detached from its previous container before it is added to the
                ' panel.
                If eskiEbeveyn IsNot Nothing Then eskiEbeveyn.Controls.Remove(dugme)
                dugme.Dock = DockStyle.None
                ' Text is cleared and the size fixed so only the flag image shows; the Left, None
                ' and Right anchors pin the first flag to the left edge, centre the second and pin
                ' the third to the right.
                dugme.Size = New Size(54, 38)
                dugme.Margin = New Padding(0)
                dugme.Padding = New Padding(0)
                dugme.Text = String.Empty
                dugme.TextImageRelation = TextImageRelation.Overlay
                dugme.ImageAlign = ContentAlignment.MiddleCenter
                dugme.Anchor = dilAnchor(i)
                pnlDillerAlt.Controls.Add(dugme, i, 0)
            Next
        Finally
            tlpMenu.ResumeLayout(True)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the KodMatik launcher in a 62-pixel row directly below btnOptik. The Parent check makes
    ''' repeat calls do nothing. If btnOptik is not in the table, GetRow gives -1, the row works out
    ''' to 0 and the method returns.
    ''' </summary>
    Private Sub KodMatikDugmesiniKur()
        If btnKodMatik.Parent IsNot Nothing Then Return
        Dim kodMatikSatir As Integer = tlpMenu.GetRow(btnOptik) + 1
        If kodMatikSatir <= 0 Then Return

        tlpMenu.SuspendLayout()
        Try
            Dim dis As New List(Of RowStyle)
            For Each stil As RowStyle In tlpMenu.RowStyles
                dis.Add(New RowStyle(stil.SizeType, stil.Height))
            Next
            For Each ctrl As Control In tlpMenu.Controls.Cast(Of Control).ToArray()
                If tlpMenu.GetRow(ctrl) >= kodMatikSatir Then
                    tlpMenu.SetRow(ctrl, tlpMenu.GetRow(ctrl) + 1)
                End If
            Next
            tlpMenu.RowStyles.Clear()
            For index As Integer = 0 To dis.Count
                If index = kodMatikSatir Then
                    tlpMenu.RowStyles.Add(New RowStyle(SizeType.Absolute, 62))
                End If
                If index < dis.Count Then
                    tlpMenu.RowStyles.Add(dis(index))
                End If
            Next
            tlpMenu.RowCount = dis.Count + 1

            With btnKodMatik
                .Dock = DockStyle.Fill
                .Margin = New Padding(0, 5, 0, 5)
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 0
                .BackColor = Color.FromArgb(30, 59, 100)
                .ForeColor = Color.White
                .Font = New Font("Segoe UI", 11, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Cursor = Cursors.Hand
                .Text = "  KodMatik"
            End With
            tlpMenu.Controls.Add(btnKodMatik, 0, kodMatikSatir)
            AddHandler btnKodMatik.Click, AddressOf btnKodMatik_Click
        Finally
            tlpMenu.ResumeLayout(True)
        End Try
    End Sub

    ''' <summary>
    ''' The menu keeps a fixed height while docked at the top of the scrolling sidebar, so a window
    ''' shorter than the menu shows a scrollbar instead of squeezing the rows.
    ''' </summary>
    Private Sub SidebarKaydirmayiKur()
        pnlSidebar.AutoScroll = True
        tlpMenu.Dock = DockStyle.Top
        tlpMenu.AutoSize = False
        SidebarMenuYuksekliginiAyarla()
    End Sub

    ''' <summary>
    ''' Totals the absolute row heights into the menu height. Percent rows are first turned into
    ''' zero-height absolute rows, so they add nothing and cannot stretch; AutoSize rows are not
    ''' counted. Example: rows of 62, 54 and 48 plus one percent row total 164, which becomes a
    ''' height of 168 with the 4-pixel margin.
    ''' </summary>
    Private Sub SidebarMenuYuksekliginiAyarla()
        Dim yukseklik As Single = 0
        For Each satirStili As RowStyle In tlpMenu.RowStyles
            If satirStili.SizeType = SizeType.Percent Then
                satirStili.SizeType = SizeType.Absolute
                satirStili.Height = 0
            End If
            If satirStili.SizeType = SizeType.Absolute Then yukseklik += satirStili.Height
        Next
        tlpMenu.Height = CInt(Math.Ceiling(yukseklik)) + 4
    End Sub


    ''' <summary>
    ''' Shows the icon of an executable in the application folder on a button. A missing file leaves
    ''' the button unchanged, and a failed extraction is only written to the debug output. The icon
    ''' and the bitmap are both disposed as soon as IkonAta returns.
    ''' </summary>
    Private Sub HariciExeIkonunuYukle(dugme As Button, exeAdi As String)
        Dim yol As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exeAdi)
        If Not File.Exists(yol) Then Return
        Try
            Using ikon As Icon = Icon.ExtractAssociatedIcon(yol)
                If ikon Is Nothing Then Return
                Using bmp As Bitmap = ikon.ToBitmap()
                    IkonAta(dugme, bmp)
                End Using
            End Using
        Catch ex As Exception
            Debug.WriteLine(exeAdi & " ikonu okunamadi: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Runs after either icon set, so these two buttons show the external programs' own icons
    ''' whenever the executables are present.
    ''' </summary>
    Private Sub HariciProgramIkonlariniYukle()
        HariciExeIkonunuYukle(btnSekOku, "SekOku.exe")
        HariciExeIkonunuYukle(btnKodMatik, "Kodmatik.exe")
    End Sub

    ''' <summary>
    ''' Starts Kodmatik.exe from the application folder through the shell, with that folder as the
    ''' working directory. A missing file gives a warning and a start failure gives an error box;
    ''' the form itself is left as it was.
    ''' </summary>
    Private Sub btnKodMatik_Click(sender As Object, e As EventArgs)
        Dim programYolu As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Kodmatik.exe")
        If Not File.Exists(programYolu) Then
            MessageBox.Show("Kodmatik.exe - " & D(158, "Dosya bulunamadı") & vbCrLf & programYolu,
                            D(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Try
            Dim psi As New ProcessStartInfo(programYolu) With {
                .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory,
                .UseShellExecute = True
            }
            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("Kodmatik.exe: " & ex.Message, D(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the topic analysis form inside pnlHost. It needs a selected exam, does nothing when
    ''' that page is already open, and stops if CloseCurrentChild reports that the old child could
    ''' not be closed. The exam number is read before the old child is closed.
    ''' </summary>
    Private Sub btnKonuMadde_Click(sender As Object, e As EventArgs)
        If Not SinavSeciliMi() Then Return
        If currentPage = "konumadde" Then Return
        Dim sinavKodu As String = Convert.ToString(Module1.SinavNo).Trim()
        If Not CloseCurrentChild() Then Return

        Dim childForm As frmKonuMaddeModern = Nothing
        Try
            childForm = New frmKonuMaddeModern(sinavKodu, Function(kod As Integer) D(kod, String.Empty))
            childForm.BaslikTemasiniYenile(temaArka, temaYazi)
            ' A form must stop being top level before it can be added to another control's
            ' collection; the border and size settings let it fill pnlHost.
            childForm.TopLevel = False
            childForm.FormBorderStyle = FormBorderStyle.None
            childForm.WindowState = FormWindowState.Normal
            childForm.MinimumSize = Size.Empty
            childForm.Dock = DockStyle.Fill

            ' The transfer view, sample group, theme timer and welcome panel are all put away
            ' before the child is added, so none of them stays over or behind it.
            HideTransfer()
            grpOrnek.Visible = False
            temaSaat.Stop()
            pnlWelcome.Visible = False
            pnlHost.Controls.Add(childForm)
            childForm.BringToFront()

            currentChild = childForm
            currentPage = "konumadde"
            pnlTop.Visible = False

            ' The host handles the closing of the embedded form through EmbeddedChild_FormClosed.
            AddHandler childForm.FormClosed, AddressOf EmbeddedChild_FormClosed
            lblTitle.Text = D(286, "Konu Madde Analizi")
            lblSubtitle.Text = sinavKodu


            SelectMenu(btnKonuMadde)
            childForm.Show()
        Catch ex As Exception
            ' On any failure the partly built child is removed and disposed and the welcome page
            ' restored, so pnlHost does not keep it.
            If childForm IsNot Nothing Then
                pnlHost.Controls.Remove(childForm)
                childForm.Dispose()
            End If
            ShowWelcome()
            MessageBox.Show(ex.GetBaseException().Message, D(286, "Konu Madde Analizi"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts the student button at fixed row 8. Controls at row 9 and below move down one row.
    ''' The style at index 8 is replaced by a 55-pixel row followed by a 100 percent row, so the
    ''' style count grows by one. RowCount is set to 14 directly, and the Parent check stops a
    ''' second insertion.
    ''' </summary>
    Private Sub OgrenciMenusunuKur()
        If btnOgrenciler.Parent IsNot Nothing Then Return

        tlpMenu.SuspendLayout()
        Try
            Dim eskiControls As Control() = tlpMenu.Controls.Cast(Of Control).ToArray()
            For Each ctrl As Control In eskiControls
                Dim r As Integer = tlpMenu.GetRow(ctrl)
                If r >= 9 Then
                    tlpMenu.SetRow(ctrl, r + 1)
                End If
            Next
            Dim oncekiStiller As New List(Of RowStyle)
            For Each stil As RowStyle In tlpMenu.RowStyles
                oncekiStiller.Add(New RowStyle(stil.SizeType, stil.Height))
            Next
            tlpMenu.RowStyles.Clear()
            For index As Integer = 0 To oncekiStiller.Count - 1
                If index = 8 Then
                    tlpMenu.RowStyles.Add(New RowStyle(SizeType.Absolute, 55))
                    tlpMenu.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
                Else
                    tlpMenu.RowStyles.Add(oncekiStiller(index))
                End If
            Next
            tlpMenu.RowCount = 14

            btnOgrenciler.Dock = DockStyle.Fill
            btnOgrenciler.Margin = New Padding(0, 5, 0, 5)
            btnOgrenciler.FlatStyle = FlatStyle.Flat
            btnOgrenciler.FlatAppearance.BorderSize = 0
            btnOgrenciler.BackColor = Color.FromArgb(30, 59, 100)
            btnOgrenciler.ForeColor = Color.White
            btnOgrenciler.Font = New Font("Segoe UI", 11, FontStyle.Bold)
            btnOgrenciler.TextAlign = ContentAlignment.MiddleLeft
            btnOgrenciler.Cursor = Cursors.Hand

            tlpMenu.Controls.Add(btnOgrenciler, 0, 8)
            AddHandler btnOgrenciler.Click, AddressOf btnOgrenciler_Click
        Finally
            tlpMenu.ResumeLayout(True)
        End Try
    End Sub

    ''' <summary>
    ''' Hides btnOptik and collapses its row to zero height, but only when that row has an absolute
    ''' size; percent or auto rows keep their size.
    ''' </summary>
    Private Sub OptikSidebarGizle()
        Dim optikSatir As Integer = tlpMenu.GetRow(btnOptik)
        btnOptik.Visible = False
        If optikSatir >= 0 AndAlso optikSatir < tlpMenu.RowStyles.Count Then
            If tlpMenu.RowStyles(optikSatir).SizeType = SizeType.Absolute Then
                tlpMenu.RowStyles(optikSatir).Height = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves btnOptik up to a new 62-pixel row just below btnTransfer, and returns when btnOptik is
    ''' already at or above that row. Example: btnTransfer at row 3 and btnOptik at row 7 give
    ''' target 4. Other controls from row 4 shift to 5 and beyond, the new style goes in at index 4,
    ''' and btnOptik's old style, now at index 8, becomes an empty zero-height row.
    ''' </summary>
    Private Sub ListeDugmesiniDegerlendirmeAltinaTasi()
        Dim optikSatir As Integer = tlpMenu.GetRow(btnOptik)
        Dim hedefSatir As Integer = tlpMenu.GetRow(btnTransfer) + 1
        If optikSatir <= hedefSatir OrElse hedefSatir < 0 Then Return

        tlpMenu.SuspendLayout()
        Try
            Dim dis As New List(Of RowStyle)
            For Each stil As RowStyle In tlpMenu.RowStyles
                dis.Add(New RowStyle(stil.SizeType, stil.Height))
            Next
            For Each ctrl As Control In tlpMenu.Controls.Cast(Of Control).ToArray()
                ' btnOptik is skipped here because it is placed directly at the target row once
                ' the styles are rebuilt.
                If ctrl Is btnOptik Then Continue For
                If tlpMenu.GetRow(ctrl) >= hedefSatir Then
                    tlpMenu.SetRow(ctrl, tlpMenu.GetRow(ctrl) + 1)
                End If
            Next
            tlpMenu.RowStyles.Clear()
            For index As Integer = 0 To dis.Count
                If index = hedefSatir Then
                    tlpMenu.RowStyles.Add(New RowStyle(SizeType.Absolute, 62))
                End If
                If index < dis.Count Then
                    Dim stil As RowStyle = dis(index)
                    If index = optikSatir Then stil = New RowStyle(SizeType.Absolute, 0)
                    tlpMenu.RowStyles.Add(stil)
                End If
            Next
            tlpMenu.RowCount = dis.Count + 1
            tlpMenu.SetRow(btnOptik, hedefSatir)
        Finally
            tlpMenu.ResumeLayout(True)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same embedding sequence as the topic analysis handler but has no exam check and
    ''' no subtitle; the child also receives the lookup function through DilCozumleyiciAyarla.
    ''' </summary>
    Private Sub btnOgrenciler_Click(sender As Object, e As EventArgs)
        If currentPage = "ogrenciler" Then Return
        If Not CloseCurrentChild() Then Return

        Dim childForm As frmOgrencilerModern = Nothing
        Try
            childForm = New frmOgrencilerModern()
            childForm.BaslikTemasiniYenile(temaArka, temaYazi)
            childForm.DilCozumleyiciAyarla(Function(k As Integer) D(k, String.Empty))
            childForm.TopLevel = False
            childForm.FormBorderStyle = FormBorderStyle.None
            childForm.WindowState = FormWindowState.Normal
            childForm.MinimumSize = Size.Empty
            childForm.Dock = DockStyle.Fill

            HideTransfer()
            grpOrnek.Visible = False
            temaSaat.Stop()
            pnlWelcome.Visible = False
            pnlHost.Controls.Add(childForm)
            childForm.BringToFront()

            currentChild = childForm
            currentPage = "ogrenciler"
            pnlTop.Visible = False

            AddHandler childForm.FormClosed, AddressOf EmbeddedChild_FormClosed
            lblTitle.Text = D(287, "Öğrenci Bilgileri")
            lblSubtitle.Text = String.Empty


            SelectMenu(btnOgrenciler)
            childForm.Show()
        Catch ex As Exception
            If childForm IsNot Nothing Then
                pnlHost.Controls.Remove(childForm)
                childForm.Dispose()
            End If
            ShowWelcome()
            MessageBox.Show(ex.GetBaseException().Message, D(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Chooses the sidebar icon set from Gorunum.ini in the application folder. The first line that
    ''' starts with IkonTakimi= decides: a value ending in Klasik selects the classic set, while a
    ''' missing file, a missing key or a read error keeps the modern set.
    ''' </summary>
    Private Sub IkonTakiminiUygula()
        Dim ayarYolu As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Gorunum.ini")
        Dim varsayilanIkonTakimi As Boolean = True
        Try
            If File.Exists(ayarYolu) Then
                For Each satir As String In File.ReadAllLines(ayarYolu)
                    If satir.Trim.StartsWith("IkonTakimi=", StringComparison.OrdinalIgnoreCase) Then
                        varsayilanIkonTakimi = Not satir.Trim.EndsWith("Klasik", StringComparison.OrdinalIgnoreCase)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Debug.WriteLine("Gorunum ayari okunamadi: " & ex.Message)
        End Try

        ' In the classic branch only btnOrnek and btnKonuMadde get drawn icons, on top of
        ' EskiAnaIkonlariniUygula, and the method returns before the flag images are loaded.
        If Not varsayilanIkonTakimi Then
            btnOrnek.Image = Nothing
            EskiAnaIkonlariniUygula()
            Using bmp As Bitmap = ModernIkonOlustur("operations")
                IkonAta(btnOrnek, bmp)
            End Using
            Using bmp As Bitmap = ModernIkonOlustur("analysis")
                IkonAta(btnKonuMadde, bmp)
            End Using
            HariciProgramIkonlariniYukle()
            Return
        End If

        ' These are parallel arrays: the button at index i gets the icon named at index i, so both
        ' arrays must keep the same length and order.
        Dim dugmeAdlari As Button() = {btnAnaSayfa, btnSabitler, btnKonuMadde, btnSekOku, btnTransfer, btnOgrenciler, btnOrnek, btnOptik, btnKodMatik, btnGenelSabitler, btnKapat}
        Dim ikonAdlari As String() = {"exam", "settings", "analysis", "scan", "check", "students", "operations", "form", "scan", "settings", "exit"}
        For i As Integer = 0 To dugmeAdlari.Length - 1
            Using bmp As Bitmap = ModernIkonOlustur(ikonAdlari(i))
                IkonAta(dugmeAdlari(i), bmp)
            End Using
        Next

        HariciProgramIkonlariniYukle()

        ' Flag images come from the resources of the Ana form under ToolStripButton1.Image to
        ' ToolStripButton3.Image, which map to the Turkish, English and third language buttons in
        ' that order. Each image found is cloned so the button owns its own copy; a missing
        ' resource leaves the button's current image in place.
        Dim dilDuzenleyici As New ComponentResourceManager(GetType(Ana))
        Dim dilDugmeleri As Button() = {btnDilTurkce, btnDilIngilizce, btnDilUcuncu}
        For i As Integer = 1 To 3
            Dim dilGorseli As Image = TryCast(dilDuzenleyici.GetObject("ToolStripButton" & i.ToString() & ".Image"), Image)
            If dilGorseli IsNot Nothing Then dilDugmeleri(i - 1).Image = CType(dilGorseli.Clone(), Image)
        Next
    End Sub

End Class
