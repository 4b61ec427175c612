' Edits program-wide settings. On load it reads sinav.ini into a set of classic designer controls
' and globals, then hides those controls behind a layout built in code, and the new layout copies
' its starting values from them. On save, the modern values are copied back into the classic
' controls, and Command1_Click writes sinav.ini in the same fixed line order that GenSabit_Load
' reads. Those two methods must therefore change together. The icon set choice is kept separately
' in Gorunum.ini, and the question-analysis booklet choice is stored through frmSoruAnaliziModern.
' The menu background colour is picked by clicking a pixel of a palette image, and a theme archive
' can be downloaded either through BackgroundWorker1 or through an async handler that also
' extracts its images.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Drawing.Imaging
Imports System.Net


Friend Class GenSabit
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' When False, moving the mouse over Picture1 previews the pixel under the cursor in Picture2.
	''' A MouseUp sets it True to freeze the choice, and Command2 clears it again. Load starts it as
	''' True, so no preview happens until Command2 is clicked.
	''' </summary>
	Dim Secildi As Boolean
	''' <summary>
	''' Index 0 to 4 of the selected text colour option. It is read from sinav.ini on load and
	''' passed back to Option2_Click by Picture1_MouseUp, so a new background keeps the current text
	''' colour.
	''' </summary>
	Dim EskiIndex As Short
	''' <summary>
	''' Last pixel colour sampled from Picture1. Picture1_MouseUp parses its ToString text into the
	''' three background channel values.
	''' </summary>
	Dim AnaRenk As Object

	' Yeni Eklendi
	Private InternetHatasi As Boolean

    ' ---- Modern görünüm için sadece yeni eklenen kontroller / lokal alanlar ----
    Private ikonGrubu As GroupBox
    ''' <summary>
    ''' Created at runtime by IkonSeciminiKur, which always leaves exactly one of the pair checked.
    ''' IkonSeciminiKaydet writes whichever is checked, and the modern icon ComboBox is seeded from
    ''' this pair and written back into it.
    ''' </summary>
    Private ikonKlasik As RadioButton
    Private ikonModern As RadioButton
    ''' <summary>
    ''' Fill-docked container for the whole modern layout. Its only child is the root table, which
    ''' ModernDiliAnindaYenile reaches as Controls(0) and then walks by cell position.
    ''' </summary>
    Private modernPanel As Panel
    Private modernKurum As TextBox
    Private modernLogo As CheckBox
    Private modernTema As CheckBox
    Private modernTamSayi As CheckBox
    Private modernIsimler As CheckBox
    Private modernDil As ComboBox
    Private modernAnalizKitapcik As ComboBox
    Private modernListe As ComboBox
    Private modernRenk As PictureBox
    Private modernOrnek As Label
    Private modernYazi As ComboBox
    Private modernIkon As ComboBox
    Private modernYardim As Label
    Private modernHex As TextBox
    Private modernPreview As Panel
    ''' <summary>
    ''' Background colour being edited in the modern layout. It is seeded from the stored channels,
    ''' replaced by palette clicks, and copied back into the channel globals on save.
    ''' </summary>
    Private modernSecilenRenk As Color
    ''' <summary>
    ''' Set while ModernDiliAnindaYenile rebuilds ComboBox items, so the SelectedIndexChanged events
    ''' those rebuilds raise do not re-enter ModernDilDegisti.
    ''' </summary>
    Private modernDilGuncelleniyor As Boolean = False

    ''' <summary>
    ''' Adds the classic icon-set radio pair to the form and sets it from Gorunum.ini in the
    ''' application base directory. It must run before ModernEkraniKur, which reads
    ''' ikonKlasik.Checked to seed the modern icon list.
    ''' </summary>
    Private Sub IkonSeciminiKur()
        ikonGrubu = New GroupBox() With {.Text = "Menü ikonları", .Location = New Point(635, 215), .Size = New Size(145, 100)}
        ikonKlasik = New RadioButton() With {.Text = "Klasik", .Location = New Point(10, 25), .AutoSize = True}
        ikonModern = New RadioButton() With {.Text = "Modern", .Location = New Point(10, 56), .AutoSize = True}
        ikonGrubu.Controls.Add(ikonKlasik)
        ikonGrubu.Controls.Add(ikonModern)
        Me.Controls.Add(ikonGrubu)

        ' Modern is used whenever the file or the key is absent, or the file cannot be read.
        Dim aktifIkonTakimi As String = "Modern"
        Dim ayarDosyasi As String = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Gorunum.ini")
        Try
            If System.IO.File.Exists(ayarDosyasi) Then
                For Each satır As String In System.IO.File.ReadAllLines(ayarDosyasi)
                    ' Only the first IkonTakimi= line counts. The value is tested by suffix,
                    ' ignoring case, so IkonTakimi=klasik gives Klasik, while any other value,
                    ' including an empty one, gives Modern.
                    If satır.Trim().StartsWith("IkonTakimi=", StringComparison.OrdinalIgnoreCase) Then
                        aktifIkonTakimi = If(satır.Trim().EndsWith("Klasik", StringComparison.OrdinalIgnoreCase), "Klasik", "Modern")
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ' Read failures are only logged, and the default stays in place.
            Debug.WriteLine(ex.Message)
        End Try
        ikonKlasik.Checked = (aktifIkonTakimi = "Klasik")
        ikonModern.Checked = Not ikonKlasik.Checked
    End Sub

    ''' <summary>
    ''' Overwrites Gorunum.ini with a single IkonTakimi line, so any other lines the file held are
    ''' lost. It exits if the radio pair was never created; exceptions from the write reach the
    ''' caller.
    ''' </summary>
    Private Sub IkonSeciminiKaydet()
        If ikonModern Is Nothing Then Exit Sub

        Dim ayarDosyasi As String = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Gorunum.ini")
        System.IO.File.WriteAllText(ayarDosyasi,
                                    "IkonTakimi=" & If(ikonKlasik.Checked, "Klasik", "Modern") & vbCrLf,
                                    New System.Text.UTF8Encoding(False))
    End Sub

	''' <summary>
	''' Writes sinav.ini line by line and mirrors each value into the shared globals. The line order
	''' is the file format, so it must stay aligned with the LineInput sequence in GenSabit_Load.
	''' Afterwards it saves the icon choice and closes the form. ModernKaydet reaches this method
	''' through the classic controls it has just updated.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		' Output mode truncates any existing file. The relative name resolves against the current
		' directory, which GenSabit_Load sets to the application folder.
		FileOpen(2, "sinav.ini", OpenMode.Output)
		Dim er As Object
		er = 0

		' The first line is a Basla= entry that GenSabit_Load reads and discards. It is always
		' written as 0 here.
		PrintLine(2, "Basla=" & Trim(Str(er)))

		' The second line is Logo= followed by the numeric check state; the loader keeps only the
		' text after the equals sign.
		PrintLine(2, "Logo=" & CStr(CInt(Check1.CheckState)))
        ' Globals are updated together with the file, so the rest of the program sees the new
        ' values without reloading.
        LogoVar = Check1.CheckState
        OzelListe10 = RadioButton1.Checked
        OzelListeKat = RadioButton6.Checked
        IsimlerDosyadan = CheckBox4.CheckState

        ' From here on, lines carry bare values with no key, so only their position identifies
        ' them.
        PrintLine(2, CheckBox2.CheckState)
        TemaKullanilsin = CheckBox2.CheckState
        SilYukle()
        ' Background channels, each between 0 and 255 when picked from a palette pixel; they are
        ' loaded back into ArkaKirmizi, ArkaYesil and ArkaMavi.
        PrintLine(2, ArkaKirmizi)
        PrintLine(2, ArkaYesil)
        PrintLine(2, ArkaMavi)
        Dim sayi As Object
        ' One line is written per checked option. The loader expects exactly one line here, so
        ' every later value shifts if zero or several options are checked.
        For sayi = 0 To 4
            If Option2(sayi).Checked = True Then
                PrintLine(2, sayi)
            End If
        Next
        PrintLine(2, CheckBox1.CheckState)
        TamSayiOlsun = CheckBox1.CheckState
        PrintLine(2, TextBox1.Text)
        KurumAdi = TextBox1.Text
        ' Language codes: RadioButton5 is 001, RadioButton4 is 002, and anything else is 003. The
        ' modern language list uses the same order, with code = index + 1.
        If RadioButton5.Checked = True Then
            KullanilanDil = "001"
        ElseIf RadioButton4.Checked = True Then
            KullanilanDil = "002"
        Else
            KullanilanDil = "003"
        End If
        PrintLine(2, KullanilanDil)

        ' Booleans are written as True or False text, which the loader compares against True after
        ' trimming.
        PrintLine(2, RadioButton1.Checked)
		PrintLine(2, CheckBox4.CheckState)


		' RadioButton2 and RadioButton6 follow as the last two lines. In a file lacking these
		' trailing lines, the Err checks in the loader supply defaults.
		PrintLine(2, RadioButton2.Checked)
		PrintLine(2, RadioButton6.Checked)


        FileClose(2)
        ' Runs only after sinav.ini is closed. An exception here propagates to the caller; for
        ' ModernKaydet that means its message box.
        IkonSeciminiKaydet()
        Me.Close()
	End Sub

	''' <summary>
	''' Hides the prompt and this button and clears Secildi. This turns the hover preview back on,
	''' so a new background colour can be picked from Picture1.
	''' </summary>
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Command2.Visible = False
		Label2.Visible = False
		Secildi = False
	End Sub


	''' <summary>
	''' Reads sinav.ini into the classic controls and globals in the exact order Command1_Click
	''' writes them. It then applies translated captions and finally builds the icon selector and
	''' the modern layout, which copy their initial state from the classic controls.
	''' </summary>
	Private Sub GenSabit_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim t As Object
        Dim er As Object

        ' Under Resume Next, a missing file or an unreadable line leaves defaults and execution
        ' continues. ChDir and ChDrive make the relative sinav.ini name resolve in the application
        ' folder.
        On Error Resume Next
        ChDir(My.Application.Info.DirectoryPath)
		ChDrive(Strings.Left(My.Application.Info.DirectoryPath, 1))
		Secildi = True
		FileOpen(2, FileName:="sinav.ini", Mode:=OpenMode.Input, Access:=OpenAccess.Default, Share:=OpenShare.Default, RecordLength:=-1)


		' Skips the Basla= line, then reads the Logo= line.
		t = LineInput(2)
		t = LineInput(2)

		' Keeps the text after the first equals sign. For Logo=1, InStr gives 5, er is 4, and Mid
		' from position 6 yields 1.
		er = InStr(t, "=") - 1
		t = Mid(t, er + 2)
        Check1.CheckState = Val(t)


		t = LineInput(2)
        CheckBox2.CheckState = Val((t))
        TemaKullanilsin = CheckBox2.CheckState

        t = LineInput(2)
        ArkaKirmizi = Val(t)
        t = LineInput(2)
        ArkaYesil = Val(t)
        t = LineInput(2)
        ArkaMavi = Val(t)
        ' RGB packs the channels in OLE order, with red in the low byte, and
        ' ColorTranslator.FromOle unpacks them, so Picture2 shows the stored background.
        Picture2.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(ArkaKirmizi, ArkaYesil, ArkaMavi))


        t = LineInput(2)

        ' Checking the stored option fires its CheckedChanged handler, which runs Option2_Click
        ' for that index.
        EskiIndex = CShort(Val((t)))
		Option2(EskiIndex).Checked = True
        ' Select Case
        Select Case EskiIndex
            ' OLE colour values with red in the low byte: 16777215 is white, 0 black, 65535
            ' yellow, 16711680 blue and 255 red. This is the same index order the modern preview
            ' uses.
            Case 0
                OnRenk = 16777215
            Case 1
                OnRenk = 0
            Case 2
                OnRenk = 65535
            Case 3
                OnRenk = 16711680
            Case 4
                OnRenk = 255
        End Select

        ' TamSayiOlsun and KurumAdi mirror the checkbox and the text box, so other code sees the
        ' loaded values.
        t = LineInput(2)
		CheckBox1.CheckState = CInt(Val(t))
        TamSayiOlsun = CheckBox1.CheckState
        t = LineInput(2)
		TextBox1.Text = t
        KurumAdi = t

        t = ""
		t = LineInput(2)
        ' When DilAnadan is True, the language already in KullanilanDil is kept and this line is
        ' ignored. The flag is then cleared, so the next load reads the file again. An empty line
        ' falls back to 001.
        If DilAnadan = True Then
        Else
            KullanilanDil = "001"
            If t <> "" Then
                KullanilanDil = Trim(t)
            End If
        End If
        DilAnadan = False

        ' Unknown codes are normalised to 001, so one language radio always ends up checked.
        If KullanilanDil = "003" Then
            Me.RadioButton3.Checked = True
        Else
            If KullanilanDil = "002" Then
                Me.RadioButton4.Checked = True
            Else
                KullanilanDil = "001"
                Me.RadioButton5.Checked = True
            End If
        End If


        '********************
        t = LineInput(2)
        ' A missing trailing line makes LineInput fail. Under Resume Next the error is only
        ' recorded, and t is replaced by a default.
        If Err.Number <> 0 Then
            t = "0"
        End If

        ' Anything other than True, including the default of 0, unchecks RadioButton1.
        If Trim(t) = "True" Then
            Me.RadioButton1.Checked = True
        Else
            Me.RadioButton1.Checked = False
        End If

        OzelListe10 = Me.RadioButton1.Checked
        '********************
        t = LineInput(2)
        If Err.Number <> 0 Then
            t = "0"
        End If
        ' Val of the default 0 gives an unchecked box.
        CheckBox4.CheckState = Val((t))
        IsimlerDosyadan = CheckBox4.CheckState
        '********************
        t = LineInput(2)
        If Err.Number <> 0 Then
            t = "0"
        End If

        If Trim(t) = "True" Then
            Me.RadioButton2.Checked = True
        Else
            Me.RadioButton2.Checked = False
        End If

        OzelListe10 = Me.RadioButton1.Checked
        '********************
        t = LineInput(2)
        If Err.Number <> 0 Then
            t = "0"
        End If

        If Trim(t) = "True" Then
            Me.RadioButton6.Checked = True
        Else
            Me.RadioButton6.Checked = False
        End If

        OzelListeKat = Me.RadioButton6.Checked


        ' Guarantees one of the three list options is selected. When neither of the last two flags
        ' is set, RadioButton1 is checked even if its own line was False.
        If Me.RadioButton2.Checked = False And Me.RadioButton6.Checked = False Then
            Me.RadioButton1.Checked = True

        End If
        FileClose(2)

        '***************
        'GenSabit icin dilleri yukluyoruz
        '***************
        Label3.Text = TercihDili(34)
        ' Captions come from numbered text entries. TercihDili returns an empty string when no
        ' usable text exists, which leaves the caption blank.
        CheckBox1.Text = TercihDili(115)
        CheckBox2.Text = TercihDili(116)
        LinkLabel1.Text = TercihDili(117)
        _Label1_0.Text = TercihDili(118)
        Command2.Text = TercihDili(119)
        Label2.Text = TercihDili(120)
        _Option2_0.Text = TercihDili(121)
        _Option2_1.Text = TercihDili(122)
        _Option2_2.Text = TercihDili(123)
        _Option2_3.Text = TercihDili(124)
        _Option2_4.Text = TercihDili(125)
        GroupBox1.Text = TercihDili(126)
        Command1.Text = TercihDili(127)
        GroupBox2.Text = TercihDili(136)
        Me.RadioButton3.Text = TercihDili(137)

        Me.Text = TercihDili(2)
        ' Order matters. IkonSeciminiKur adds the icon radios and reads Gorunum.ini before
        ' ModernEkraniKur hides every existing control and copies their states.
        IkonSeciminiKur()
        ModernEkraniKur()
        '*******************************************************************
    End Sub

    ''' <summary>
    ''' Maps a text colour option to its OLE value in OnRenk, records it as EskiIndex, and repaints
    ''' the Label2 sample with Picture2's background and the new text colour. Each CheckedChanged
    ''' handler calls it, so it also runs when an option becomes unchecked.
    ''' </summary>
    Private Sub Option2_Click(ByRef Index As Short)
        Select Case Index
            Case 0
                OnRenk = 16777215
            Case 1
                OnRenk = 0
            Case 2
                OnRenk = 65535
            Case 3
                OnRenk = 16711680
            Case 4
                OnRenk = 255
        End Select
        EskiIndex = Index
        Picture2.ForeColor = System.Drawing.ColorTranslator.FromOle(OnRenk)
        Label2.BackColor = Picture2.BackColor
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(OnRenk)
        Label2.Visible = True

        Label2.Refresh()
    End Sub

    ''' <summary>
    ''' Live preview: while Secildi is False, the Picture1 pixel under the pointer becomes
    ''' Picture2's background. Mouse coordinates are used directly as image pixels, and Resume Next
    ''' skips any GetPixel failure.
    ''' </summary>
    Private Sub Picture1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseMove
        On Error Resume Next
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = PixelsToTwipsY(eventArgs.Y)

        If Secildi = False Then
            Dim btm As Object = Me.Picture1.Image
            AnaRenk = btm.GetPixel(eventArgs.X, eventArgs.Y)
            Me.Picture2.BackColor = AnaRenk
            Me.Picture2.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Commits the pixel under the pointer as the background. It shows Command2 so the user can
    ''' pick again, freezes the preview, and extracts the channels from the colour's text form.
    ''' </summary>
    Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
        On Error Resume Next
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = PixelsToTwipsY(eventArgs.Y)
        Dim RenkMetni As String
        Dim RenkIndex As Integer
        Dim RenkIndex2 As Integer

        '**********
        On Error Resume Next
        Me.Command2.Visible = True
        Secildi = True

        Dim btm As Object = Me.Picture1.Image
        AnaRenk = btm.GetPixel(eventArgs.X, eventArgs.Y)

        ' Color.ToString gives text such as Color [A=255, R=12, G=34, B=56]. Each channel is the
        ' text between its marker and the next comma, or the closing bracket for blue. For R, the
        ' marker is found at 15 and the comma at 19, so Mid takes 19-15-2 = 2 characters from
        ' position 17, giving 12.
        RenkMetni = AnaRenk.ToString
        RenkIndex = InStr(RenkMetni, "R=")
        RenkIndex2 = InStr(RenkIndex, RenkMetni, ",")
        ArkaKirmizi = Mid(RenkMetni, RenkIndex + 2, RenkIndex2 - RenkIndex - 2)
        RenkIndex = InStr(RenkMetni, "G=")
        RenkIndex2 = InStr(RenkIndex, RenkMetni, ",")
        ArkaYesil = Mid(RenkMetni, RenkIndex + 2, RenkIndex2 - RenkIndex - 2)
        RenkIndex = InStr(RenkMetni, "B=")
        RenkIndex2 = InStr(RenkIndex, RenkMetni, "]")
        ArkaMavi = Mid(RenkMetni, RenkIndex + 2, RenkIndex2 - RenkIndex - 2)

        ' Repaints Label2 with Picture2's background and the current text colour.
        Option2_Click(EskiIndex)

    End Sub

    ''' <summary>
    ''' Each of the five option handlers passes its fixed index to Option2_Click. A local variable
    ''' is used because that parameter is ByRef.
    ''' </summary>
    Private Sub _Option2_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Option2_0.CheckedChanged
        Dim Index As Short = 0
        Option2_Click(Index)
    End Sub


    Private Sub _Option2_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Option2_1.CheckedChanged
        Dim Index As Short = 1
        Option2_Click(Index)
    End Sub


    Private Sub _Option2_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Option2_2.CheckedChanged
        Dim Index As Short = 2
        Option2_Click(Index)
    End Sub


    Private Sub _Option2_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Option2_3.CheckedChanged
        Dim Index As Short = 3
        Option2_Click(Index)
    End Sub


    Private Sub _Option2_4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Option2_4.CheckedChanged
        Dim Index As Short = 4
        Option2_Click(Index)
    End Sub

    ''' <summary>
    ''' Shows the PictureBox1 busy indicator, lets it paint through DoEvents, and starts
    ''' BackgroundWorker1. A click while the worker is still busy raises an error that Resume Next
    ''' swallows, so only one download runs at a time.
    ''' </summary>
    Private Sub Download()
        On Error Resume Next

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.PictureBox1.Visible = True
        Windows.Forms.Application.DoEvents()
        ' BackgroundWorker1'i çalýþtýrýyoruz.
        Me.BackgroundWorker1.RunWorkerAsync(Me.ListBox1.Items())

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Download()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and downloads temalar.zip from the theme server into the
    ''' application folder, overwriting any earlier copy. Any failure jumps to L0, which sets
    ''' InternetHatasi for RunWorkerCompleted and shows the message from text entry 180.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork() Handles BackgroundWorker1.DoWork

        On Error GoTo L0

        Dim TemaklasorYolu As String = My.Application.Info.DirectoryPath

        Windows.Forms.Application.DoEvents()


        Dim FileSource As String = "http://themes.example/"
        Dim TemaDosyasi As String = "temalar.zip"
        Dim FileDestination As String

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Err.Clear()

        ' Reset before each attempt, so an earlier failure does not suppress the Explorer step
        ' after a later success.
        InternetHatasi = False
        Using client = New WebClient
            client.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
            FileSource = FileSource & TemaDosyasi
            FileDestination = IO.Path.Combine(TemaklasorYolu, TemaDosyasi)
            ' DownloadFile blocks the worker thread, not the UI.
            client.DownloadFile(FileSource, FileDestination)
        End Using


        Cursor.Current = System.Windows.Forms.Cursors.Default
        Return

        ' hata var.
L0:     InternetHatasi = True
        MsgBox(TercihDili(180))
    End Sub

    ''' <summary>
    ''' Runs after DoWork finishes. It hides the busy indicator and, only when the download did not
    ''' fail, opens Explorer with the downloaded file selected. The path is rebuilt here from the
    ''' same folder and file name DoWork used.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        Dim TemaklasorYolu As String = My.Application.Info.DirectoryPath
        Windows.Forms.Application.DoEvents()


        Dim FileDestination2 As String
        Dim TemaDosyasi2 As String = "temalar.zip"
        FileDestination2 = IO.Path.Combine(TemaklasorYolu, TemaDosyasi2)


        Me.PictureBox1.Visible = False
        If InternetHatasi = False Then
            ' The /select switch makes Explorer open the containing folder with the file
            ' highlighted.
            Shell("explorer /select,""" & FileDestination2 & """", AppWinStyle.NormalFocus)
        End If

    End Sub

    ''' <summary>
    ''' Shows instructions for the downloaded theme archive in TextBox2 while the pointer hovers
    ''' over the theme checkbox or the download link. Frame4_MouseHover clears the text again.
    ''' </summary>
    Private Sub CheckBox2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.MouseHover, LinkLabel1.MouseHover

        On Error Resume Next
        Dim Line As String
        Line = vbCrLf


        TextBox2.Text = "Tema İndir bağlantısına tıklayarak indirdiğiniz dosya otomatik olarak Windows Gezgini penceresinde görünecektir. Bu dosyayı farenizin sağ tuşu ile tıklayarak 'Buraya Çıkar' (Extract Here) seçeneği ile kullanmaya başlayabilirsiniz."

        TextBox2.Text = TextBox2.Text & Line

        TextBox2.Text = TextBox2.Text & Line
        TextBox2.Text = TextBox2.Text & "İsterseniz \Temalar klasörüne kendi beğendiğiniz resimleri kopyalayabilirsiniz."

        TextBox2.Text = TextBox2.Text & Line

        TextBox2.Text = TextBox2.Text & Line
        TextBox2.Text = TextBox2.Text & "Bu klasörde yer alan resimler 5 dakikada bir sırayla değişecektir."

    End Sub
    Private Sub Frame4_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Frame4.MouseHover

        On Error Resume Next

        TextBox2.Text = ""

    End Sub

    ''' <summary>
    ''' Looks up a display text by number, first from the owning Baba form's TemaDili and then from
    ''' DilKarsiligi. A blank or digits-only result counts as missing and falls through to the next
    ''' source. Each source is wrapped in Try, so a failing one just moves on, and the final
    ''' fallback is an empty string.
    ''' </summary>
    Private Function TercihDili(ByVal no As Integer) As String
        Try
            Dim parentForm = TryCast(Owner, Baba)
            If parentForm IsNot Nothing Then
                Dim themed As String = parentForm.TemaDili(no, String.Empty)
                If Not String.IsNullOrWhiteSpace(themed) AndAlso
                   Not System.Text.RegularExpressions.Regex.IsMatch(themed.Trim(), "^\d+$") Then
                    Return themed
                End If
            End If
        Catch
        End Try

        Try
            Dim value As String = Convert.ToString(DilKarsiligi(no))
            If Not String.IsNullOrWhiteSpace(value) AndAlso
               Not System.Text.RegularExpressions.Regex.IsMatch(value.Trim(), "^\d+$") Then
                Return value
            End If
        Catch
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Same lookup with a caller-supplied fallback, used for every modern caption. For example,
    ''' Lang(127, "Tamam") gives the translated text when entry 127 exists, and "Tamam" when
    ''' TercihDili returns empty.
    ''' </summary>
    Private Function Lang(ByVal no As Integer, ByVal fallback As String) As String
        Try
            Dim value As String = Convert.ToString(TercihDili(no))
            If Not String.IsNullOrWhiteSpace(value) AndAlso
               Not System.Text.RegularExpressions.Regex.IsMatch(value.Trim(), "^\d+$") Then
                Return value
            End If
        Catch
        End Try

        Return fallback
    End Function


    ' ===================== Yeni modern görünüm (sadece ekleme) =====================
    Private Function Baslik(ByVal txt As String) As System.Windows.Forms.Label
        ' Caption label for column 0 of a form row, filling its cell and vertically centred.
        Return New Label() With {
            .Text = txt,
            .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleLeft,
            .ForeColor = Color.FromArgb(38, 56, 78),
            .Font = New Font("Segoe UI", 10.0!, FontStyle.Bold)
        }
    End Function

    ''' <summary>
    ''' Appends a 45-pixel row style and places the caption in column 0 and the control, docked to
    ''' fill, in column 1 of row no. With the seven-row FixedSize table, no must stay between 0 and
    ''' 6.
    ''' </summary>
    Private Sub SatirEkle(ByVal t As TableLayoutPanel, ByVal no As Integer, ByVal caption As String, ByVal ctrl As Control)
        t.RowStyles.Add(New RowStyle(SizeType.Absolute, 45))
        t.Controls.Add(Baslik(caption), 0, no)
        ctrl.Dock = DockStyle.Fill
        t.Controls.Add(ctrl, 1, no)
    End Sub

    ''' <summary>
    ''' Builds a white, titled group box that serves as one card of the 2x2 body grid.
    ''' </summary>
    Private Function Kart(ByVal title As String) As System.Windows.Forms.GroupBox
        Return New GroupBox() With {
            .Text = title,
            .Dock = DockStyle.Fill,
            .Padding = New Padding(13),
            .Font = New Font("Segoe UI", 10.0!, FontStyle.Bold),
            .ForeColor = Color.FromArgb(40, 68, 100),
            .BackColor = Color.White
        }
    End Function

    ''' <summary>
    ''' Replaces the designer layout with one built in code. Every existing control is hidden but
    ''' kept, because the classic controls are both the source the modern controls copy and the
    ''' target ModernKaydet writes back to. The layout is a root table holding a header, a 2x2 card
    ''' grid and a button row. ModernDiliAnindaYenile finds controls by these cell positions, so
    ''' moving a card or row requires updating it too.
    ''' </summary>
    Private Sub ModernEkraniKur()
        Dim header As Panel
        Dim gov, kurgu As TableLayoutPanel
        Dim formKart, renkKart, butKart, iconKart As GroupBox
        Dim kurgu3, kurgu2 As TableLayoutPanel
        Me.SuspendLayout()
        ' Hides the classic controls, including the icon group just added by IkonSeciminiKur; they
        ' stay alive and hold the saved state.
        For Each eski As Control In Me.Controls
            eski.Visible = False
        Next
        modernPanel = New Panel() With {.Dock = DockStyle.Fill, .BackColor = Color.FromArgb(241, 245, 250), .Padding = New Padding(18)}
        Me.Controls.Add(modernPanel)
        modernPanel.BringToFront()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.MinimumSize = New Size(850, 570)

        Me.ClientSize = New Size(1100, 730)
        Me.WindowState = FormWindowState.Maximized
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = Lang(2, "Genel Sabitler")

        ' Root rows: a 69-pixel header, a body taking the remaining space, and a 66-pixel button
        ' bar.
        Dim root As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 3, .BackColor = modernPanel.BackColor}
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 69))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 66))
        modernPanel.Controls.Add(root)

        header = New Panel() With {.Dock = DockStyle.Fill, .BackColor = Color.FromArgb(26, 49, 79), .Padding = New Padding(18, 6, 18, 6)}
        header.Controls.Add(New Label() With {.Text = Lang(2, "Genel Sabitler"), .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .ForeColor = Color.White, .Font = New Font("Segoe UI", 18.0!, FontStyle.Bold)})
        root.Controls.Add(header, 0, 0)

        ' Body grid, with cards by cell: settings at (0,0), colour at (1,0), theme at (0,1) and
        ' icons at (1,1).
        gov = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 2, .Padding = New Padding(0, 12, 0, 10)}
        gov.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 52))
        gov.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 48))
        gov.RowStyles.Add(New RowStyle(SizeType.Percent, 69))
        gov.RowStyles.Add(New RowStyle(SizeType.Percent, 31))
        root.Controls.Add(gov, 0, 1)

        formKart = Kart(Lang(2, "Genel Sabitler"))
        formKart.Margin = New Padding(0, 0, 8, 8)
        gov.Controls.Add(formKart, 0, 0)

        ' Seven rows, 0 to 6, one per setting; FixedSize means no row can be added beyond these.
        kurgu = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = False, .GrowStyle = TableLayoutPanelGrowStyle.FixedSize, .RowCount = 7}
        kurgu.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 36))
        kurgu.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 64))
        formKart.Controls.Add(kurgu)

        modernKurum = New TextBox() With {.Text = TextBox1.Text, .Font = New Font("Segoe UI", 10.0!)}
        SatirEkle(kurgu, 0, Lang(34, "Kurum Adı"), modernKurum)
        modernDil = New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Font = New Font("Segoe UI", 10.0!)}
        ' Item order matches the language codes: index 0 is 001 (RadioButton5), 1 is 002
        ' (RadioButton4), and 2 is 003.
        modernDil.Items.AddRange(New Object() {RadioButton5.Text, RadioButton4.Text, Lang(137, "Diğer")})
        ' Seeded from the classic radios; when neither 002 nor 003 is checked, it starts at 001.
        modernDil.SelectedIndex = If(RadioButton4.Checked, 1, If(RadioButton3.Checked, 2, 0))
        ' The handler is attached after SelectedIndex is set, so seeding the list does not trigger
        ' a language switch.
        AddHandler modernDil.SelectedIndexChanged, AddressOf ModernDilDegisti
        SatirEkle(kurgu, 1, Lang(136, "Diller"), modernDil)

        modernTamSayi = New CheckBox() With {.Text = Lang(115, "Puanlar tamsayıya yuvarlansın"), .Checked = CheckBox1.Checked, .AutoSize = True}
        SatirEkle(kurgu, 2, String.Empty, modernTamSayi)
        modernLogo = New CheckBox() With {.Text = Check1.Text, .Checked = Check1.Checked, .AutoSize = True}
        SatirEkle(kurgu, 3, "", modernLogo)
        modernIsimler = New CheckBox() With {.Text = CheckBox4.Text, .Checked = CheckBox4.Checked, .AutoSize = True}
        SatirEkle(kurgu, 4, "", modernIsimler)
        modernListe = New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Font = New Font("Segoe UI", 10.0!)}
        modernListe.Items.AddRange(New Object() {RadioButton1.Text, RadioButton2.Text, RadioButton6.Text})
        ' Indices 0, 1 and 2 correspond to RadioButton1, RadioButton2 and RadioButton6;
        ' ModernKaydet maps them back the same way.
        modernListe.SelectedIndex = If(RadioButton2.Checked, 1, If(RadioButton6.Checked, 2, 0))
        SatirEkle(kurgu, 5, GroupBox3.Text, modernListe)
        ' Undocked after SatirEkle, so the list keeps its natural height and only stretches
        ' horizontally within its 45-pixel row.
        modernListe.Dock = DockStyle.None
        modernListe.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        modernListe.Margin = New Padding(3, 0, 3, 0)

        ' Soru Analizi "Kitapçık" tercihi: ayrý dosya / ayný dosya (ayrý sayfalar).
        modernAnalizKitapcik = New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Font = New Font("Segoe UI", 10.0!)}
        modernAnalizKitapcik.Items.AddRange(New Object() {
            "Kitapçıklar ayrı dosyada",
            "Kitapçıklar aynı dosyada (ayrı sayfalar)"})
        ' Index 1 means all booklets go in one file on separate pages, and 0 means separate files.
        ' This choice is read and saved through frmSoruAnaliziModern, not sinav.ini.
        modernAnalizKitapcik.SelectedIndex = If(frmSoruAnaliziModern.AyniDosyaTercihiOku(), 1, 0)
        SatirEkle(kurgu, 6, "Soru Analizi", modernAnalizKitapcik)
        modernAnalizKitapcik.Dock = DockStyle.None
        modernAnalizKitapcik.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        modernAnalizKitapcik.Margin = New Padding(3, 0, 3, 0)

        renkKart = Kart(Lang(118, "Menü Rengi"))
        renkKart.Margin = New Padding(8, 0, 0, 8)
        gov.Controls.Add(renkKart, 1, 0)
        ' Rows: the palette picture taking the remaining space, a zero-height hidden label, the
        ' text colour list, the hex readout and the preview.
        kurgu2 = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 5}
        kurgu2.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        kurgu2.RowStyles.Add(New RowStyle(SizeType.Absolute, 0))
        kurgu2.RowStyles.Add(New RowStyle(SizeType.Absolute, 34))
        kurgu2.RowStyles.Add(New RowStyle(SizeType.Absolute, 35))
        kurgu2.RowStyles.Add(New RowStyle(SizeType.Absolute, 45))
        renkKart.Controls.Add(kurgu2)
        modernRenk = New PictureBox() With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White, .BorderStyle = BorderStyle.FixedSingle, .Cursor = Cursors.Cross}
        ' Shows the same palette image as Picture1; ModernRenkTiklandi maps clicks back to image
        ' pixels.
        If Picture1.Image IsNot Nothing Then modernRenk.Image = Picture1.Image
        AddHandler modernRenk.MouseClick, AddressOf ModernRenkTiklandi
        kurgu2.Controls.Add(modernRenk, 0, 0)
        modernYardim = New Label() With {.Text = String.Empty, .Dock = DockStyle.Fill, .Visible = False}
        kurgu2.Controls.Add(modernYardim, 0, 1)
        modernYazi = New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill, .Font = New Font("Segoe UI", 10.0!), .ForeColor = Color.Black, .BackColor = Color.White, .IntegralHeight = False, .DropDownHeight = 160}
        Dim renkAdlari() As String = {"Beyaz", "Siyah", "Sarı", "Lacivert", "Kırmızı"}
        For zsi = 0 To 4
            ' Names come from text entries 121 to 125, the same entries the classic option
            ' captions use. Blank or numeric results fall back to the built-in name.
            Dim zyazi As String = Lang(121 + zsi, renkAdlari(zsi)).Trim()
            If String.IsNullOrWhiteSpace(zyazi) OrElse System.Text.RegularExpressions.Regex.IsMatch(zyazi, "^\d+$") Then
                zyazi = renkAdlari(zsi)
            End If
            modernYazi.Items.Add(zyazi)
        Next
        modernYazi.DrawMode = DrawMode.OwnerDrawFixed
        modernYazi.ItemHeight = 28
        AddHandler modernYazi.DrawItem, AddressOf ModernRenkListesiCiz
        ' EskiIndex is clamped to 0..4, so a stored value of 7 selects index 4.
        modernYazi.SelectedIndex = Math.Max(0, Math.Min(4, EskiIndex))
        ' Changing the text colour only refreshes the preview; the choice reaches sinav.ini on
        ' save.
        AddHandler modernYazi.SelectedIndexChanged, Sub() ModernRenkOnizleme()
        kurgu2.Controls.Add(modernYazi, 0, 2)
        modernHex = New TextBox() With {.ReadOnly = True, .Dock = DockStyle.Fill}
        kurgu2.Controls.Add(modernHex, 0, 3)
        modernPreview = New Panel() With {.Dock = DockStyle.Fill, .Padding = New Padding(8)}
        modernOrnek = New Label() With {.Text = Lang(120, "Örnek"), .Dock = DockStyle.Fill, .Font = New Font("Segoe UI", 13.0!, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
        modernPreview.Controls.Add(modernOrnek)
        kurgu2.Controls.Add(modernPreview, 0, 4)
        ' Each stored channel is clamped to 0..255 because it comes from the file through Val. A
        ' stored 300 becomes 255 and -5 becomes 0, so FromArgb gets values in range.
        modernSecilenRenk = Color.FromArgb(Math.Max(0, Math.Min(255, CInt(ArkaKirmizi))), Math.Max(0, Math.Min(255, CInt(ArkaYesil))), Math.Max(0, Math.Min(255, CInt(ArkaMavi))))
        ModernRenkOnizleme()

        butKart = Kart(Lang(116, "Tema kullanılsın"))
        butKart.Margin = New Padding(0, 8, 8, 0)
        gov.Controls.Add(butKart, 0, 1)
        kurgu3 = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 2, .Padding = New Padding(4)}
        kurgu3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 55))
        kurgu3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 45))
        kurgu3.RowStyles.Add(New RowStyle(SizeType.Absolute, 48))
        kurgu3.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        butKart.Controls.Add(kurgu3)
        modernTema = New CheckBox() With {.Text = Lang(116, "Tema kullanılsın"), .Checked = CheckBox2.Checked, .AutoSize = True, .Font = New Font("Segoe UI", 10.0!), .Anchor = AnchorStyles.Left}
        kurgu3.Controls.Add(modernTema, 0, 0)
        Dim butTemaIndir As New Button() With {.Text = Lang(117, "Tema İndir"), .Dock = DockStyle.None, .Anchor = AnchorStyles.Left Or AnchorStyles.Right, .Height = 40, .Margin = New Padding(10, 2, 4, 2)}
        GenelSinavButonStili.Uygula(butTemaIndir, GenelSinavButonStili.Gorev.Birincil, Nothing)
        ' This button uses the async ModernTemaIndir path, which also extracts the images, rather
        ' than BackgroundWorker1.
        AddHandler butTemaIndir.Click, AddressOf ModernTemaIndir
        kurgu3.Controls.Add(butTemaIndir, 1, 0)
        ' Shows the folder where extracted theme images go, the same one ModernTemaIndir writes
        ' to.
        Dim lblTemaYolu As New Label() With {.AutoEllipsis = True, .Dock = DockStyle.Fill, .Text = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Temalar"), .ForeColor = Color.DimGray, .TextAlign = ContentAlignment.MiddleLeft}
        kurgu3.Controls.Add(lblTemaYolu, 0, 1)
        kurgu3.SetColumnSpan(lblTemaYolu, 2)

        iconKart = Kart("Menü ikonları")
        iconKart.Margin = New Padding(8, 8, 0, 0)
        gov.Controls.Add(iconKart, 1, 1)
        Dim ikonPanel As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .Padding = New Padding(12)}
        iconKart.Controls.Add(ikonPanel)
        modernIkon = New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 260, .Font = New Font("Segoe UI", 10.0!)}
        modernIkon.Items.AddRange(New Object() {"Klasik", "Modern"})
        ' Index 0 is Klasik and 1 is Modern, seeded from the radio pair read from Gorunum.ini.
        modernIkon.SelectedIndex = If(ikonKlasik.Checked, 0, 1)
        ikonPanel.Controls.Add(modernIkon)

        ' The RightToLeft flow puts the first added button, tamam, at the right edge.
        Dim alt As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft, .WrapContents = False, .Padding = New Padding(6, 10, 6, 0)}
        root.Controls.Add(alt, 0, 2)
        Dim tamam As New Button() With {.Text = Lang(127, "Tamam"), .Width = 155, .Height = 40, .Margin = New Padding(4, 2, 4, 2)}
        GenelSinavButonStili.Uygula(tamam, GenelSinavButonStili.Gorev.Tamam, Nothing)
        AddHandler tamam.Click, AddressOf ModernKaydet
        alt.Controls.Add(tamam)
        Dim kapat As New Button() With {.Text = Lang(108, "Kapat"), .Width = 120, .Height = 40, .Margin = New Padding(4, 2, 4, 2)}
        GenelSinavButonStili.Uygula(kapat, GenelSinavButonStili.Gorev.Kapat, Nothing)
        AddHandler kapat.Click, Sub() Me.Close()
        alt.Controls.Add(kapat)
        ' Enter triggers save and Esc closes the form. ModernDiliAnindaYenile also uses these two
        ' references to find the buttons it relabels.
        Me.AcceptButton = tamam
        Me.CancelButton = kapat
        Me.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Owner-draw for the text colour list. Unselected items get a white background with black
    ''' text; the selected item gets a dark blue background with white text. Text is inset by 8
    ''' pixels and ends with an ellipsis if it is too long. Indices outside the item range, such as
    ''' -1, draw nothing.
    ''' </summary>
    Private Sub ModernRenkListesiCiz(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        If e.Index < 0 OrElse e.Index >= modernYazi.Items.Count Then Exit Sub
        e.DrawBackground()
        Using br As New SolidBrush(If((e.State And DrawItemState.Selected) <> 0, Color.White, Color.Black))
            If (e.State And DrawItemState.Selected) <> 0 Then
                Using bg As New SolidBrush(Color.FromArgb(43, 91, 151))
                    e.Graphics.FillRectangle(bg, e.Bounds)
                End Using
            Else
                Using bg As New SolidBrush(Color.White)
                    e.Graphics.FillRectangle(bg, e.Bounds)
                End Using
            End If
            Dim yazi As New Rectangle(e.Bounds.X + 8, e.Bounds.Y, Math.Max(1, e.Bounds.Width - 8), e.Bounds.Height)
            TextRenderer.DrawText(e.Graphics, Convert.ToString(modernYazi.Items(e.Index)), modernYazi.Font, yazi, If((e.State And DrawItemState.Selected) <> 0, Color.White, Color.Black), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Using
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Paints the preview panel with the chosen background and the sample label in the text colour
    ''' of the selected list index, in the same order as Option2_Click; index 0 or no selection
    ''' gives white. The hex box shows the background: for example, R=26, G=49, B=79 becomes
    ''' #1A314F.
    ''' </summary>
    Private Sub ModernRenkOnizleme()
        ' Skips calls made before the preview panel exists.
        If modernPreview Is Nothing Then Exit Sub
        modernPreview.BackColor = modernSecilenRenk
        Dim fg As Color = Color.White
        Select Case modernYazi.SelectedIndex
            Case 1 : fg = Color.Black
            Case 2 : fg = Color.Yellow
            Case 3 : fg = Color.Blue
            Case 4 : fg = Color.Red
        End Select
        modernOrnek.ForeColor = fg
        modernHex.Text = String.Format("#{0:X2}{1:X2}{2:X2}", modernSecilenRenk.R, modernSecilenRenk.G, modernSecilenRenk.B)
    End Sub

    ''' <summary>
    ''' Converts a click on the zoomed palette into an image pixel and takes that pixel's colour as
    ''' the new background. In Zoom mode the image is scaled by the smaller of the width and height
    ''' ratios and centred, so the click is shifted by the margin and divided by the scale. Example:
    ''' a 200x100 box showing a 400x400 image has scale 0.25, a 100x100 picture and a 50-pixel left
    ''' margin, so a click at (100, 40) maps to pixel (200, 160).
    ''' </summary>
    Private Sub ModernRenkTiklandi(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Nothing can be mapped without an image or a drawing area with positive width.
        If modernRenk.Image Is Nothing OrElse modernRenk.ClientSize.Width <= 0 Then Exit Sub
        Dim kaynak As Bitmap = Nothing
        Try
            Dim img = modernRenk.Image
            Dim oran As Double = Math.Min(CDbl(modernRenk.ClientSize.Width) / img.Width, CDbl(modernRenk.ClientSize.Height) / img.Height)
            Dim genislik As Double = img.Width * oran
            Dim yukseklik As Double = img.Height * oran
            Dim solX As Double = (modernRenk.ClientSize.Width - genislik) / 2.0
            Dim ustY As Double = (modernRenk.ClientSize.Height - yukseklik) / 2.0
            Dim gorselX As Integer = CInt(Math.Floor((e.X - solX) / oran))
            Dim gorselY As Integer = CInt(Math.Floor((e.Y - ustY) / oran))
            ' Clicks in the margins around the picture compute a pixel below 0 or past the image
            ' size and are ignored.
            If gorselX < 0 OrElse gorselY < 0 OrElse gorselX >= img.Width OrElse gorselY >= img.Height Then Exit Sub
            ' The image is copied into a Bitmap so GetPixel can be used whatever Image type the
            ' picture holds; the copy is disposed in Finally.
            kaynak = New Bitmap(img)
            modernSecilenRenk = kaynak.GetPixel(gorselX, gorselY)
            ModernRenkOnizleme()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Lang(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            If kaynak IsNot Nothing Then kaynak.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Turns the list index into a three-digit code (index 1 gives 002) and asks the owning Baba
    ''' form to switch language. Nothing happens while a refresh is in progress, when the code
    ''' already matches KullanilanDil, or when the form has no Baba owner. Captions are rebuilt only
    ''' if the switch actually changed KullanilanDil.
    ''' </summary>
    Private Sub ModernDilDegisti(ByVal sender As Object, ByVal e As EventArgs)
        If modernDilGuncelleniyor OrElse modernDil Is Nothing OrElse modernDil.SelectedIndex < 0 Then Exit Sub
        Dim secilenDil As String = (modernDil.SelectedIndex + 1).ToString("000", Globalization.CultureInfo.InvariantCulture)
        ' An unset KullanilanDil is compared as an empty string.
        If secilenDil = If(KullanilanDil, String.Empty).Trim() Then Exit Sub

        Dim ebeveyn = TryCast(Me.Owner, Baba)
        If ebeveyn Is Nothing Then Exit Sub
        Try
            ebeveyn.GenelSabitlerDilDegistir(secilenDil)
            If If(KullanilanDil, String.Empty).Trim() = secilenDil Then ModernDiliAnindaYenile()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Lang(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Relabels the modern layout after a language switch by walking the fixed cell positions set
    ''' up in ModernEkraniKur. The flag stops the item rebuilds below from re-entering
    ''' ModernDilDegisti, and Finally clears it even after an early Exit Sub.
    ''' </summary>
    Private Sub ModernDiliAnindaYenile()
        If modernPanel Is Nothing OrElse modernPanel.IsDisposed Then Exit Sub
        modernDilGuncelleniyor = True
        Try
            Dim kok = TryCast(modernPanel.Controls(0), TableLayoutPanel)
            If kok Is Nothing Then Exit Sub

            Dim baslik = TryCast(kok.GetControlFromPosition(0, 0), Panel)
            Me.Text = Lang(2, "Genel Sabitler")
            If baslik IsNot Nothing AndAlso baslik.Controls.Count > 0 Then baslik.Controls(0).Text = Lang(2, "Genel Sabitler")

            Dim ana = TryCast(kok.GetControlFromPosition(0, 1), TableLayoutPanel)
            If ana Is Nothing Then Exit Sub

            Dim formKart = TryCast(ana.GetControlFromPosition(0, 0), GroupBox)
            Dim renkKart = TryCast(ana.GetControlFromPosition(1, 0), GroupBox)
            Dim butKart = TryCast(ana.GetControlFromPosition(0, 1), GroupBox)
            Dim iconKart = TryCast(ana.GetControlFromPosition(1, 1), GroupBox)

            If formKart IsNot Nothing Then
                formKart.Text = Lang(2, "Genel Sabitler")
                Dim kurgu = TryCast(formKart.Controls(0), TableLayoutPanel)
                If kurgu IsNot Nothing Then
                    ' Text entry numbers for each form row. Only rows 0 and 1 have entries; a 0
                    ' leaves that row's label unchanged.
                    Dim etiketKimlikleri() As Integer = {34, 136, 0, 0, 0, 0, 0}
                    For satir As Integer = 0 To etiketKimlikleri.Length - 1
                        Dim etiket = TryCast(kurgu.GetControlFromPosition(0, satir), Label)
                        If etiket IsNot Nothing AndAlso etiketKimlikleri(satir) > 0 Then
                            etiket.Text = Lang(etiketKimlikleri(satir), etiket.Text)
                        End If
                    Next
                    ' Row 6 has no text entry, so its caption is chosen directly from the language
                    ' code.
                    Dim soruAnaliziEtiketi = TryCast(kurgu.GetControlFromPosition(0, 6), Label)
                    If soruAnaliziEtiketi IsNot Nothing Then
                        soruAnaliziEtiketi.Text = If(KullanilanDil = "002", "Question Analysis", "Soru Analizi")
                    End If
                End If
            End If

            If renkKart IsNot Nothing Then renkKart.Text = Lang(118, "Menü Rengi")
            If butKart IsNot Nothing Then butKart.Text = Lang(116, "Tema kullanılsın")
            If iconKart IsNot Nothing Then iconKart.Text = If(KullanilanDil = "002", "Menu icons", "Menü ikonları")

            modernTamSayi.Text = Lang(115, "Puanlar tamsayıya yuvarlansın")
            modernTema.Text = Lang(116, "Tema kullanılsın")
            modernOrnek.Text = Lang(120, "Örnek")

            ' Selections are saved first because Items.Clear resets SelectedIndex to -1. They are
            ' restored afterwards, clamped to the new item counts.
            Dim dilSecimi = modernDil.SelectedIndex
            Dim listeSecimi = modernListe.SelectedIndex
            Dim yaziSecimi = modernYazi.SelectedIndex
            Dim ikonSecimi = modernIkon.SelectedIndex

            modernDil.Items.Clear()
            modernDil.Items.AddRange(New Object() {"Türkçe", "English", Lang(137, "Diğer")})
            modernDil.SelectedIndex = Math.Max(0, Math.Min(2, dilSecimi))

            modernListe.Items.Clear()
            modernListe.Items.AddRange(New Object() {RadioButton1.Text, RadioButton2.Text, RadioButton6.Text})
            modernListe.SelectedIndex = Math.Max(0, Math.Min(2, listeSecimi))

            modernYazi.Items.Clear()
            Dim renkAnahtarlari() As String = {"Beyaz", "Siyah", "Sarı", "Lacivert", "Kırmızı"}
            For index = 0 To 4
                modernYazi.Items.Add(Lang(121 + index, renkAnahtarlari(index)))
            Next
            modernYazi.SelectedIndex = Math.Max(0, Math.Min(4, yaziSecimi))

            modernIkon.Items.Clear()
            modernIkon.Items.AddRange(New Object() {If(KullanilanDil = "002", "Classic", "Klasik"), If(KullanilanDil = "002", "Modern", "Modern")})
            modernIkon.SelectedIndex = Math.Max(0, Math.Min(1, ikonSecimi))

            Dim butKurgu = If(butKart IsNot Nothing, TryCast(butKart.Controls(0), TableLayoutPanel), Nothing)
            If butKurgu IsNot Nothing Then
                Dim temaIndirButonu = TryCast(butKurgu.GetControlFromPosition(1, 0), Button)
                If temaIndirButonu IsNot Nothing Then temaIndirButonu.Text = Lang(117, "Tema İndir")
            End If

            Dim butonSatiri = TryCast(kok.GetControlFromPosition(0, 2), FlowLayoutPanel)
            If butonSatiri IsNot Nothing Then
                For Each butonKontrol As Control In butonSatiri.Controls
                    ' The two footer buttons are identified by reference rather than by their
                    ' position in the flow panel.
                    If ReferenceEquals(butonKontrol, Me.AcceptButton) Then
                        butonKontrol.Text = Lang(127, "Tamam")
                    ElseIf ReferenceEquals(butonKontrol, Me.CancelButton) Then
                        butonKontrol.Text = Lang(108, "Kapat")
                    End If
                Next
            End If
        Finally
            modernDilGuncelleniyor = False
        End Try
    End Sub

    ''' <summary>
    ''' Copies every modern value back into the classic controls and globals. It then lets
    ''' Command1_Click write sinav.ini, save the icon choice and close the form, and finally saves
    ''' the booklet preference. Any exception, including one from the file writes, is shown in a
    ''' message box.
    ''' </summary>
    Private Sub ModernKaydet(ByVal sender As Object, ByVal e As EventArgs)
        Try
            TextBox1.Text = modernKurum.Text
            Check1.Checked = modernLogo.Checked
            CheckBox1.Checked = modernTamSayi.Checked
            CheckBox2.Checked = modernTema.Checked
            CheckBox4.Checked = modernIsimler.Checked
            RadioButton5.Checked = (modernDil.SelectedIndex = 0)
            RadioButton4.Checked = (modernDil.SelectedIndex = 1)
            RadioButton3.Checked = (modernDil.SelectedIndex = 2)
            RadioButton1.Checked = (modernListe.SelectedIndex = 0)
            RadioButton2.Checked = (modernListe.SelectedIndex = 1)
            RadioButton6.Checked = (modernListe.SelectedIndex = 2)
            ' Checking the options fires their CheckedChanged handlers. Command1_Click writes the
            ' colour index from these Checked states.
            For index As Integer = 0 To 4
                Option2(index).Checked = (index = modernYazi.SelectedIndex)
            Next
            ' Set before Command1_Click runs, because it writes these channel values to the file.
            ArkaKirmizi = modernSecilenRenk.R
            ArkaYesil = modernSecilenRenk.G
            ArkaMavi = modernSecilenRenk.B
            ikonKlasik.Checked = (modernIkon.SelectedIndex = 0)
            ikonModern.Checked = Not ikonKlasik.Checked
            Command1_Click(Me, EventArgs.Empty)

            ' Soru Analizi "Kitapçık" tercihi: 0 -> ayrý dosya, 1 -> ayný dosya (ayrý sayfalar).
            frmSoruAnaliziModern.AyniDosyaTercihiKaydet(modernAnalizKitapcik.SelectedIndex = 1)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Lang(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Downloads temalar.zip into the application folder without blocking the UI, then extracts
    ''' image entries (jpg, jpeg, png, bmp, gif) into the Temalar folder, overwriting files of the
    ''' same name. The button is disabled for the whole run and re-enabled in Finally; any failure
    ''' is reported in a warning box.
    ''' </summary>
    Private Async Sub ModernTemaIndir(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn = CType(sender, Button)
        btn.Enabled = False
        Try
            Dim uygulamaDizini As String = System.AppDomain.CurrentDomain.BaseDirectory
            Dim zipDosyasi As String = IO.Path.Combine(uygulamaDizini, "temalar.zip")
            Dim temalarKlasoru As String = IO.Path.Combine(uygulamaDizini, "Temalar")
            Using istemci = New Net.WebClient()
                Await istemci.DownloadFileTaskAsync(New Uri("http://themes.example/temalar.zip"), zipDosyasi)
            End Using
            IO.Directory.CreateDirectory(temalarKlasoru)
            Using akis As New IO.FileStream(zipDosyasi, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                Using arsiv As New IO.Compression.ZipArchive(akis, IO.Compression.ZipArchiveMode.Read)
                    ' The target folder with exactly one trailing separator, so the prefix test
                    ' below cannot match a sibling folder whose name merely starts with Temalar.
                    Dim hedefTam As String = IO.Path.GetFullPath(temalarKlasoru).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
                    For Each kayit In arsiv.Entries
                        ' Directory entries have an empty Name and are skipped.
                        If String.IsNullOrEmpty(kayit.Name) Then Continue For
                        ' Folder parts inside the archive are dropped, so every image lands
                        ' directly in Temalar, and same-named files from different archive folders
                        ' overwrite each other.
                        Dim dosyaAdi = IO.Path.GetFileName(kayit.FullName)
                        Dim uzanti As String = IO.Path.GetExtension(dosyaAdi).ToLowerInvariant()
                        If uzanti <> ".jpg" AndAlso uzanti <> ".jpeg" AndAlso uzanti <> ".png" AndAlso uzanti <> ".bmp" AndAlso uzanti <> ".gif" Then Continue For
                        Dim cikisDosyasi As String = IO.Path.GetFullPath(IO.Path.Combine(temalarKlasoru, dosyaAdi))
                        ' Entries whose resolved path does not lie inside the target folder are
                        ' skipped.
                        If Not cikisDosyasi.StartsWith(hedefTam, StringComparison.OrdinalIgnoreCase) Then Continue For

                        Using girisAkisi = kayit.Open()
                            Using cikisAkisi As New IO.FileStream(cikisDosyasi, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
                                Await girisAkisi.CopyToAsync(cikisAkisi)
                            End Using
                        End Using
                    Next
                End Using
            End Using
            MessageBox.Show(Lang(117, "Tema İndir") & " ✓", Lang(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Lang(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            btn.Enabled = True
        End Try
    End Sub

End Class
