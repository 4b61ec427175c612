' Lets a user pick a saved list template for one exam and optical form, choose up to four sort
' keys, and export the list's students to an Excel workbook, a per-question special workbook, a
' topic PDF or a question-analysis workbook. On Load it reads the templates from the local SQLite
' exam database. Selecting one turns its field keys into FieldItem titles, which fill the sort
' combos. Export runs FieldsForSelected, then LoadData, which joins transfer rows with totals,
' lesson results, answer keys, ranks and extra fields into a string DataTable; then, for the
' special list, BuildSpecialData expands the answer columns; then an in-memory sort and
' WriteExcel, which drives Excel through late-bound COM calls. Every visible text goes through D,
' so a supplied translator can replace the Turkish fallback texts.
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Class frmListeAlModern
    Inherits Form

    ' V1.19.0: Programin ortak baslik standardina aktarilan gradient baglantisi.
    Private baslikGradientYenile As Action(Of Color, Color)

    ''' <summary>
    ''' Path of the exam database under the user's local application data. Every query in this form
    ''' opens it read-only. LoadLists, ReadExamPeriod and ReadExamDescription check that the file
    ''' exists first; the other readers open it without that check.
    ''' </summary>
    Private ReadOnly db As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
    ''' <summary>
    ''' Optical form database, used only for field names and field lengths. FieldsForSelected and
    ''' LoadData skip it when the file is missing, so OPTIK fields then keep their raw key as title
    ''' and take their values only from the extra-fields table.
    ''' </summary>
    Private ReadOnly optdb As String = GenelSinavOptikDbV106.AnaDb
    Private ReadOnly exam As String
    ''' <summary>
    ''' Bound as an integer for ListeTanimlari and ListeAlanlari, but as invariant text for FormKodu
    ''' in the optical database.
    ''' </summary>
    Private ReadOnly formNo As Integer
    ''' <summary>
    ''' Optional translator from a text number to a caption; it may be Nothing, and D handles every
    ''' case.
    ''' </summary>
    Private ReadOnly resolver As Func(Of Integer, String)
    ''' <summary>
    ''' The four sort combos and their descending boxes are added in parallel by BuildLayout, so
    ''' index i in one list pairs with index i in the other when ExportCore builds its rules.
    ''' </summary>
    Private ReadOnly sorts As New List(Of ComboBox)
    Private ReadOnly descending As New List(Of CheckBox)

    ''' <summary>
    ''' Forwards new header colours to the action that GenelSinavBaslikStandardi.Bagla returned in
    ''' BuildLayout. Does nothing once the form is disposed or disposing, or if that action was
    ''' never set.
    ''' </summary>
    Public Sub BaslikTemasiniYenile(arka As Color, yazi As Color)
        If IsDisposed OrElse Disposing Then Exit Sub
        If Not baslikGradientYenile Is Nothing Then
            baslikGradientYenile.Invoke(arka, yazi)
        End If
    End Sub

    ''' <summary>
    ''' Stores the exam, form and translator before BuildLayout runs, because the layout already
    ''' calls D and shows exam and formNo in the heading. No data is read here: LoadLists runs on
    ''' Load, and DiliYenile reapplies captions and button styles on Shown.
    ''' </summary>
    Public Sub New(examNumber As String, opticalForm As Integer, Optional translate As Func(Of Integer, String) = Nothing)
        exam = examNumber.Trim()
        formNo = opticalForm
        resolver = translate
        Text = "Liste (Excel)"
        BackColor = Color.FromArgb(247, 249, 252)
        Font = New Font("Segoe UI", 11)
        ' An empty Size sets no minimum window size.
        MinimumSize = New Size
        BuildLayout()
        AddHandler Load, AddressOf LoadLists
        ' V1.19.0: Form gösterildiğinde buton görsel durumları
        ' tek merkezden yeniden uygulanır. Böylece butonlar eski arka plan rengiyle kalmaz.
        AddHandler Shown, AddressOf V119ButonlariUygula
    End Sub

    ''' <summary>
    ''' Looks up caption n through the translator and returns the fallback when there is no
    ''' translator, when it throws, or when it returns blank text or just the number itself. For
    ''' example, a translator that answers "15" for 15 makes D(15, "Listeler") return "Listeler".
    ''' Translator exceptions are swallowed, so a broken translation only shows the fallback text.
    ''' </summary>
    Private Function D(n As Integer, fallback As String) As String
        If resolver IsNot Nothing Then
            Try
                ' The call is inside Try so that a failing translator lands in the empty Catch and
                ' falls through to the fallback.
                Dim c As String = resolver(n)
                If Not String.IsNullOrWhiteSpace(c) AndAlso c <> n.ToString Then Return c
            Catch : End Try
        End If
        Return fallback
    End Function

#Region " Layout "

    ''' <summary>
    ''' Builds the whole control tree: a 2x3 main grid with a full-width header row, the template
    ''' list on the left, the sort and option panel on the right and a full-width button row. It
    ''' also wires every click and selection handler, so it must run once, before Load fires
    ''' LoadLists.
    ''' </summary>
    Private Sub BuildLayout()
        Dim mainTable As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .Padding = New Padding(18),
            .ColumnCount = 2,
            .RowCount = 3
        }
        ' A 43/57 split between the list column and the option column; the header and button rows
        ' span both through SetColumnSpan.
        mainTable.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 43))
        mainTable.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 57))
        ' Fixed heights for the header and button rows; the middle row takes all remaining space.
        mainTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 68))
        mainTable.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        mainTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 76))
        Controls.Add(mainTable)

        ' The heading joins the translated title with the exam and form numbers; DiliYenile
        ' rebuilds the same string after a language change.
        heading.Text = $"{D(95, "Liste Oluştur")}  ·  Sınav {exam}  ·  Optik Form {formNo}"
        heading.Dock = DockStyle.Fill
        heading.Font = New Font("Segoe UI", 19, FontStyle.Bold)
        heading.ForeColor = Color.FromArgb(30, 57, 86)
        heading.TextAlign = ContentAlignment.MiddleLeft

        ' v27.1: Renkli gradient başlık ve buna uygun X kapatma
        ' düğmesi bu tablodadır.
        Dim headerTable As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 2,
            .RowCount = 1,
            .Margin = New Padding(0)
        }
        headerTable.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' A fixed 48-pixel column holds the 40x40 close button next to the stretching heading.
        headerTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 48))

        Dim closeButton As New Button With {
            .Name = "btnListeKapat",
            .Text = "×",
            .Size = New Size(40, 40),
            .Anchor = AnchorStyles.None,
            .Margin = New Padding(0),
            .FlatStyle = FlatStyle.Flat,
            .BackColor = Color.FromArgb(230, 235, 242),
            .ForeColor = Color.FromArgb(80, 91, 106),
            .Font = New Font("Segoe UI", 18, FontStyle.Regular),
            .TextAlign = ContentAlignment.MiddleCenter,
            .UseVisualStyleBackColor = False,
            .Cursor = Cursors.Hand,
            .AccessibleName = D(108, "Kapat"),
            .AccessibleDescription = D(108, "Kapat"),
            .TabStop = True
        }
        closeButton.FlatAppearance.BorderSize = 1
        closeButton.FlatAppearance.BorderColor = Color.FromArgb(215, 224, 235)
        closeButton.FlatAppearance.MouseOverBackColor = Color.FromArgb(255, 225, 225)
        closeButton.FlatAppearance.MouseDownBackColor = Color.FromArgb(255, 202, 202)
        ' The close button only closes the form; nothing is saved or confirmed.
        AddHandler closeButton.Click, Sub(sender, e) Close()

        ' Bagla receives the header table and the heading and returns the recolouring action that
        ' BaslikTemasiniYenile invokes later. It is called before the two controls are placed in
        ' the table.
        baslikGradientYenile = GenelSinavBaslikStandardi.Bagla(headerTable, heading)
        headerTable.Controls.Add(heading, 0, 0)
        headerTable.Controls.Add(closeButton, 1, 0)
        mainTable.Controls.Add(headerTable, 0, 0)
        mainTable.SetColumnSpan(headerTable, 2)

        Dim listTable As New TableLayoutPanel With {.Dock = DockStyle.Fill, .RowCount = 2, .Padding = New Padding(0, 0, 14, 0)}
        listTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 40))
        listTable.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        listCaption.Text = D(15, "Listeler")
        listCaption.Dock = DockStyle.Fill
        listCaption.Font = New Font("Segoe UI", 12, FontStyle.Bold)
        listTable.Controls.Add(listCaption, 0, 0)
        lst.Dock = DockStyle.Fill
        ' IntegralHeight is off so that the docked list box fills its cell instead of snapping to
        ' whole item heights.
        lst.IntegralHeight = False
        lst.Font = New Font("Segoe UI", 12)
        listTable.Controls.Add(lst, 0, 1)
        mainTable.Controls.Add(listTable, 0, 1)

        ' Twelve rows: the caption (0), four sort lines (1-4), the two radio buttons (5-6), the
        ' note (7) and the four option boxes (8-11). The row styles are added in this same order,
        ' so a new control needs its row style inserted at the matching position.
        Dim sortTable As New TableLayoutPanel With {.Dock = DockStyle.Fill, .RowCount = 12, .Padding = New Padding(8, 0, 0, 0)}
        sortTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))
        For i = 0 To 3
            sortTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 56))
        Next
        sortTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 38))
        sortTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 38))
        sortTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 46))
        For i = 0 To 3
            sortTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
        Next
        sortingCaption.Text = D(91, "Sıralamalar")
        sortingCaption.Dock = DockStyle.Fill
        sortingCaption.Font = New Font("Segoe UI", 12, FontStyle.Bold)
        sortTable.Controls.Add(sortingCaption, 0, 0)

        ' Each sort line pairs a drop-down list with a descending box; the combo stays empty until
        ' SelectedChanged fills it.
        For i = 0 To 3
            Dim line As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
            line.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 75))
            line.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25))
            Dim sort As New ComboBox With {.Dock = DockStyle.Fill, .DropDownStyle = ComboBoxStyle.DropDownList, .Font = New Font("Segoe UI", 11)}
            Dim desc As New CheckBox With {.Text = "Azalan", .Dock = DockStyle.Fill}
            sorts.Add(sort)
            descending.Add(desc)
            line.Controls.Add(sort, 0, 0)
            line.Controls.Add(desc, 1, 0)
            sortTable.Controls.Add(line, 0, i + 1)
        Next

        ' When rbVisible is checked, WriteExcel writes cell by cell with Excel shown; otherwise it
        ' writes in bulk and Excel stays hidden until after the save.
        sortTable.Controls.Add(rbVisible, 0, 5)
        sortTable.Controls.Add(rbFast, 0, 6)

        excelNote.Text = D(391, "Toplama Yaz seçilirse 2. ve 3. Sıra aşağıdaki açıklamaya göre yazılır; bir öğrenciye verilecek diğer değer varsa açıklamada birlikte belirtilecektir.")
        excelNote.Dock = DockStyle.Fill
        excelNote.ForeColor = Color.DimGray
        sortTable.Controls.Add(excelNote, 0, 7)
        chkNoAnswers.Text = D(92, "Cevap Anahtarları Sayfası Oluşturma")
        chkNoLines.Text = D(93, "Alanlar Arasına Çizgi Çizme")
        chkAverage.Text = D(94, "Ortalama Ekle")
        chkStdDev.Text = D(192, "Standart Sapma Ekle")
        ' The four option boxes are read only by WriteExcel, at export time.
        sortTable.Controls.Add(chkNoAnswers, 0, 8)
        sortTable.Controls.Add(chkNoLines, 0, 9)
        sortTable.Controls.Add(chkAverage, 0, 10)
        sortTable.Controls.Add(chkStdDev, 0, 11)
        mainTable.Controls.Add(sortTable, 1, 1)

        ' The info label takes the stretching first column, and the four buttons sit in
        ' fixed-width columns after it.
        Dim buttonTable As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 5, .Padding = New Padding(0, 18, 0, 18), .Margin = New Padding(0), .CellBorderStyle = TableLayoutPanelCellBorderStyle.None}
        buttonTable.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        buttonTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 175))
        buttonTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 160))
        buttonTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 145))
        buttonTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 145))
        ' v34.1 Dalga 4: Alt panelde uretici eylemler Birincil görünür.
        GenelSinavButonStili.Uygula(btnSoruAnalizi, GenelSinavButonStili.Gorev.Birincil, Nothing)
        GenelSinavButonStili.Uygula(btnKonuPdf, GenelSinavButonStili.Gorev.Birincil, Nothing)
        GenelSinavButonStili.Uygula(btnSpecial, GenelSinavButonStili.Gorev.Birincil, Nothing)
        buttonTable.Controls.Add(info, 0, 0)
        buttonTable.Controls.Add(btnSoruAnalizi, 1, 0)
        buttonTable.Controls.Add(btnKonuPdf, 2, 0)
        buttonTable.Controls.Add(btnSpecial, 3, 0)
        buttonTable.Controls.Add(btnExport, 4, 0)
        AddHandler btnKonuPdf.Click, AddressOf KonuPdfClick
        AddHandler btnSoruAnalizi.Click, AddressOf SoruAnaliziniExcelAl
        mainTable.Controls.Add(buttonTable, 0, 2)
        mainTable.SetColumnSpan(buttonTable, 2)

        ' A selection change refreshes the button state and the sort combos; the normal and the
        ' special export share ExportCore.
        AddHandler lst.SelectedIndexChanged, AddressOf SelectedChanged
        AddHandler btnExport.Click, AddressOf ExportClick
        AddHandler btnSpecial.Click, AddressOf ExportSpecialClick
    End Sub

#End Region

#Region " V1.26.0 Konu-Madde PDF "

    ''' <summary>
    ''' Builds a topic PDF for the selected list. The list's fields are passed as key/title pairs,
    ''' the file goes into a period-named folder under the application directory, and the record
    ''' count returned by GenelSinavKonuMaddePdfV119.Olustur is shown in the info label and in a
    ''' message box. Any exception is shown as an error message and does not propagate.
    ''' </summary>
    Private Sub KonuPdfClick(sender As Object, e As EventArgs)
        Dim selected = TryCast(lst.SelectedItem, TemplateItem)
        If selected Is Nothing Then Exit Sub
        Try
            Dim secili = FieldsForSelected()
            ' A list with no fields produces no file and no message.
            If secili.Count = 0 Then Exit Sub
            Dim hedefKlasor As String = Path.Combine(Application.StartupPath, SafeFilePart(ReadExamPeriod()))
            ' CreateDirectory does nothing when the folder already exists, so this runs safely on
            ' every export.
            Directory.CreateDirectory(hedefKlasor)
            Dim aciklama As String = ReadExamDescription()
            ' Suggests the first free numbered name, KonuMadde_ plus exam plus description plus
            ' _01.pdf, and moves on to _02 and so on while those files exist.
            Dim onerilen As String = NextKonuPdfName(hedefKlasor, aciklama)
            Using dlg As New SaveFileDialog With {
                .Filter = "PDF dosyası|*.pdf", .DefaultExt = "pdf", .AddExtension = True,
                .InitialDirectory = hedefKlasor, .FileName = Path.GetFileName(onerilen),
                .OverwritePrompt = False
            }
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                Dim anahtarlar As New List(Of KeyValuePair(Of String, String))
                For Each item In secili
                    anahtarlar.Add(New KeyValuePair(Of String, String)(item.Key, item.Title))
                Next
                Dim seciliPdfAdi As String = dlg.FileName
                Dim seciliPdfKlasoru As String = Path.GetDirectoryName(seciliPdfAdi)
                ' OverwritePrompt is off, so an existing chosen file is never replaced: the first
                ' free numbered name in the chosen folder is used instead, and the typed name is
                ' dropped.
                If File.Exists(seciliPdfAdi) Then seciliPdfAdi = NextKonuPdfName(seciliPdfKlasoru, aciklama)
                Dim logo As String = Path.Combine(Application.StartupPath, "KurumLogo.png")
                ' The logo is optional; Nothing is passed when KurumLogo.png is absent from the
                ' application folder.
                If Not File.Exists(logo) Then logo = Nothing
                ' The caption callback uses an empty fallback, so captions the translator cannot
                ' resolve reach the PDF builder as empty strings.
                Dim kayitSayisi As Integer = GenelSinavKonuMaddePdfV119.Olustur(
                    db, exam, formNo, anahtarlar, seciliPdfAdi, Function(n) D(n, ""), logo)
                info.Text = String.Format(D(386, "Konu-Madde PDF oluşturuldu. Kayıt: {0} · Dosya: {1}"), kayitSayisi, Path.GetFileName(seciliPdfAdi))
                MessageBox.Show(Me, info.Text, "Konu-Madde PDF", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "Konu-Madde PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region


#Region " v26.0 Soru Analizi Excel Entegrasyonu "

    ''' <summary>
    ''' Hands the whole export to frmSoruAnaliziModern.ExportAutomatic for this exam. A returned
    ''' count of zero or less shows the nothing-found message instead of a count. It does not use
    ''' the selected list, so UpdateActionButtons never disables this button.
    ''' </summary>
    Private Sub SoruAnaliziniExcelAl(sender As Object, e As EventArgs)
        Try
            Dim satir As Integer = frmSoruAnaliziModern.ExportAutomatic(exam)
            info.Text = If(satir > 0, String.Format(D(384, "Soru analizleri Excel dosyasına yazıldı. Kayıt: {0}"), satir), D(385, "Aktarılacak soru analiz kaydı bulunamadı."))
        Catch ex As Exception
            MessageBox.Show(ex.Message, D(105, "Soru Analizi"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region " Data "

    ''' <summary>
    ''' Runs on Load and fills the template list with every ListeTanimlari row for this form in
    ''' ListeNo order. Setting SelectedIndex to 0 raises SelectedChanged, which loads the first
    ''' template's fields into the sort combos. When no template exists, UpdateActionButtons
    ''' disables the list buttons. A missing database file is reported in the same error box as a
    ''' failing query.
    ''' </summary>
    Private Sub LoadLists(sender As Object, e As EventArgs)
        Try
            If Not File.Exists(db) Then Throw New FileNotFoundException(D(387, "Liste bilgisi bulunan sınav veritabanı dosyası bulunamadı."), db)
            ' Read Only=True opens the file without write access; every connection in this form
            ' uses the same setting.
            Using cn As New SQLiteConnection($"Data Source={db};Version=3;Read Only=True;")
                cn.Open()
                Using cmd As New SQLiteCommand("SELECT ListeNo,ListeAdi FROM ListeTanimlari WHERE FormNo=@f ORDER BY ListeNo", cn)
                    cmd.Parameters.AddWithValue("@f", formNo)
                    Using r = cmd.ExecuteReader
                        While r.Read
                            lst.Items.Add(New TemplateItem With {.No = Convert.ToInt32(r("ListeNo")), .Title = Convert.ToString(r("ListeAdi"))})
                        End While
                    End Using
                End Using
            End Using
            ' When the list is empty, no selection event fires, so the button state must be set
            ' explicitly on the next line.
            If lst.Items.Count > 0 Then lst.SelectedIndex = 0 Else info.Text = String.Empty
            UpdateActionButtons()
        Catch ex As Exception
            MessageBox.Show(ex.Message, D(15, "Listeler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the selected template's field keys from ListeAlanlari in Sira order, each paired
    ''' with a display title, or an empty list when nothing is selected. Titles come from the
    ''' optical field names for OPTIK:n keys, from fixed texts for the two KAYIT keys and from the
    ''' exam's lesson names for DERS keys; any other key is its own title. It opens the databases on
    ''' every call, and SelectedChanged, ExportCore and KonuPdfClick each call it anew.
    ''' </summary>
    Private Function FieldsForSelected() As List(Of FieldItem)
        Dim selected = TryCast(lst.SelectedItem, TemplateItem)
        Dim result As New List(Of FieldItem)
        If selected Is Nothing Then Return result
        Dim customNames As New Dictionary(Of Integer, String)
        If File.Exists(optdb) Then
            Using cn As New SQLiteConnection($"Data Source={optdb};Version=3;Read Only=True;")
                cn.Open()
                Using cmd As New SQLiteCommand("SELECT AlanNo,AlanAdi FROM OptikFormAlanlari WHERE FormKodu=@f", cn)
                    ' FormKodu is compared as text, so the form number is written with invariant
                    ' digits.
                    cmd.Parameters.AddWithValue("@f", formNo.ToString(CultureInfo.InvariantCulture))
                    Using r = cmd.ExecuteReader
                        While r.Read
                            customNames(Convert.ToInt32(r("AlanNo"))) = Convert.ToString(r("AlanAdi"))
                        End While
                    End Using
                End Using
            End Using
        End If
        ' v26.0: Listede "Ders 01-..." değil, sınavın kayıtlı ders adları görünür.
        Dim dersAdlari As New Dictionary(Of Integer, String)
        ' A blank lesson name is not stored, so that lesson falls back to the numbered Ders nn
        ' title below.
        Using cn As New SQLiteConnection($"Data Source={db};Version=3;Read Only=True;")
            cn.Open()
            Using cmd As New SQLiteCommand("SELECT DersNo,DersAdi FROM SinavDersleri WHERE SinavNo=@exam", cn)
                cmd.Parameters.AddWithValue("@exam", exam)
                Using r = cmd.ExecuteReader
                    While r.Read
                        Dim dersNo As Integer = Convert.ToInt32(r("DersNo"))
                        Dim dersAdi As String = If(r("DersAdi") Is DBNull.Value, "", Convert.ToString(r("DersAdi")).Trim())
                        If dersAdi.Length > 0 Then dersAdlari(dersNo) = dersAdi
                    End While
                End Using
            End Using
        End Using
        Using cn As New SQLiteConnection($"Data Source={db};Version=3;Read Only=True;")
            cn.Open()
            Using cmd As New SQLiteCommand("SELECT AlanAnahtari FROM ListeAlanlari WHERE FormNo=@f AND ListeNo=@n ORDER BY Sira", cn)
                cmd.Parameters.AddWithValue("@f", formNo)
                cmd.Parameters.AddWithValue("@n", selected.No)
                Using r = cmd.ExecuteReader
                    While r.Read
                        Dim key = Convert.ToString(r(0))
                        Dim title = key
                        ' OPTIK:7 becomes the optical field name stored for AlanNo 7; a
                        ' non-numeric suffix or an unknown number keeps the raw key as title.
                        If key.StartsWith("OPTIK:", StringComparison.OrdinalIgnoreCase) Then
                            Dim n As Integer
                            If Integer.TryParse(key.Substring(6), n) AndAlso customNames.ContainsKey(n) Then title = customNames(n)
                        ElseIf key.Equals("KAYIT:SIRA", StringComparison.OrdinalIgnoreCase) Then
                            title = "Sıra Numarası"
                        ElseIf key.Equals("KAYIT:KITAPCIK", StringComparison.OrdinalIgnoreCase) Then
                            title = "Kitapçık"
                        ElseIf key.StartsWith("DERS:", StringComparison.OrdinalIgnoreCase) Then
                            Dim parts = key.Split(":"c)
                            If parts.Length = 3 Then
                                Dim dersTitle = "Ders " & parts(1).PadLeft(2, "0"c)
                                Dim derNo As Integer
                                If Integer.TryParse(parts(1), derNo) AndAlso dersAdlari.ContainsKey(derNo) Then dersTitle = dersAdlari(derNo)
                                title = dersTitle & " - " & parts(2)
                            End If
                        End If
                        result.Add(New FieldItem With {.Key = key, .Title = title})
                    End While
                End Using
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Enables the three list-dependent buttons only while a template is selected.
    ''' </summary>
    Private Sub UpdateActionButtons()
        Dim secili As Boolean = lst.SelectedItem IsNot Nothing
        btnExport.Enabled = secili
        btnSpecial.Enabled = secili
        btnKonuPdf.Enabled = secili
    End Sub

    ''' <summary>
    ''' Rebuilds all four sort combos from the new template's fields. Each combo starts with the
    ''' no-sorting text at index 0 and is reset to it, so earlier sort choices are dropped. An error
    ''' while reading the fields ends up in the info label, not in a message box.
    ''' </summary>
    Private Sub SelectedChanged(sender As Object, e As EventArgs)
        UpdateActionButtons
        Try
            Dim available = FieldsForSelected()
            For Each s In sorts
                s.Items.Clear()
                s.Items.Add(D(392, "Sıralama yok"))
                For Each f In available
                    s.Items.Add(f)
                Next
                s.SelectedIndex = 0
            Next
            info.Text = String.Format(D(382, "Seçili listede {0} alan var."), available.Count)
        Catch ex As Exception
            info.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Wraps an identifier in SQLite brackets and doubles any closing bracket: a]b becomes [a]]b].
    ''' </summary>
    Private Function QuoteId(column As String) As String
        Return "[" & column.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Produces one string row per TransferGecici row of the exam, in SatirNo order, with one
    ''' column per requested field in the given order. All lookups are loaded into dictionaries
    ''' first on one connection; then each field key picks its value by its prefix (OPTIK, DERS,
    ''' SIRALAMA, KAYIT or TOPLAM), and an unknown key or a missing lookup leaves the cell empty.
    ''' Column positions, not titles, tie the table to the field list, and both ExportCore and
    ''' BuildSpecialData rely on that.
    ''' </summary>
    Private Function LoadData(columns As List(Of FieldItem)) As DataTable
        Dim result As New DataTable("Liste")
        For Each c In columns
            Dim title = c.Title
            Dim i = 2
            ' DataTable column names must be unique, so repeated titles get a counter: Net, Net
            ' (2), Net (3).
            While result.Columns.Contains(title)
                title = c.Title & " (" & i.ToString() & ")"
                i += 1
            End While
            result.Columns.Add(title, GetType(String))
        Next
        Dim sql As String = "SELECT g.* FROM TransferGecici g WHERE g.SinavNo=@exam ORDER BY g.SatirNo"

        ' v27.0: Ortak optik sonucu önce TransferGecici'den okunur. Şablonun
        ' eski AlanNoXX numarası uzunluk hesabını bozduğunda görünen "Alan 03"
        ' kolonlarının ana akışta boş kalmaması için OPTIK:kayıt numarasından
        ' cari AlanNoXX sütun adı her zaman deterministik çözümlenir.
        Dim optikFieldColumns As New Dictionary(Of Integer, Integer)
        ' Maps each optical field number to its ALANnn column in TransferGecici by counting only
        ' fields with a positive length, in AlanNo order. For example, fields 1 (length 5), 2
        ' (length 0) and 3 (length 2) map 1 to ALAN01 and 3 to ALAN02, and field 2 gets no column.
        If File.Exists(optdb) Then
            Using optCn As New SQLiteConnection($"Data Source={optdb};Version=3;Read Only=True;")
                optCn.Open()
                Using optCmd As New SQLiteCommand("SELECT AlanNo,AlanUzunlugu FROM OptikFormAlanlari WHERE FormKodu=@f ORDER BY AlanNo", optCn)
                    optCmd.Parameters.AddWithValue("@f", formNo.ToString(CultureInfo.InvariantCulture))
                    Using optReader = optCmd.ExecuteReader()
                        Dim geciciColumn As Integer = 0
                        While optReader.Read()
                            Dim uzunluk As Integer = Convert.ToInt32(optReader("AlanUzunlugu"))
                            If uzunluk > 0 Then
                                geciciColumn += 1
                                optikFieldColumns(Convert.ToInt32(optReader("AlanNo"))) = geciciColumn
                            End If
                        End While
                    End Using
                End Using
            End Using
        End If

        Using cn As New SQLiteConnection($"Data Source={db};Version=3;Read Only=True;")
            cn.Open()
            ' Totals per SatirNo, keyed by column name without regard to case, so that the TOPLAM
            ' lookup below can rebuild the name from the field key.
            Dim totals As New Dictionary(Of Integer, Dictionary(Of String, String))
            Using cmd As New SQLiteCommand("SELECT SatirNo,ToplamDogru,ToplamYanlis,ToplamBos,ToplamNet,ToplamPuan FROM DegerlendirmeToplam WHERE SinavNo=@exam", cn)
                cmd.Parameters.AddWithValue("@exam", exam)
                Using r = cmd.ExecuteReader
                    While r.Read
                        Dim row As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                        For Each alan In {"ToplamDogru", "ToplamYanlis", "ToplamBos", "ToplamNet", "ToplamPuan"}
                            row(alan) = Convert.ToString(r(alan), CultureInfo.InvariantCulture)
                        Next
                        totals(Convert.ToInt32(r("SatirNo"))) = row
                    End While
                End Using
            End Using
            ' Answer keys under "lesson:BOOKLET", with the booklet trimmed and upper-cased so it
            ' matches the booklet read from each transfer row.
            Dim answers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using cmd As New SQLiteCommand("SELECT DersNo,Kitapcik,Cevaplar FROM CevapAnahtarlari WHERE SinavNo=@exam", cn)
                cmd.Parameters.AddWithValue("@exam", exam)
                Using r = cmd.ExecuteReader
                    While r.Read
                        Dim key As String = Convert.ToInt32(r("DersNo")).ToString(CultureInfo.InvariantCulture) & ":" & Convert.ToString(r("Kitapcik")).Trim().ToUpperInvariant()
                        answers(key) = If(r("Cevaplar") Is DBNull.Value, "", Convert.ToString(r("Cevaplar")).ToUpperInvariant())
                    End While
                End Using
            End Using
            ' Question count per lesson number as text, for the SORUSAYISI field.
            Dim forms As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using cmd As New SQLiteCommand("SELECT DersNo,SoruSayisi FROM SinavDersleri WHERE SinavNo=@exam", cn)
                cmd.Parameters.AddWithValue("@exam", exam)
                Using r = cmd.ExecuteReader
                    While r.Read
                        forms(Convert.ToInt32(r("DersNo")).ToString(CultureInfo.InvariantCulture)) = Convert.ToString(r("SoruSayisi"), CultureInfo.InvariantCulture)
                    End While
                End Using
            End Using
            Dim rankRanges As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            ' Overall ranks for four totals. The first three rank higher values first, and
            ' ToplamYanlis ranks fewer wrong answers first. The column names come from this fixed
            ' list, so the concatenated SQL only ever names these columns.
            For Each rankSpec In {"1:ToplamPuan:DESC", "2:ToplamNet:DESC", "3:ToplamDogru:DESC", "4:ToplamYanlis:ASC"}
                Dim hf() As String = rankSpec.Split(":"c)
                Dim ranks As New List(Of KeyValuePair(Of Integer, Double))
                Using cmd As New SQLiteCommand("SELECT SatirNo," & hf(1) & " FROM DegerlendirmeToplam WHERE SinavNo=@e", cn)
                    cmd.Parameters.AddWithValue("@e", exam)
                    Using r = cmd.ExecuteReader
                        While r.Read
                            ' Rows with a null total get no rank, so their SIRALAMA cell stays
                            ' empty.
                            If r(1) IsNot DBNull.Value Then ranks.Add(New KeyValuePair(Of Integer, Double)(Convert.ToInt32(r(0)), Convert.ToDouble(r(1), CultureInfo.InvariantCulture)))
                        End While
                    End Using
                End Using
                ranks.Sort(Function(a, b) If(hf(2) = "ASC", a.Value.CompareTo(b.Value), b.Value.CompareTo(a.Value)))
                Dim cr As Integer = 0, pv As Double = 0
                For i = 0 To ranks.Count - 1
                    ' Equal values share a rank, and the next distinct value skips ahead
                    ' (competition ranking): 90, 85, 85, 80 get 1, 2, 2, 4. Ties use exact Double
                    ' equality.
                    If i = 0 OrElse ranks(i).Value <> pv Then cr = i + 1
                    pv = ranks(i).Value
                    ' Stored under "SatirNo:T:n", which the SIRALAMA:n field reads.
                    rankRanges(ranks(i).Key.ToString(CultureInfo.InvariantCulture) & ":T:" & hf(0)) = cr.ToString(CultureInfo.InvariantCulture)
                Next
            Next
            ' Ders bazinda puan ve net siralari hesaplanir.
            For Each rankSpec In {"1:Puan", "2:Net"}
                ' Per-lesson ranks by Puan (1) and Net (2), always highest first. Rows are grouped
                ' by lesson, so each lesson is ranked only among its own rows.
                Dim parts() As String = rankSpec.Split(":"c)
                Dim perLesson As New Dictionary(Of Integer, List(Of KeyValuePair(Of Integer, Double)))
                Using cmd As New SQLiteCommand("SELECT SatirNo,DersNo," & parts(1) & " FROM DegerlendirmeDers WHERE SinavNo=@e", cn)
                    cmd.Parameters.AddWithValue("@e", exam)
                    Using r = cmd.ExecuteReader
                        While r.Read
                            If r(2) Is DBNull.Value Then Continue While
                            Dim derNo As Integer = Convert.ToInt32(r(1))
                            If Not perLesson.ContainsKey(derNo) Then perLesson(derNo) = New List(Of KeyValuePair(Of Integer, Double))
                            perLesson(derNo).Add(New KeyValuePair(Of Integer, Double)(Convert.ToInt32(r(0)), Convert.ToDouble(r(2), CultureInfo.InvariantCulture)))
                        End While
                    End Using
                End Using
                For Each de In perLesson
                    Dim ranks = de.Value
                    ranks.Sort(Function(a, b) b.Value.CompareTo(a.Value))
                    Dim cr As Integer = 0, pv As Double = 0
                    For i = 0 To ranks.Count - 1
                        If i = 0 OrElse ranks(i).Value <> pv Then cr = i + 1
                        pv = ranks(i).Value
                        ' Stored under "SatirNo:D:lesson:n", which the SIRA1 and SIRA2 lesson
                        ' fields read.
                        rankRanges(ranks(i).Key.ToString(CultureInfo.InvariantCulture) & ":D:" & de.Key.ToString(CultureInfo.InvariantCulture) & ":" & parts(0)) = cr.ToString(CultureInfo.InvariantCulture)
                    Next
                Next
            Next

            ' Lesson results keyed "SatirNo:DersNo", with upper-cased field names so that
            ' DERS:n:Net and DERS:n:NET find the same value; nulls become empty strings.
            Dim lessonValues As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
            Using cmd As New SQLiteCommand("SELECT SatirNo,DersNo,Dogru,Yanlis,Bos,Net,Puan FROM DegerlendirmeDers WHERE SinavNo=@exam", cn)
                cmd.Parameters.AddWithValue("@exam", exam)
                Using r = cmd.ExecuteReader
                    While r.Read()
                        Dim rowKey As String = Convert.ToString(r("SatirNo")) & ":" & Convert.ToString(r("DersNo"))
                        Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                        For Each fieldName In {"Dogru", "Yanlis", "Bos", "Net", "Puan"}
                            values(fieldName.ToUpperInvariant()) = If(r(fieldName) Is DBNull.Value, "", Convert.ToString(r(fieldName), CultureInfo.InvariantCulture))
                        Next
                        lessonValues(rowKey) = values
                    End While
                End Using
            End Using

            ' Harici alanlar OgrenciHariciAlanlar tablosundan okunur.
            Dim hariciDegerler As New Dictionary(Of String, String)(StringComparer.Ordinal)
            ' Values for optical fields that have no ALANnn column, keyed "SatirNo:AlanNo".
            Using cmdHarici As New SQLiteCommand("SELECT SatirNo,AlanNo,Deger FROM OgrenciHariciAlanlar WHERE SinavNo=@exam", cn)
                cmdHarici.Parameters.AddWithValue("@exam", exam)
                Using rHarici = cmdHarici.ExecuteReader
                    While rHarici.Read
                        Dim anahtar As String = Convert.ToInt32(rHarici("SatirNo")).ToString(CultureInfo.InvariantCulture) & ":" & Convert.ToInt32(rHarici("AlanNo")).ToString(CultureInfo.InvariantCulture)
                        hariciDegerler(anahtar) = If(rHarici("Deger") Is DBNull.Value, "", Convert.ToString(rHarici("Deger")))
                    End While
                End Using
            End Using
            Using cmd As New SQLiteCommand(sql, cn)
                cmd.Parameters.AddWithValue("@exam", exam)
                Using reader = cmd.ExecuteReader
                    While reader.Read
                        Dim row = result.NewRow
                        ' SatirNo drives every lookup for this row; KAYIT:SIRA shows it until
                        ' ExportCore renumbers the rows after sorting.
                        Dim satir As Integer = Convert.ToInt32(reader("SatirNo"))
                        For i = 0 To columns.Count - 1
                            Dim key = columns(i).Key
                            Dim value As String = ""
                            If key.StartsWith("OPTIK:", StringComparison.OrdinalIgnoreCase) Then
                                Dim fieldNo As Integer
                                If Integer.TryParse(key.Substring(6), fieldNo) Then
                                    If optikFieldColumns.ContainsKey(fieldNo) Then
                                        ' The column name uses two digits, so mapped column 3
                                        ' reads ALAN03.
                                        Dim sourceColumn As String = "ALAN" & optikFieldColumns(fieldNo).ToString("00")
                                        Dim rawValue = reader(sourceColumn)
                                        If rawValue IsNot DBNull.Value Then value = Convert.ToString(rawValue)
                                    Else
                                        hariciDegerler.TryGetValue(satir.ToString(CultureInfo.InvariantCulture) & ":" & fieldNo.ToString(CultureInfo.InvariantCulture), value)
                                    End If
                                End If
                            ElseIf key.StartsWith("DERS:", StringComparison.OrdinalIgnoreCase) Then
                                ' A DERS key first takes the stored lesson result for its field.
                                ' The special fields then overwrite it: SIRA1 and SIRA2 read the
                                ' per-lesson Puan or Net rank, SORUSAYISI the question count,
                                ' OGRENCICEVAP the transfer row's CEVAPn column and DOGRUCEVAP the
                                ' answer key of the row's booklet.
                                Dim f() As String = key.Split(":"c)
                                If f.Length = 3 Then
                                    Dim ders As String = satir.ToString() & ":" & Convert.ToInt32(f(1)).ToString()
                                    Dim alan As String = f(2).ToUpperInvariant()
                                    If lessonValues.ContainsKey(ders) Then lessonValues(ders).TryGetValue(alan, value)
                                    If alan = "SIRA1" OrElse alan = "SIRA2" Then
                                        rankRanges.TryGetValue(satir.ToString(CultureInfo.InvariantCulture) & ":D:" & Convert.ToInt32(f(1)).ToString(CultureInfo.InvariantCulture) & ":" & alan.Substring(4), value)
                                    End If
                                    If alan = "SORUSAYISI" Then forms.TryGetValue(Convert.ToInt32(f(1)).ToString(CultureInfo.InvariantCulture), value)
                                    If alan = "OGRENCICEVAP" Then
                                        Dim q As Integer = Convert.ToInt32(f(1))
                                        ' The lesson number selects the CEVAPn column and is read
                                        ' only for lessons 1 to 50; a null column leaves the value
                                        ' found earlier.
                                        If q >= 1 AndAlso q <= 50 AndAlso reader("CEVAP" & q.ToString(CultureInfo.InvariantCulture)) IsNot DBNull.Value Then value = Convert.ToString(reader("CEVAP" & q.ToString(CultureInfo.InvariantCulture)))
                                    End If
                                    If alan = "DOGRUCEVAP" Then
                                        Dim bk As String = If(reader("Kitapcik") Is DBNull.Value, "", Convert.ToString(reader("Kitapcik")).Trim().ToUpperInvariant())
                                        answers.TryGetValue(Convert.ToInt32(f(1)).ToString(CultureInfo.InvariantCulture) & ":" & bk, value)
                                    End If
                                End If
                            ElseIf key.StartsWith("SIRALAMA:", StringComparison.OrdinalIgnoreCase) Then
                                ' SIRALAMA:2, for example, reads the ToplamNet rank stored under
                                ' "SatirNo:T:2".
                                rankRanges.TryGetValue(satir.ToString(CultureInfo.InvariantCulture) & ":T:" & key.Substring(9), value)
                            ElseIf key.StartsWith("KAYIT:", StringComparison.OrdinalIgnoreCase) Then
                                If key.Equals("KAYIT:SIRA", StringComparison.OrdinalIgnoreCase) Then value = satir.ToString(CultureInfo.InvariantCulture)
                                If key.Equals("KAYIT:KITAPCIK", StringComparison.OrdinalIgnoreCase) AndAlso reader("Kitapcik") IsNot DBNull.Value Then value = Convert.ToString(reader("Kitapcik"))
                            ElseIf key.StartsWith("TOPLAM:", StringComparison.OrdinalIgnoreCase) Then
                                ' Rebuilds the totals column name from the key's suffix:
                                ' TOPLAM:NET gives Toplam + N + et, that is ToplamNet, and
                                ' TOPLAM:DOGRU gives ToplamDogru.
                                If totals.ContainsKey(satir) Then totals(satir).TryGetValue("Toplam" & key.Substring(7).ToLowerInvariant().Substring(0, 1).ToUpperInvariant() & key.Substring(8).ToLowerInvariant(), value)
                            End If
                            row(i) = value
                        Next
                        result.Rows.Add(row)
                    End While
                End Using
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Returns the first missing OzelListe_ plus exam plus description plus _NN.xlsx in the folder,
    ''' counting from 01. Numbers past 99 simply get more digits, and an IOException is raised only
    ''' after 999999 taken names.
    ''' </summary>
    Private Function NextSpecialFileName(folder As String, explanation As String) As String
        Dim baseName As String = "OzelListe_" & SafeFilePart(exam) & "_" & SafeFilePart(explanation) & "_"
        For no As Integer = 1 To 999999
            Dim candidate As String = Path.Combine(folder, baseName & no.ToString("00", CultureInfo.InvariantCulture) & ".xlsx")
            If Not File.Exists(candidate) Then Return candidate
        Next
        Throw New IOException(D(393, "Kullanılabilir özel liste dosya adı bulunamadı."))
    End Function


    ''' <summary>
    ''' Chooses the scoring mode for the special list. A sinav.ini with at least 14 lines decides by
    ''' the first of its 14th, 13th and 11th lines that reads True, checked in that order. If the
    ''' file is missing, unreadable or shorter, or if none of those lines is True, the OzelListeKat
    ''' and OzelListe10 flags decide, and 1 is the default.
    ''' </summary>
    Private Function OzelListeTuru() As Integer
        ' v33.4c-ust-7: Dizindeki sinav.ini ayari otorite kaynagidir.
        ' 0=Soru(10 katsayi), 1=Soru(1 katsayi), 2=Katsayi(10 katsayi).
        Dim iniYolu As String = Path.Combine(Application.StartupPath, "sinav.ini")
        If File.Exists(iniYolu) Then
            Try
                Dim satirlar As String() = File.ReadAllLines(iniYolu)
                If satirlar.Length >= 14 Then
                    If satirlar(13).Trim.Equals("True", StringComparison.OrdinalIgnoreCase) Then Return 2
                    If satirlar(12).Trim.Equals("True", StringComparison.OrdinalIgnoreCase) Then Return 1
                    If satirlar(10).Trim.Equals("True", StringComparison.OrdinalIgnoreCase) Then Return 0
                End If
            Catch
                ' INI okunmazsa geri donuk uyumluluk için global degiskenler kullanilir.
            End Try
        End If
        If OzelListeKat Then Return 2
        If OzelListe10 Then Return 0
        Return 1
    End Function

    ''' <summary>
    ''' Decides whether a student's answer matches the key for one question. X accepts anything,
    ''' even a blank; an empty key or an empty answer is wrong; a key longer than one character must
    ''' match exactly. The single letters G to P accept any answer contained in their string, so key
    ''' G accepts 1, 3, A or C; because this is a substring test, a multi-character answer found in
    ''' that string also counts. Any other single key needs an exact match ignoring case.
    ''' </summary>
    Private Shared Function OzelCevapDogru(anahtar As String, ogrenci As String) As Boolean
        If anahtar = "X" Then Return True
        If anahtar.Length = 0 OrElse ogrenci.Length = 0 Then Return False
        If anahtar.Length > 1 Then Return String.Equals(anahtar, ogrenci, StringComparison.OrdinalIgnoreCase)
        Select Case anahtar
            Case "G" : Return "13AC".Contains(ogrenci)
            Case "H" : Return "14AD".Contains(ogrenci)
            Case "I" : Return "15AE".Contains(ogrenci)
            Case "J" : Return "23BC".Contains(ogrenci)
            Case "K" : Return "24BD".Contains(ogrenci)
            Case "L" : Return "25BE".Contains(ogrenci)
            Case "M" : Return "34CD".Contains(ogrenci)
            Case "N" : Return "35CE".Contains(ogrenci)
            Case "O" : Return "45DE".Contains(ogrenci)
            Case "P" : Return "12AB".Contains(ogrenci)
            Case Else : Return String.Equals(anahtar, ogrenci, StringComparison.OrdinalIgnoreCase)
        End Select
    End Function

    ''' <summary>
    ''' Turns the normal list into the special list. Every DERS field of answer kind 0 or 4 (as
    ''' GenelSinavOzelListeFormati.CevapAlanTuru reports) for a lesson with a known question count
    ''' becomes one column per question; all other columns are copied. New keys have the form
    ''' OZEL:SAYI: or OZEL:METIN: plus the original key plus the question number, for example
    ''' OZEL:SAYI:DERS:01:OGRENCICEVAP:3. The column test must stay identical in the header pass and
    ''' the row pass, or values would shift against their titles.
    ''' </summary>
    Private Function BuildSpecialData(originalColumns As List(Of FieldItem), original As DataTable) As KeyValuePair(Of List(Of FieldItem), DataTable)
        Dim ozelTur As Integer = OzelListeTuru()
        Dim questionCounts As New Dictionary(Of Integer, Integer)
        Dim answersMap As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim lessonCoefficients As New Dictionary(Of Integer, Double)
        Dim customScores As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
        ' Loads question counts, each lesson's correct-answer coefficient (0 when null or
        ' unparsable), the answer keys under lesson:BOOKLET and, in mode 2 only, per-question
        ' scores under lesson:BOOKLET:question.
        Using cn As New SQLiteConnection($"Data Source={db};Version=3;Read Only=True;")
            cn.Open()
            Using cmd As New SQLiteCommand("SELECT DersNo,SoruSayisi,DogruKatsayisi FROM SinavDersleri WHERE SinavNo=@e", cn)
                cmd.Parameters.AddWithValue("@e", exam)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim dersNo As Integer = Convert.ToInt32(r("DersNo"))
                        questionCounts(dersNo) = Convert.ToInt32(r("SoruSayisi"))
                        Dim katsayi As Double = 0.0R
                        If Not r("DogruKatsayisi") Is DBNull.Value Then _
                            Double.TryParse(Convert.ToString(r("DogruKatsayisi"), CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, katsayi)
                        lessonCoefficients(dersNo) = katsayi
                    End While
                End Using
            End Using
            Using cmd As New SQLiteCommand("SELECT DersNo,Kitapcik,Cevaplar FROM CevapAnahtarlari WHERE SinavNo=@e", cn)
                cmd.Parameters.AddWithValue("@e", exam)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim key As String = Convert.ToInt32(r("DersNo")).ToString(CultureInfo.InvariantCulture) & ":" & Convert.ToString(r("Kitapcik")).Trim().ToUpperInvariant()
                        answersMap(key) = If(r("Cevaplar") Is DBNull.Value, "", Convert.ToString(r("Cevaplar"))).ToUpperInvariant()
                    End While
                End Using
            End Using
            If ozelTur = 2 Then
                Using cmd As New SQLiteCommand("SELECT DersNo,Kitapcik,SoruNo,Puan FROM DegerlendirmeOzelPuanlar WHERE SinavNo=@e", cn)
                    cmd.Parameters.AddWithValue("@e", exam)
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            Dim key As String = Convert.ToInt32(r("DersNo")).ToString(CultureInfo.InvariantCulture) & ":" & Convert.ToString(r("Kitapcik")).Trim().ToUpperInvariant() & ":" & Convert.ToInt32(r("SoruNo")).ToString(CultureInfo.InvariantCulture)
                            customScores(key) = Convert.ToDouble(r("Puan"), CultureInfo.InvariantCulture)
                        End While
                    End Using
                End Using
            End If
        End Using

        Dim newColumns As New List(Of FieldItem)
        Dim newTable As New DataTable("OzelListe")
        For Each col In originalColumns
            ' Leading zeros are stripped from the lesson number, so DERS:01:X and DERS:1:X both
            ' mean lesson 1.
            Dim derMatch = System.Text.RegularExpressions.Regex.Match(col.Key, "^DERS:0*([0-9]+):(.+)$")
            Dim lessonNo As Integer = If(derMatch.Success, Integer.Parse(derMatch.Groups(1).Value, CultureInfo.InvariantCulture), 0)
            Dim lessonAlan As String = If(derMatch.Success, derMatch.Groups(2).Value, String.Empty)
            Dim specialKind As Integer = GenelSinavOzelListeFormati.CevapAlanTuru(lessonAlan)
            Dim isAnswer As Boolean = derMatch.Success AndAlso questionCounts.ContainsKey(lessonNo) AndAlso
                (specialKind = 0 OrElse specialKind = 4)
            If isAnswer Then
                Dim count As Integer = questionCounts(lessonNo)
                For q = 1 To count
                    Dim title As String = col.Title & " " & q.ToString(CultureInfo.InvariantCulture)
                    ' Titles are made unique by appending underscores: a second "Matematik 1"
                    ' becomes "Matematik 1_".
                    While newTable.Columns.Contains(title) : title &= "_" : End While
                    ' Fields whose name starts with O, except OGRENCIPUAN, are marked numeric
                    ' unless the mode is 1; ExcelFieldKind then formats these OZEL:SAYI columns as
                    ' two-decimal numbers.
                    Dim numeric As Boolean = (lessonAlan.ToUpperInvariant().StartsWith("O", StringComparison.Ordinal) AndAlso lessonAlan.ToUpperInvariant() <> "OGRENCIPUAN") AndAlso ozelTur <> 1
                    newColumns.Add(New FieldItem With {.Key = If(numeric, "OZEL:SAYI:", "OZEL:METIN:") & col.Key & ":" & q.ToString(CultureInfo.InvariantCulture), .Title = title})
                    newTable.Columns.Add(title, GetType(String))
                Next
            Else
                Dim title As String = col.Title
                While newTable.Columns.Contains(title) : title &= "_" : End While
                newColumns.Add(New FieldItem With {.Key = col.Key, .Title = title})
                newTable.Columns.Add(title, GetType(String))
            End If
        Next
        ' Booklets in SatirNo order, the same order LoadData used, so that the n-th original row
        ' can take the n-th booklet when the list has no KAYIT:KITAPCIK column. A null booklet
        ' counts as A.
        Dim studentBooklets As New List(Of String)
        Using cnOrg As New SQLiteConnection($"Data Source={db};Version=3;Read Only=True;")
            cnOrg.Open()
            Using cmdOrg As New SQLiteCommand("SELECT Kitapcik FROM TransferGecici WHERE SinavNo=@e ORDER BY SatirNo", cnOrg)
                cmdOrg.Parameters.AddWithValue("@e", exam)
                Using rOrg = cmdOrg.ExecuteReader()
                    While rOrg.Read()
                        studentBooklets.Add(If(rOrg("Kitapcik") Is DBNull.Value, "A", Convert.ToString(rOrg("Kitapcik")).Trim().ToUpperInvariant()))
                    End While
                End Using
            End Using
        End Using
        Dim rowIndex As Integer = 0
        Dim studentBookletIndex As Integer = 0
        For Each r As DataRow In original.Rows
            Dim newRow = newTable.NewRow()
            Dim activeBooklet As String = "A"
            ' A KAYIT:KITAPCIK column in the list takes precedence over the booklets read from
            ' TransferGecici, and an empty result falls back to A.
            Dim bookletIndex = originalColumns.FindIndex(Function(f) f.Key.Equals("KAYIT:KITAPCIK", StringComparison.OrdinalIgnoreCase))
            If bookletIndex >= 0 Then activeBooklet = Convert.ToString(r(bookletIndex)).Trim().ToUpperInvariant()
            If bookletIndex < 0 AndAlso studentBookletIndex < studentBooklets.Count Then activeBooklet = studentBooklets(studentBookletIndex)
            If activeBooklet = "" Then activeBooklet = "A"
            studentBookletIndex += 1

            ' rowIndex is the write position in the new row; it moves ahead of colIndex by one for
            ' each extra question column.
            rowIndex = 0
            For colIndex = 0 To originalColumns.Count - 1
                Dim originalColumn = originalColumns(colIndex)
                Dim csMatch = System.Text.RegularExpressions.Regex.Match(originalColumn.Key, "^DERS:0*([0-9]+):(.+)$")
                Dim csLessonNo As Integer = If(csMatch.Success, Integer.Parse(csMatch.Groups(1).Value, CultureInfo.InvariantCulture), 0)
                Dim csLessonAlan As String = If(csMatch.Success, csMatch.Groups(2).Value, String.Empty)
                Dim csSpecialKind As Integer = GenelSinavOzelListeFormati.CevapAlanTuru(csLessonAlan)
                Dim isAnswer As Boolean = csMatch.Success AndAlso questionCounts.ContainsKey(csLessonNo) AndAlso
                    (csSpecialKind = 0 OrElse csSpecialKind = 4)
                If Not isAnswer Then
                    newRow(rowIndex) = Convert.ToString(r(colIndex)) : rowIndex += 1 : Continue For
                End If
                Dim answer As String = Convert.ToString(r(colIndex))
                Dim specificAnswer As Boolean = (csLessonAlan.ToUpperInvariant().StartsWith("O", StringComparison.Ordinal) AndAlso csLessonAlan.ToUpperInvariant() <> "OGRENCIPUAN")
                ' Answers and keys are read per question, either from a ;-separated list or one
                ' character at a time: for ABCD question 2 is B, for A;BC;D it is BC. Positions
                ' past the end give empty strings.
                Dim splitAnswer As String() = If(answer.Contains(";"), answer.Split(";"c), Nothing)
                Dim correct As String = ""
                answersMap.TryGetValue(csLessonNo.ToString(CultureInfo.InvariantCulture) & ":" & activeBooklet, correct)
                ' TryGetValue leaves correct as Nothing when this lesson and booklet have no key,
                ' so it is reset to empty before Contains and Length are used.
                If correct Is Nothing Then correct = ""
                Dim splitCorrect As String() = If(correct.Contains(";"), correct.Split(";"c), Nothing)
                For q = 1 To questionCounts(csLessonNo)
                    Dim chosen As String = ""
                    If splitAnswer IsNot Nothing Then
                        If q <= splitAnswer.Length Then chosen = splitAnswer(q - 1).Trim()
                    ElseIf q <= answer.Length Then
                        chosen = answer.Substring(q - 1, 1)
                    End If
                    Dim key As String = ""
                    If splitCorrect IsNot Nothing Then
                        If q <= splitCorrect.Length Then key = splitCorrect(q - 1).Trim().ToUpperInvariant()
                    ElseIf q <= correct.Length Then
                        key = correct.Substring(q - 1, 1).ToUpperInvariant()
                    End If
                    Dim chosenUpper As String = chosen.Trim().ToUpperInvariant()
                    Dim isCorrect As Boolean = OzelCevapDogru(key, chosenUpper)
                    ' Results for O-fields: mode 0 writes 1 or 0. Mode 2 writes, for a correct
                    ' answer, the per-question score from DegerlendirmeOzelPuanlar or else the
                    ' lesson's DogruKatsayisi, and 0 otherwise. Mode 1 writes the answer
                    ' upper-case when correct and lower-case when wrong. All other answer fields
                    ' are copied upper-case.
                    If specificAnswer AndAlso ozelTur <> 1 Then
                        If Not isCorrect Then
                            newRow(rowIndex) = "0"
                        ElseIf ozelTur = 0 Then
                            newRow(rowIndex) = "1"
                        Else
                            Dim coefficient As Double = If(lessonCoefficients.ContainsKey(csLessonNo), lessonCoefficients(csLessonNo), 0.0R)
                            If ozelTur = 2 Then
                                Dim scoreKey As String = csLessonNo.ToString(CultureInfo.InvariantCulture) & ":" & activeBooklet & ":" & q.ToString(CultureInfo.InvariantCulture)
                                If customScores.ContainsKey(scoreKey) Then coefficient = customScores(scoreKey)
                            End If
                            newRow(rowIndex) = coefficient.ToString(CultureInfo.InvariantCulture)
                        End If
                    ElseIf specificAnswer Then
                        newRow(rowIndex) = If(isCorrect, chosen.ToUpperInvariant(), chosen.ToLowerInvariant())
                    Else
                        newRow(rowIndex) = chosen.ToUpperInvariant()
                    End If
                    rowIndex += 1
                Next
            Next
            newTable.Rows.Add(newRow)
        Next
        Return New KeyValuePair(Of List(Of FieldItem), DataTable)(newColumns, newTable)
    End Function

    ''' <summary>
    ''' The normal and special buttons differ only in the flag passed to ExportCore.
    ''' </summary>
    Private Sub ExportClick(sender As Object, e As EventArgs)
        ExportCore(False)
    End Sub

    Private Sub ExportSpecialClick(sender As Object, e As EventArgs)
        ExportCore(True)
    End Sub

    ''' <summary>
    ''' Shared export path: fields, data, optional special expansion, sorting, serial renumbering,
    ''' file naming and WriteExcel. An empty field list or a table without rows is raised as an
    ''' error and shown in a message box like any other failure, so no file is written in those
    ''' cases.
    ''' </summary>
    Private Sub ExportCore(special As Boolean)
        If lst.SelectedItem Is Nothing Then Exit Sub
        Try
            Dim columns = FieldsForSelected()
            If columns.Count = 0 Then Throw New InvalidOperationException(D(393, "Liste alanı bulunamadı."))
            Dim original As DataTable = LoadData(columns)
            If special Then
                Dim specialResult As KeyValuePair(Of List(Of FieldItem), DataTable) = BuildSpecialData(columns, original)
                columns = specialResult.Key : original = specialResult.Value
            End If
            If original.Rows.Count = 0 Then Throw New InvalidOperationException(D(170, "Listelenecek kayıt bulunamadı."))
            Dim rules As New List(Of KeyValuePair(Of Integer, Boolean))
            For i = 0 To sorts.Count - 1
                Dim selected = TryCast(sorts(i).SelectedItem, FieldItem)
                If selected Is Nothing Then Continue For
                ' Sort rules map to column indexes in the field list actually written. A field
                ' chosen in several combos is used once, at its first position, with that combo's
                ' descending box. The no-sorting text is a String, so TryCast leaves it out. In
                ' the special list an expanded answer field no longer exists under its old key, so
                ' sorting by it is dropped.
                Dim idx = columns.FindIndex(Function(f) f.Key = selected.Key)
                If idx >= 0 AndAlso Not rules.Exists(Function(x) x.Key = idx) Then rules.Add(New KeyValuePair(Of Integer, Boolean)(idx, descending(i).Checked))
            Next
            Dim sorted As New List(Of DataRow)
            For Each r As DataRow In original.Rows : sorted.Add(r) : Next
            ' Compares rule by rule: when both cells parse as invariant decimals they compare as
            ' numbers, so 9 sorts before 10; otherwise they compare as current-culture text
            ' ignoring case. A descending rule negates the result. Rows that are equal on every
            ' rule can come out in any order, because List.Sort is not stable.
            sorted.Sort(Function(a, b)
                            For Each rule In rules
                                Dim left As String = Convert.ToString(a(rule.Key))
                                Dim right As String = Convert.ToString(b(rule.Key))
                                Dim lv As Decimal, rv As Decimal
                                Dim compare As Integer
                                If Decimal.TryParse(left, NumberStyles.Any, CultureInfo.InvariantCulture, lv) AndAlso Decimal.TryParse(right, NumberStyles.Any, CultureInfo.InvariantCulture, rv) Then
                                    compare = lv.CompareTo(rv)
                                Else
                                    compare = StringComparer.CurrentCultureIgnoreCase.Compare(left, right)
                                End If
                                If compare <> 0 Then Return If(rule.Value, -compare, compare)
                            Next
                            Return 0
                        End Function)
            ' KAYIT:SIRA is rewritten as 1..n after sorting, so the serial column shows the
            ' printed order rather than SatirNo.
            Dim serialIndex As Integer = columns.FindIndex(Function(f) String.Equals(f.Key, "KAYIT:SIRA", StringComparison.OrdinalIgnoreCase))
            If serialIndex >= 0 Then
                For serialNo = 1 To sorted.Count
                    sorted(serialNo - 1)(serialIndex) = serialNo.ToString(CultureInfo.InvariantCulture)
                Next
            End If
            Dim examDescription As String = ReadExamDescription()
            Dim targetFolder As String = Path.Combine(Application.StartupPath, SafeFilePart(ReadExamPeriod()))
            Directory.CreateDirectory(targetFolder)
            ' The suggested name depends on the mode. An existing chosen file is replaced by the
            ' next free name of the same mode in the chosen folder, so no file is overwritten.
            Dim suggestedName As String = NextListFileName(targetFolder, examDescription)
            If special Then suggestedName = NextSpecialFileName(targetFolder, examDescription)
            Using dlg As New SaveFileDialog With {
                .Filter = "Excel Çalışma Kitabı (*.xlsx)|*.xlsx",
                .DefaultExt = "xlsx",
                .AddExtension = True,
                .InitialDirectory = targetFolder,
                .FileName = Path.GetFileName(suggestedName),
                .OverwritePrompt = False
            }
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    Dim selectedFolder As String = Path.GetDirectoryName(dlg.FileName)
                    Dim selectedFileName As String = dlg.FileName
                    If File.Exists(selectedFileName) Then selectedFileName = If(special, NextSpecialFileName(selectedFolder, examDescription), NextListFileName(selectedFolder, examDescription))
                    ' Cancelling the dialog writes nothing and leaves the info text as it was.
                    WriteExcel(selectedFileName, columns, sorted, rbVisible.Checked, special)
                    info.Text = String.Format(D(383, "Liste oluşturuldu. Kayıt: {0} · Dosya: {1}"), sorted.Count.ToString("N0"), Path.GetFileName(selectedFileName))
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, D(95, "Liste Oluştur"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the exam's period name, which names the output folder. It returns Genel when the
    ''' database file is missing, when no row or only a blank name exists, or when the
    ''' SinavDonemBaglari table does not exist; any other SQLite error propagates.
    ''' </summary>
    Private Function ReadExamPeriod() As String
        If Not File.Exists(db) Then Return "Genel"
        Using cn As New SQLiteConnection($"Data Source={db};Version=3;Read Only=True;")
            cn.Open()
            Using cmd As New SQLiteCommand("SELECT DonemAdi FROM SinavDonemBaglari WHERE SinavNo=@exam LIMIT 1", cn)
                cmd.Parameters.AddWithValue("@exam", exam)
                Try
                    Dim value As Object = cmd.ExecuteScalar()
                    If value IsNot Nothing AndAlso value IsNot DBNull.Value Then
                        Dim period As String = Convert.ToString(value).Trim()
                        If period.Length > 0 Then Return period
                    End If
                Catch ex As SQLiteException
                    If ex.Message.IndexOf("no such table", StringComparison.OrdinalIgnoreCase) < 0 Then Throw
                End Try
            End Using
        End Using
        Return "Genel"
    End Function

    ''' <summary>
    ''' Reads Sinavlar.Tarih and rewrites a yyyy-MM-dd value as dd.MM.yyyy. Any other stored text is
    ''' returned trimmed as it is, and a missing or null value gives an empty string.
    ''' </summary>
    Private Function ReadExamDateForExcel() As String
        ' v33.4c-ust-12: Tarih bölgesel ayarlara bağımlı kalmasın diye
        ' metin olarak dd.MM.yyyy biçimiyle yazılır.
        Using cn As New SQLiteConnection($"Data Source={db};Version=3;Read Only=True;")
            cn.Open()
            Using cmd As New SQLiteCommand("SELECT Tarih FROM Sinavlar WHERE SinavNo=@exam LIMIT 1", cn)
                cmd.Parameters.AddWithValue("@exam", exam)
                Dim value As Object = cmd.ExecuteScalar()
                If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
                Dim raw As String = Convert.ToString(value, CultureInfo.InvariantCulture).Trim()
                Dim parsed As Date
                If Date.TryParseExact(raw, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then
                    Return parsed.ToString("dd.MM.yyyy", CultureInfo.InvariantCulture)
                End If
                Return raw
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the trimmed exam description, or the marker AciklamaYok when the database, the row
    ''' or the text is missing; WriteExcel checks for that marker and then prints an empty
    ''' description.
    ''' </summary>
    Private Function ReadExamDescription() As String
        If Not File.Exists(db) Then Return "AciklamaYok"
        Using cn As New SQLiteConnection($"Data Source={db};Version=3;Read Only=True;")
            cn.Open()
            Using cmd As New SQLiteCommand("SELECT Aciklama FROM Sinavlar WHERE SinavNo=@exam LIMIT 1", cn)
                cmd.Parameters.AddWithValue("@exam", exam)
                Dim value As Object = cmd.ExecuteScalar()
                If value Is Nothing OrElse value Is DBNull.Value Then Return "AciklamaYok"
                Dim description As String = Convert.ToString(value).Trim()
                Return If(description.Length = 0, "AciklamaYok", description)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Makes text usable as part of a file name. Control and invalid file-name characters become
    ''' underscores, leading and trailing spaces and dots are trimmed, an empty result becomes
    ''' AciklamaYok, and longer text is cut to 100 characters. For example, "Deneme: 1/2" becomes
    ''' "Deneme_ 1_2".
    ''' </summary>
    Private Function SafeFilePart(value As String) As String
        Dim builder As New StringBuilder
        For Each c As Char In value.Trim()
            If Char.IsControl(c) OrElse "\/:*?""<>|".IndexOf(c) >= 0 OrElse Array.IndexOf(Path.GetInvalidFileNameChars(), c) >= 0 Then
                builder.Append("_"c)
            Else
                builder.Append(c)
            End If
        Next
        Dim result As String = builder.ToString().Trim(" "c, "."c)
        If result.Length = 0 Then result = "AciklamaYok"
        If result.Length > 100 Then result = result.Substring(0, 100).TrimEnd(" "c, "."c)
        Return result
    End Function

    ''' <summary>
    ''' Same numbering scheme as NextListFileName, but with the KonuMadde_ prefix and a .pdf
    ''' extension.
    ''' </summary>
    Private Function NextKonuPdfName(folder As String, explanation As String) As String
        Dim baseName As String = "KonuMadde_" & SafeFilePart(exam) & "_" & SafeFilePart(explanation) & "_"
        For no As Integer = 1 To 999999
            Dim candidate As String = Path.Combine(folder, baseName & no.ToString("00", CultureInfo.InvariantCulture) & ".pdf")
            If Not File.Exists(candidate) Then Return candidate
        Next
        Throw New IOException(D(388, "Kullanılabilir Konu-Madde PDF dosya adı bulunamadı."))
    End Function

    ''' <summary>
    ''' Returns the first missing Liste_ plus exam plus description plus _NN.xlsx in the folder,
    ''' counting from 01.
    ''' </summary>
    Private Function NextListFileName(folder As String, explanation As String) As String
        Dim baseName As String = "Liste_" & SafeFilePart(exam) & "_" & SafeFilePart(explanation) & "_"
        For no As Integer = 1 To 999999
            Dim candidate As String = Path.Combine(folder, baseName & no.ToString("00", CultureInfo.InvariantCulture) & ".xlsx")
            If Not File.Exists(candidate) Then Return candidate
        Next
        Throw New IOException(D(389, "Kullanılabilir liste dosya adı bulunamadı."))
    End Function

    ' v28.3 Dalga 2: Metin olarak saklanan sayı uyarıları bastırılır.
    Private Sub SuppressNumberAsTextWarning(cellRange As Object)
        ' Sets Ignore on the range's number-stored-as-text error entry and releases the two COM
        ' objects. Every failure is swallowed, because this only changes Excel's warning markers.
        Try
            Dim errors As Object = GetCom(cellRange, "Errors")
            Dim errObj As Object = GetCom(errors, "Item", 3) ' 3 = xlNumberAsText
            SetCom(errObj, "Ignore", True)
            If System.Runtime.InteropServices.Marshal.IsComObject(errObj) Then _
                System.Runtime.InteropServices.Marshal.ReleaseComObject(errObj)
            If System.Runtime.InteropServices.Marshal.IsComObject(errors) Then _
                System.Runtime.InteropServices.Marshal.ReleaseComObject(errors)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Excel "

    ''' <summary>
    ''' Late-bound COM access through CallByName: GetCom reads a property or an indexed property
    ''' such as Cells(row, col), SetCom assigns one through Let, and RunCom calls a method, so no
    ''' Excel interop reference is needed.
    ''' </summary>
    Private Function GetCom(target As Object, member As String, ParamArray args() As Object) As Object
        Return CallByName(target, member, CallType.Get, args)
    End Function

    Private Sub SetCom(target As Object, member As String, value As Object)
        CallByName(target, member, CallType.Let, value)
    End Sub

    Private Function RunCom(target As Object, member As String, ParamArray args() As Object) As Object
        Return CallByName(target, member, CallType.Method, args)
    End Function

    ''' <summary>
    ''' Returns one worksheet cell, with 1-based row and column numbers.
    ''' </summary>
    Private Function Cell(sheet As Object, row As Integer, col As Integer) As Object
        Return GetCom(sheet, "Cells", row, col)
    End Function

    ''' <summary>
    ''' Classifies a column for Excel: 1 is a two-decimal number, 2 an integer, 0 text. OZEL:SAYI
    ''' keys are always 1, and keys outside DERS, TOPLAM and KAYIT:SIRA are text. The rest are
    ''' decided by their last key part: TOPLAM:NET is 1, DERS:02:DOGRU is 2, and
    ''' DERS:02:OGRENCICEVAP is 0. KAYIT:SIRA ends in SIRA, which is not listed, so it is text.
    ''' </summary>
    Private Function ExcelFieldKind(key As String) As Integer
        If key.StartsWith("OZEL:SAYI:", StringComparison.OrdinalIgnoreCase) Then Return 1
        If Not key.StartsWith("DERS:", StringComparison.OrdinalIgnoreCase) AndAlso
           Not key.StartsWith("TOPLAM:", StringComparison.OrdinalIgnoreCase) AndAlso
           Not key.StartsWith("KAYIT:SIRA", StringComparison.OrdinalIgnoreCase) Then Return 0
        Select Case key.Split(":"c).Last.Trim().ToUpperInvariant()
            Case "PUAN", "NET" : Return 1
            Case "DOGRU", "YANLIS", "BOS", "SORUSAYISI", "SIRA1", "SIRA2" : Return 2
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' For numeric kinds, returns a Double when the text parses, first by invariant and then by
    ''' Turkish culture rules. Text columns, blanks and unparsable values are written as the
    ''' original string.
    ''' </summary>
    Private Function ExcelCellValue(raw As Object, kind As Integer) As Object
        Dim text As String = Convert.ToString(raw, CultureInfo.InvariantCulture)
        If kind = 0 OrElse String.IsNullOrWhiteSpace(text) Then Return text
        Dim numeric As Double
        If Double.TryParse(text, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands Or NumberStyles.AllowExponent, CultureInfo.InvariantCulture, numeric) Then Return numeric
        If Double.TryParse(text, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands Or NumberStyles.AllowExponent, System.Globalization.CultureInfo.GetCultureInfo("tr-TR"), numeric) Then Return numeric
        ' Parse edilemeyen degerlerde ham metin korunur.
        Return text
    End Function

    ''' <summary>
    ''' The "@" format makes Excel keep values as text, which preserves leading zeros such as those
    ''' in 007.
    ''' </summary>
    Private Function ExcelCellFormat(kind As Integer) As String
        Select Case kind
            Case 1 : Return "0.00"
            Case 2 : Return "0"
            Case Else : Return "@"
        End Select
    End Function

    ''' <summary>
    ''' Creates a new Excel workbook through COM and lays out one sheet: four merged info lines in
    ''' rows 1-4, merged lesson captions in row 6, column titles in row 7, data from row 8, optional
    ''' summary rows below the data and an optional answer-key block to the right. It saves as .xlsx
    ''' and leaves Excel open and visible with the workbook. On any failure the workbook is closed
    ''' unsaved, Excel is quit and the exception is rethrown; the application, workbook and sheet
    ''' references are released in Finally.
    ''' </summary>
    Private Sub WriteExcel(destination As String, columns As List(Of FieldItem), rows As List(Of DataRow), visible As Boolean, special As Boolean)
        Dim app As Object = Nothing
        Dim wb As Object = Nothing
        Dim ws As Object = Nothing
        Try
            app = CreateObject("Excel.Application")
            SetCom(app, "Visible", visible)
            ' Alerts are switched off so that SaveAs cannot stop at a prompt; they are turned back
            ' on after saving.
            SetCom(app, "DisplayAlerts", False)
            ' v26.1: Excel'in metin-sayı uyarısı engellenir.
            Dim errorOptions As Object
            Try
                ' Turns off Excel's application-wide number-as-text check; a failure here is
                ' ignored.
                errorOptions = GetCom(app, "ErrorCheckingOptions")
                SetCom(errorOptions, "NumberAsText", False)
                If System.Runtime.InteropServices.Marshal.IsComObject(errorOptions) Then _
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(errorOptions)
            Catch
            End Try
            wb = RunCom(GetCom(app, "Workbooks"), "Add")
            ws = GetCom(GetCom(wb, "Worksheets"), "Item", 1)
            SetCom(ws, "Name", "Liste")
            ' Row layout: group captions, titles and the first data row. ExcelCevapAnahtarlari
            ' receives headerRow, so its block lines up with these rows.
            Dim headerRow As Integer = 6
            Dim titleRow As Integer = 7
            Dim dataStart As Integer = 8
            ' Ilk dort satir aciklama, tarih, baski tarihi ve kayit sayisini gosterir.
            Dim examDescription As String = ReadExamDescription()
            Dim examDate As String = ReadExamDateForExcel()
            ' The description line prints empty when ReadExamDescription returned its AciklamaYok
            ' marker. The second line uses today's date in the current culture, and the third the
            ' exam date from ReadExamDateForExcel.
            Dim infoLines() As String = {
                D(187, "Açıklama:") & " " & If(examDescription = "AciklamaYok", "", examDescription),
                D(188, "Tarih:") & " " & Date.Today.ToString("dd.MM.yyyy", CultureInfo.CurrentCulture),
                D(189, "Baskı Tarihi:") & " " & examDate,
                D(190, "Kayıt Sayısı:") & " " & rows.Count.ToString("N0", CultureInfo.CurrentCulture)
            }
            For lineIndex = 1 To infoLines.Length
                ' Each info line is merged across all list columns when there is more than one;
                ' Math.Max keeps the range valid for a single column.
                Dim infoRange = GetCom(ws, "Range", Cell(ws, lineIndex, 1), Cell(ws, lineIndex, Math.Max(1, columns.Count)))
                If columns.Count > 1 Then RunCom(infoRange, "Merge")
                SetCom(Cell(ws, lineIndex, 1), "Value2", infoLines(lineIndex - 1))
                SetCom(GetCom(infoRange, "Font"), "Bold", True)
                If System.Runtime.InteropServices.Marshal.IsComObject(infoRange) Then _
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(infoRange)
            Next

            ' Birleşik başlık grupları toplanır.
            Dim gruplar As New List(Of Tuple(Of Integer, Integer, String))
            Dim oncekiGrupAnahtari As String = Nothing
            Dim oncekiGrupAdi As String = String.Empty
            Dim grupBaslangic As Integer = -1

            ' Walks the columns in order and gives each lesson column a group key. Runs of
            ' adjacent columns with the same key become one merged caption in row 6. Keys are
            ' lesson:OGRENCICEVAP, lesson:DOGRUCEVAP, or lesson:SONUCLAR for every other result
            ' field, and special-list question columns use lesson:field. Non-lesson columns have
            ' no key and close any open group, so Ad, DERS:01:DOGRU, DERS:01:NET, DERS:02:NET give
            ' groups for columns 2-3 and 4.
            For sutunIndex = 0 To columns.Count - 1
                Dim key As String = columns(sutunIndex).Key
                Dim parts As String() = key.Split(":"c)
                ' Special-list question columns split into six parts
                ' (OZEL:kind:DERS:lesson:field:question) and normal lesson columns into three
                ' (DERS:lesson:field).
                Dim dersDetayAlani As Boolean = special AndAlso parts.Length = 6 AndAlso
                    parts(0).Equals("OZEL", StringComparison.OrdinalIgnoreCase) AndAlso
                    parts(2).Equals("DERS", StringComparison.OrdinalIgnoreCase)
                Dim dersAlani As Boolean = parts.Length = 3 AndAlso parts(0).Equals("DERS", StringComparison.OrdinalIgnoreCase)

                ' v33.4c-mock-1: Özel listede ayni dersin cevap sütunları ayni üst
                ' başlık altında toplanır; alt sütun soru numarasıyla verilir.
                Dim lessonNoText As String = If(dersDetayAlani, parts(3), If(dersAlani, parts(1), Nothing))
                Dim lessonNo As Integer = 0
                Dim altGrupAnahtari As String = Nothing
                Dim altGrupAdi As String = String.Empty
                Dim altSiraAdi As String = columns(sutunIndex).Title

                If dersDetayAlani OrElse dersAlani Then
                    Integer.TryParse(lessonNoText, lessonNo)
                    altGrupAdi = columns(sutunIndex).Title
                    ' The group caption is the title part before " - ", which is the lesson name
                    ' built by FieldsForSelected: "Matematik - NET" gives "Matematik".
                    Dim separatorIndex As Integer = altGrupAdi.IndexOf(" - ", StringComparison.Ordinal)
                    If separatorIndex >= 0 Then altGrupAdi = altGrupAdi.Substring(0, separatorIndex)
                End If

                If dersDetayAlani Then
                    Dim normalizedAlan As String = parts(4).ToUpperInvariant()
                    altGrupAnahtari = lessonNo.ToString(CultureInfo.InvariantCulture) & ":" & normalizedAlan
                    altGrupAdi = altGrupAdi & " - " & If(normalizedAlan = "OGRENCICEVAP", D(458, "Öğrenci Cevabı"), D(459, "Doğru Cevap"))
                    Dim soruNo As Integer = 0
                    Integer.TryParse(parts(5), soruNo)
                    ' Question columns are titled only by their question number, under their group
                    ' caption.
                    altSiraAdi = soruNo.ToString(CultureInfo.InvariantCulture)
                ElseIf dersAlani Then
                    Dim normalizedAlan As String = parts(2).ToUpperInvariant()
                    altGrupAnahtari = lessonNo.ToString(CultureInfo.InvariantCulture) & ":" & If(normalizedAlan = "OGRENCICEVAP" OrElse normalizedAlan = "DOGRUCEVAP", normalizedAlan, "SONUCLAR")
                    altGrupAdi = altGrupAdi
                    ' Row-7 titles of lesson fields are replaced by translated texts. The two
                    ' answer fields also extend the group caption, so each forms a group of its
                    ' own.
                    Select Case normalizedAlan
                        Case "OGRENCICEVAP" : altSiraAdi = D(458, "Öğrenci Cevabı") : altGrupAdi = altGrupAdi & " - " & D(458, "Öğrenci Cevabı")
                        Case "DOGRUCEVAP" : altSiraAdi = D(459, "Doğru Cevap") : altGrupAdi = altGrupAdi & " - " & D(459, "Doğru Cevap")
                        Case "SORUSAYISI" : altSiraAdi = D(452, "Soru Sayısı")
                        Case "DOGRU" : altSiraAdi = D(453, "Doğru")
                        Case "YANLIS" : altSiraAdi = D(454, "Yanlış")
                        Case "NET" : altSiraAdi = D(455, "Net")
                        Case "BOS" : altSiraAdi = D(456, "Boş")
                        Case "PUAN" : altSiraAdi = D(457, "Sıralama Puanı")
                        Case Else : altSiraAdi = normalizedAlan
                    End Select
                End If

                ' A changed key closes the previous group at the column before this one; a Nothing
                ' key starts no new group.
                If Not String.Equals(altGrupAnahtari, oncekiGrupAnahtari, StringComparison.Ordinal) Then
                    If grupBaslangic >= 0 Then gruplar.Add(Tuple.Create(grupBaslangic, sutunIndex - 1, oncekiGrupAdi))
                    grupBaslangic = If(altGrupAnahtari Is Nothing, -1, sutunIndex)
                    oncekiGrupAnahtari = altGrupAnahtari
                    oncekiGrupAdi = altGrupAdi
                End If

                SetCom(Cell(ws, titleRow, sutunIndex + 1), "Value2", altSiraAdi)
            Next
            ' Closes a group that is still open after the last column.
            If grupBaslangic >= 0 Then gruplar.Add(Tuple.Create(grupBaslangic, columns.Count - 1, oncekiGrupAdi))

            For columnIndex = 0 To columns.Count - 1
                ' v33.1: Sütun biçimleri veri yazılmadan önce uygulanır;
                ' çalışma sayfasına yazmalar Value2 ile yapılır.
                Dim format As Object = GetCom(ws, "Range", Cell(ws, dataStart, columnIndex + 1), Cell(ws, rows.Count + dataStart - 1, columnIndex + 1))
                Dim kind As Integer = ExcelFieldKind(columns(columnIndex).Key)
                SetCom(format, "NumberFormat", ExcelCellFormat(kind))
                If kind = 0 Then SuppressNumberAsTextWarning(format)
                If System.Runtime.InteropServices.Marshal.IsComObject(format) Then _
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(format)
            Next
            ' v33.4c-mock-3: Değerler her iki yolda da sütun biçimine uygun
            ' tipte yazılır; hızlı yol toplu aktarım kullanır.
            If visible Then
                ' Visible mode writes cell by cell, so progress shows in Excel, and it pumps the
                ' message loop every 50 rows to keep this form responsive.
                For rowIndex = 0 To rows.Count - 1
                    For colIndex = 0 To columns.Count - 1
                        Dim target As Object = Cell(ws, rowIndex + dataStart, colIndex + 1)
                        SetCom(target, "Value2", ExcelCellValue(rows(rowIndex)(colIndex), ExcelFieldKind(columns(colIndex).Key)))
                    Next
                    If rowIndex Mod 50 = 0 Then Application.DoEvents()
                Next
                Dim titleRange As Object = GetCom(ws, "Range", Cell(ws, titleRow, 1), Cell(ws, titleRow, columns.Count))
                SetCom(GetCom(titleRange, "Font"), "Bold", True)
            Else
                ' Fast mode fills a 0-based two-dimensional array and assigns it to the whole data
                ' range in one COM call.
                Dim values(rows.Count - 1, columns.Count - 1) As Object
                For rowIndex = 0 To rows.Count - 1
                    For colIndex = 0 To columns.Count - 1
                        values(rowIndex, colIndex) = ExcelCellValue(rows(rowIndex)(colIndex), ExcelFieldKind(columns(colIndex).Key))
                    Next
                Next
                Dim data As Object = GetCom(ws, "Range", Cell(ws, dataStart, 1), Cell(ws, rows.Count + dataStart - 1, columns.Count))
                SetCom(data, "Value2", values)
            End If
            ' The warning is suppressed again on the text columns now that they hold values.
            For colIndex As Integer = 0 To columns.Count - 1
                If ExcelFieldKind(columns(colIndex).Key) = 0 Then
                    Dim warningRange As Object = GetCom(ws, "Range", Cell(ws, dataStart, colIndex + 1), Cell(ws, rows.Count + dataStart - 1, colIndex + 1))
                    SuppressNumberAsTextWarning(warningRange)
                    If System.Runtime.InteropServices.Marshal.IsComObject(warningRange) Then _
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(warningRange)
                End If
            Next
            ' AutoFit covers only the title and data rows, so the long merged info lines do not
            ' set the column widths.
            Dim usedColumns As Object = GetCom(ws, "Range", Cell(ws, titleRow, 1), Cell(ws, rows.Count + dataStart - 1, columns.Count))
            RunCom(GetCom(usedColumns, "Columns"), "AutoFit")
            If System.Runtime.InteropServices.Marshal.IsComObject(usedColumns) Then _
                System.Runtime.InteropServices.Marshal.ReleaseComObject(usedColumns)

            ' Groups hold 0-based column spans, converted here to 1-based Excel columns. A
            ' single-column group is not merged but still gets its caption.
            For Each satir In gruplar
                Dim start As Integer = satir.Item1 + 1
                Dim finish As Integer = satir.Item2 + 1

                Dim groupRange As Object = GetCom(ws, "Range", Cell(ws, headerRow, start), Cell(ws, headerRow, finish))

                If finish > start Then RunCom(groupRange, "Merge")
                SetCom(Cell(ws, headerRow, start), "Value2", satir.Item3)
                SetCom(groupRange, "HorizontalAlignment", -4108) ' xlCenter

                If System.Runtime.InteropServices.Marshal.IsComObject(groupRange) Then _
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(groupRange)
            Next

            ' Rows 6 and 7 are bolded together here in both write modes.
            Dim header = GetCom(ws, "Range", Cell(ws, headerRow, 1), Cell(ws, titleRow, columns.Count))
            SetCom(GetCom(header, "Font"), "Bold", True)
            If System.Runtime.InteropServices.Marshal.IsComObject(header) Then _
                System.Runtime.InteropServices.Marshal.ReleaseComObject(header)
            ' firstDataRow holds the number of the last data row (rows.Count + 7), and the summary
            ' rows start right after it: 30 students fill rows 8-37, and the first summary row is
            ' 38.
            Dim firstDataRow As Integer = rows.Count + dataStart - 1
            Dim summaryHeader As Integer = firstDataRow + 1
            ' Borders cover only the titles and data; checking chkNoLines leaves the grid without
            ' lines. LineStyle 1 is xlContinuous.
            If Not chkNoLines.Checked Then
                Dim table As Object = GetCom(ws, "Range", Cell(ws, titleRow, 1), Cell(ws, firstDataRow, columns.Count))
                SetCom(GetCom(table, "Borders"), "LineStyle", 1)
                If System.Runtime.InteropServices.Marshal.IsComObject(table) Then _
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(table)
            End If
            ' v35.5-mock-4: Özet satırları öğrenci veri satırlarından sonra yazılır.
            Dim summaryRow As Integer = 0
            ' The average row puts AVERAGE over the data rows into every column that
            ' OzetSayisalAlan accepts; summaryRow records it for the ratio row.
            If chkAverage.Checked Then
                summaryRow = summaryHeader
                SetCom(Cell(ws, summaryHeader, 1), "Value2", D(191, "ORTALAMA"))
                For columnIndex = 0 To columns.Count - 1
                    If OzetSayisalAlan(columns(columnIndex).Key) Then
                        Dim col As String = ExcelSutunHarfi(columnIndex + 1)
                        SetCom(Cell(ws, summaryHeader, columnIndex + 1), "Formula", "=AVERAGE(" & col & dataStart.ToString(CultureInfo.InvariantCulture) & ":" & col & firstDataRow.ToString(CultureInfo.InvariantCulture) & ")")
                        SetCom(Cell(ws, summaryHeader, columnIndex + 1), "NumberFormat", "0.00")
                    End If
                Next
                summaryHeader += 1
            End If
            ' The standard-deviation box adds four rows: STDEV, the deviation as a percentage of
            ' the average, MIN and MAX, all over the data rows. MIN and MAX are written only in
            ' this branch.
            If chkStdDev.Checked Then
                SetCom(Cell(ws, summaryHeader, 1), "Value2", D(192, "STANDART SAPMA"))
                For columnIndex = 0 To columns.Count - 1
                    If OzetSayisalAlan(columns(columnIndex).Key) Then
                        Dim col As String = ExcelSutunHarfi(columnIndex + 1)
                        SetCom(Cell(ws, summaryHeader, columnIndex + 1), "Formula", "=STDEV(" & col & dataStart.ToString(CultureInfo.InvariantCulture) & ":" & col & firstDataRow.ToString(CultureInfo.InvariantCulture) & ")")
                        SetCom(Cell(ws, summaryHeader, columnIndex + 1), "NumberFormat", "0.00")
                    End If
                Next
                Dim stdDevRow As Integer = summaryHeader
                summaryHeader += 1
                SetCom(Cell(ws, summaryHeader, 1), "Value2", D(193, "Ortalaması"))
                For columnIndex = 0 To columns.Count - 1
                    If OzetSayisalAlan(columns(columnIndex).Key) Then
                        Dim col As String = ExcelSutunHarfi(columnIndex + 1)
                        ' The ratio row refers to the average row when that row was written and
                        ' otherwise inlines AVERAGE. IFERROR gives 0 when the average is 0; a
                        ' deviation of 10 and an average of 50 give 20.
                        Dim avgRef As String = If(summaryRow > 0, col & summaryRow.ToString(CultureInfo.InvariantCulture), "AVERAGE(" & col & dataStart.ToString(CultureInfo.InvariantCulture) & ":" & col & firstDataRow.ToString(CultureInfo.InvariantCulture) & ")")
                        SetCom(Cell(ws, summaryHeader, columnIndex + 1), "Formula", "=IFERROR(" & col & stdDevRow.ToString(CultureInfo.InvariantCulture) & "/" & avgRef & "*100,0)")
                        SetCom(Cell(ws, summaryHeader, columnIndex + 1), "NumberFormat", "0.00")
                    End If
                Next
                summaryHeader += 1
                ' MIN and MAX share one loop; each pair's key is the caption number and its value
                ' the Excel function name.
                For Each statItem In {New KeyValuePair(Of Integer, String)(194, "MIN"), New KeyValuePair(Of Integer, String)(195, "MAX")}
                    SetCom(Cell(ws, summaryHeader, 1), "Value2", D(statItem.Key, If(statItem.Key = 194, "MINIMUM", "MAXIMUM")))
                    For columnIndex = 0 To columns.Count - 1
                        If OzetSayisalAlan(columns(columnIndex).Key) Then
                            Dim col As String = ExcelSutunHarfi(columnIndex + 1)
                            SetCom(Cell(ws, summaryHeader, columnIndex + 1), "Formula", "=" & statItem.Value & "(" & col & dataStart.ToString(CultureInfo.InvariantCulture) & ":" & col & firstDataRow.ToString(CultureInfo.InvariantCulture) & ")")
                            SetCom(Cell(ws, summaryHeader, columnIndex + 1), "NumberFormat", "0.00")
                        End If
                    Next
                    summaryHeader += 1
                Next
            End If
            ' When chkNoAnswers is unchecked, the answer keys go on the same sheet, one empty
            ' column to the right of the list.
            If Not chkNoAnswers.Checked Then ExcelCevapAnahtarlari(ws, columns.Count + 2, headerRow)
            ' Format 51 is xlOpenXMLWorkbook, the .xlsx file format that matches the dialog's
            ' filter.
            RunCom(wb, "SaveAs", destination, 51)
            SetCom(app, "DisplayAlerts", True)
            SetCom(app, "Visible", True)
        Catch
            If wb IsNot Nothing Then
                Try
                    RunCom(wb, "Close", False)
                Catch
                End Try
            End If
            If app IsNot Nothing Then
                Try
                    RunCom(app, "Quit")
                Catch
                End Try
            End If
            ' Throw without an argument rethrows the original exception, which ExportCore shows in
            ' its message box.
            Throw
        Finally
            If ws IsNot Nothing AndAlso Marshal.IsComObject(ws) Then Marshal.ReleaseComObject(ws)
            If wb IsNot Nothing AndAlso Marshal.IsComObject(wb) Then Marshal.ReleaseComObject(wb)
            If app IsNot Nothing AndAlso Marshal.IsComObject(app) Then Marshal.ReleaseComObject(app)
        End Try
    End Sub

    ''' <summary>
    ''' Converts a 1-based column number into Excel letters in bijective base 26: 1 is A, 26 is Z,
    ''' 27 is AA. For 28: 27 mod 26 = 1 gives B, then 27 \ 26 = 1 gives A, so the result is AB.
    ''' </summary>
    Private Shared Function ExcelSutunHarfi(no As Integer) As String
        Dim result As String = String.Empty
        While no > 0
            no -= 1
            result = ChrW(Asc("A"c) + no Mod 26) & result
            no \= 26
        End While
        Return result
    End Function

    ''' <summary>
    ''' Decides which columns get summary formulas: every TOPLAM and SIRALAMA field, and three-part
    ''' DERS fields whose field is a count, a net, a score or a rank. Answer fields and special-list
    ''' question columns get none.
    ''' </summary>
    Private Shared Function OzetSayisalAlan(anahtar As String) As Boolean
        Dim parcalar As String() = anahtar.Split(":"c)
        If parcalar.Length <> 3 OrElse Not parcalar(0).Equals("DERS", StringComparison.OrdinalIgnoreCase) Then Return anahtar.StartsWith("TOPLAM:", StringComparison.OrdinalIgnoreCase) OrElse anahtar.StartsWith("SIRALAMA:", StringComparison.OrdinalIgnoreCase)
        Select Case parcalar(2).ToUpperInvariant()
            Case "SORUSAYISI", "DOGRU", "YANLIS", "NET", "BOS", "PUAN", "SIRA1", "SIRA2" : Return True
            Case Else : Return False
        End Select
    End Function

    ''' <summary>
    ''' Writes the exam's answer keys as a three-column block starting at ilkSutun: a merged caption
    ''' on ustSatir, the Sıra, Kitapçık and Cevaplar titles below it, then one row per lesson and
    ''' booklet in DersNo and Kitapcik order. Rows with empty answers are skipped, and a lesson
    ''' without a name shows its number.
    ''' </summary>
    Private Sub ExcelCevapAnahtarlari(sheet As Object, ilkSutun As Integer, ustSatir As Integer)
        Using cn As New SQLiteConnection($"Data Source={db};Version=3;Read Only=True;")
            cn.Open()
            Dim anahtarBasligi = GetCom(sheet, "Range", Cell(sheet, ustSatir, ilkSutun), Cell(sheet, ustSatir, ilkSutun + 2))
            RunCom(anahtarBasligi, "Merge")
            SetCom(Cell(sheet, ustSatir, ilkSutun), "Value2", D(196, "Cevap Anahtarları"))
            SetCom(GetCom(anahtarBasligi, "Font"), "Bold", True)
            If System.Runtime.InteropServices.Marshal.IsComObject(anahtarBasligi) Then _
                System.Runtime.InteropServices.Marshal.ReleaseComObject(anahtarBasligi)
            SetCom(Cell(sheet, ustSatir + 1, ilkSutun), "Value2", D(198, "Sıra"))
            SetCom(Cell(sheet, ustSatir + 1, ilkSutun + 1), "Value2", D(84, "Kitapçık"))
            SetCom(Cell(sheet, ustSatir + 1, ilkSutun + 2), "Value2", D(74, "Cevaplar"))
            Dim sira As Integer = ustSatir + 2
            Using cmd As New SQLiteCommand("SELECT a.DersNo,d.DersAdi,a.Kitapcik,a.Cevaplar FROM CevapAnahtarlari a LEFT JOIN SinavDersleri d ON d.SinavNo=a.SinavNo AND d.DersNo=a.DersNo WHERE a.SinavNo=@exam ORDER BY a.DersNo,a.Kitapcik", cn)
                cmd.Parameters.AddWithValue("@exam", exam)
                Using reader = cmd.ExecuteReader()
                    While reader.Read()
                        If reader("Cevaplar") Is DBNull.Value OrElse String.IsNullOrWhiteSpace(Convert.ToString(reader("Cevaplar"))) Then Continue While
                        Dim dersAdi As String = If(reader("DersAdi") Is DBNull.Value, "", Convert.ToString(reader("DersAdi")))
                        If String.IsNullOrWhiteSpace(dersAdi) Then dersAdi = Convert.ToString(reader("DersNo"), CultureInfo.InvariantCulture)
                        SetCom(Cell(sheet, sira, ilkSutun), "Value2", dersAdi)
                        SetCom(Cell(sheet, sira, ilkSutun + 1), "Value2", Convert.ToString(reader("Kitapcik")).ToUpperInvariant())
                        SetCom(Cell(sheet, sira, ilkSutun + 2), "Value2", Convert.ToString(reader("Cevaplar")).ToUpperInvariant())
                        sira += 1
                    End While
                End Using
            End Using
            ' The AutoFit range always covers at least one row below the titles, even when no key
            ' row was written.
            Dim anahtarAlani = GetCom(sheet, "Range", Cell(sheet, ustSatir + 1, ilkSutun), Cell(sheet, Math.Max(ustSatir + 2, sira - 1), ilkSutun + 2))
            RunCom(GetCom(anahtarAlani, "Columns"), "AutoFit")
            If System.Runtime.InteropServices.Marshal.IsComObject(anahtarAlani) Then _
                System.Runtime.InteropServices.Marshal.ReleaseComObject(anahtarAlani)
        End Using
    End Sub

#End Region

    ' v27.3: Form açıkken gelen dil değişimini uygular.
    Public Sub DiliYenile()
        ' Reapplies every translated caption and the button styles. It also runs on Shown, so
        ' captions set in BuildLayout are overwritten then. The sort combos keep their field
        ' items; only the leading no-sorting text is swapped.
        If IsDisposed Then Exit Sub
        Text = D(15, "Listeler")
        heading.Text = $"{D(95, "Liste Oluştur")}  ·  Sınav {exam}  ·  Optik Form {formNo}"
        listCaption.Text = D(15, "Listeler")
        sortingCaption.Text = D(91, "Sıralamalar")
        excelNote.Text = D(391, "Toplama Yaz seçilirse 2. ve 3. Sıra aşağıdaki açıklamaya göre yazılır; bir öğrenciye verilecek diğer değer varsa açıklamada birlikte belirtilecektir.")
        rbVisible.Text = D(95, "Liste Oluştur")
        rbFast.Text = D(97, "Özel Liste Oluştur")
        chkNoAnswers.Text = D(92, "Cevap Anahtarları Sayfası Oluşturma")
        chkNoLines.Text = D(93, "Alanlar Arasına Çizgi Çizme")
        chkAverage.Text = D(94, "Ortalama Ekle")
        chkStdDev.Text = D(192, "Standart Sapma Ekle")
        For Each descCheck In descending
            descCheck.Text = D(381, "Azalan")
        Next
        For Each comboBox In sorts
            ' Only a String at index 0 is replaced, so a combo that has not been filled yet is
            ' left alone.
            If comboBox.Items.Count > 0 AndAlso TypeOf comboBox.Items(0) Is String Then _
                comboBox.Items(0) = D(392, "Sıralama yok")
        Next
        ' V1.16.0: Dil değiştiğinde butonlar ortak görev türünden yeniden uygulanır.
        GenelSinavButonStili.Uygula(btnExport, GenelSinavButonStili.Gorev.Birincil, D(95, "Liste Oluştur"))
        ' The styling call also sets the button text, so the caption is passed in here rather than
        ' assigned separately.
        GenelSinavButonStili.Uygula(btnSpecial, GenelSinavButonStili.Gorev.Birincil, D(96, "Özel Liste Oluştur"))
        btnSoruAnalizi.Text = D(105, "Soru Analizi")
        btnKonuPdf.Text = D(380, "Konu-Madde PDF Oluştur")
        UpdateActionButtons
    End Sub

    ''' <summary>
    ''' Shown handler; it runs DiliYenile once the form is on screen.
    ''' </summary>
    Private Sub V119ButonlariUygula(sender As Object, e As EventArgs)
        ' V1.19.0: Form ekranda hazır olduğunda dil ve buton stilleri yeniden uygulanır.
        DiliYenile()
    End Sub

    ''' <summary>
    ''' One template in the list box. ToString pads the number to two digits, so template 3 named
    ''' Sınıf shows as "03 - Sınıf".
    ''' </summary>
    Private Class TemplateItem
        Public No As Integer
        Public Title As String
        Public Overrides Function ToString() As String
            Return No.ToString("00") & " - " & Title
        End Function
    End Class

    ''' <summary>
    ''' A field key with its display title. The sort combos show Title, while ExportCore matches
    ''' items by Key, not by reference.
    ''' </summary>
    Private Class FieldItem
        Public Key As String
        Public Title As String
        Public Overrides Function ToString() As String
            Return Title
        End Function
    End Class

End Class
