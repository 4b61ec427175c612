''' <summary>
''' A form that imports topic rows from a spreadsheet for one exam: the user picks a file, maps its
''' columns and courses in a mapping dialog, checks the rows in a grid and then saves them.
''' Browse_Click resets all import state, and Preview_Click opens frmKonuExcelEsleme only while no
''' column mapping is held. It then passes that mapping to GenelSinavKonuAktar.Preview and fills the
''' grid from the result. Save_Click hands the stored preview to GenelSinavKonuAktar.Aktar, and only
''' a preview marked Gecerli can be saved. Each status message records its text number and count so
''' that DiliYenile can redraw it in the current language.
''' </summary>
Public Class frmKonuMaddeModern

    ''' <summary>
    ''' Exam number that is shown in the title and passed to both the mapping dialog and the
    ''' preview.
    ''' </summary>
    Private ReadOnly exam As String
    ''' <summary>
    ''' Turns a text number into a translated string; it may be Nothing, and D then uses its
    ''' fallback text.
    ''' </summary>
    Private ReadOnly resolver As Func(Of Integer, String)
    ''' <summary>
    ''' Delegate returned by GenelSinavBaslikStandardi.Bagla in BuildUi; it stays Nothing until
    ''' BuildUi has run.
    ''' </summary>
    Private gradientYenile As Action(Of Color, Color)
    ''' <summary>
    ''' Text number of the status message shown last, kept so DiliYenile can translate it again.
    ''' </summary>
    Private statusLanguageCode As Integer = 402
    ''' <summary>
    ''' -1 means the last status message has no {0} placeholder; any other value is formatted into
    ''' it.
    ''' </summary>
    Private statusLanguageCount As Integer = -1
    ''' <summary>
    ''' Result of the last successful check; Save_Click reads it, and it is cleared on Browse and at
    ''' the start of every check.
    ''' </summary>
    Private currentPreview As GenelSinavKonuAktar.Onizleme
    ''' <summary>
    ''' Column mapping from the mapping dialog; while it is Nothing, the next check opens the dialog
    ''' again.
    ''' </summary>
    Private selectedColumns As Dictionary(Of String, Integer)
    Private selectedCourses As Dictionary(Of String, Integer)

    ''' <summary>
    ''' Passes the new title colors to the title bar delegate, returning early once the form is
    ''' disposing or disposed.
    ''' </summary>
    Public Sub BaslikTemasiniYenile(renk As Color, yazi As Color)
        If IsDisposed OrElse Disposing Then Return
        If gradientYenile IsNot Nothing Then gradientYenile(renk, yazi)
    End Sub

    ''' <summary>
    ''' The resolver must be assigned before the first D call, because D reads it to set the
    ''' caption.
    ''' </summary>
    Public Sub New(sinavNo As String, Optional translate As Func(Of Integer, String) = Nothing)
        exam = sinavNo
        resolver = translate
        Me.Text = D(286, "Konu - Madde Eşleme Bilgileri")
        Me.BackColor = Color.FromArgb(238, 245, 253)
        Font = New Font("Segoe UI", 10.0F)
        BuildUi()
    End Sub

    ''' <summary>
    ''' Returns the translation for n, or the fallback when there is no resolver, the resolver
    ''' throws, or it returns blank text or the number itself (e.g. resolver(286) = "286" counts as
    ''' missing).
    ''' </summary>
    Private Function D(n As Integer, fallback As String) As String
        If resolver IsNot Nothing Then
            Try
                ' A failing resolver is swallowed, so a translation error falls back to the
                ' built-in text instead of stopping the form.
                Dim c = resolver(n)
                If Not String.IsNullOrWhiteSpace(c) AndAlso c <> n.ToString() Then Return c
            Catch
            End Try
        End If
        Return fallback
    End Function

    Private Sub BuildUi()
        ' Four rows: a 52 px title bar, 90 px of file and sheet inputs, the grid taking all
        ' remaining height, and a 54 px status bar.
        Dim root = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 4, .Padding = New Padding(16)}
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 52.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 90.0F)) ' Explicit height for Browse rows
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 54.0F))
        Controls.Add(root)

        Dim titleBar As TableLayoutPanel = New TableLayoutPanel With {
            .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0)
        }
        titleBar.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        ' A fixed 48 px column holds the 40 px close button, which stays centred there because it
        ' has no anchors.
        titleBar.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 48.0F))

        With lblTitle
            .Dock = DockStyle.Fill
            .Text = D(286, "Konu - Madde Eşleme Bilgileri") & "  •  " & D(1, "Sinav No") & " " & exam
            .Font = New Font("Segoe UI", 16.0F, FontStyle.Bold)
            .ForeColor = Color.FromArgb(17, 36, 70)
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        With btnCloseTop
            .Name = "btnKonuMaddeKapat"
            .Text = "×"
            .Size = New Size(40, 40)
            .Anchor = AnchorStyles.None
            .Margin = New Padding(0)
            .FlatStyle = FlatStyle.Flat
            .BackColor = Color.FromArgb(230, 235, 242)
            .ForeColor = Color.FromArgb(80, 91, 106)
            .Font = New Font("Segoe UI", 18.0!)
            .TextAlign = ContentAlignment.MiddleCenter
            .UseVisualStyleBackColor = False
            .Cursor = Cursors.Hand
            .AccessibleName = D(108, "Kapat")
            .AccessibleDescription = D(108, "Kapat")
            .TabStop = True
            .FlatAppearance.BorderSize = 1
            .FlatAppearance.BorderColor = Color.FromArgb(215, 224, 235)
            .FlatAppearance.MouseOverBackColor = Color.FromArgb(255, 225, 225)
            .FlatAppearance.MouseDownBackColor = Color.FromArgb(255, 202, 202)
        End With
        AddHandler btnCloseTop.Click, Sub() Close()
        ' Bagla returns the delegate that BaslikTemasiniYenile calls later to recolor this title
        ' bar.
        gradientYenile = GenelSinavBaslikStandardi.Bagla(titleBar, lblTitle)
        titleBar.Controls.Add(lblTitle, 0, 0)
        titleBar.Controls.Add(btnCloseTop, 1, 0)
        root.Controls.Add(titleBar, 0, 0)

        Dim inputPanel = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 4, .RowCount = 2}
        inputPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 125.0F))
        inputPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        inputPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110.0F))
        inputPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 105.0F))
        inputPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0F))
        inputPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0F))
        root.Controls.Add(inputPanel, 0, 1)

        lblExcelFile.Text = D(394, "Tablo Dosyası:") : lblExcelFile.Dock = DockStyle.Fill : lblExcelFile.TextAlign = ContentAlignment.MiddleLeft
        inputPanel.Controls.Add(lblExcelFile, 0, 0)
        txtFile.ReadOnly = True : txtFile.Dock = DockStyle.Fill
        inputPanel.Controls.Add(txtFile, 1, 0)
        btnBrowse.Text = D(395, "Gözat...") : btnBrowse.Dock = DockStyle.Fill
        inputPanel.Controls.Add(btnBrowse, 2, 0)
        GenelSinavButonStili.Uygula(btnBrowse, GenelSinavButonStili.Gorev.Birincil, Nothing)
        AddHandler btnBrowse.Click, AddressOf Browse_Click

        lblSheet.Text = D(396, "Çalışma Sayfası:") : lblSheet.Dock = DockStyle.Fill : lblSheet.TextAlign = ContentAlignment.MiddleLeft
        inputPanel.Controls.Add(lblSheet, 0, 1)
        cboSheet.DropDownStyle = ComboBoxStyle.DropDownList : cboSheet.Dock = DockStyle.Fill
        ' The sheet list starts with one placeholder at index 0, and DiliYenile relies on item 0
        ' being that placeholder.
        cboSheet.Items.Add(D(397, "Seçiniz")) : cboSheet.SelectedIndex = 0
        inputPanel.Controls.Add(cboSheet, 1, 1)
        btnPreview.Text = D(398, "Kontrol Et") : btnPreview.Dock = DockStyle.Fill
        inputPanel.Controls.Add(btnPreview, 2, 1)
        GenelSinavButonStili.Uygula(btnPreview, GenelSinavButonStili.Gorev.Birincil, Nothing)
        AddHandler btnPreview.Click, AddressOf Preview_Click

        grid.Dock = DockStyle.Fill : grid.ReadOnly = True : grid.AllowUserToAddRows = False : grid.AllowUserToDeleteRows = False
        grid.RowHeadersVisible = False : grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' The column names Satir, Ders, Konu, Cevap and Kitap are the keys that DiliYenile and the
        ' FillWeight lines use; only the header texts are translated.
        grid.Columns.Add("Satir", D(399, "Excel Sırası")) : grid.Columns.Add("Ders", D(198, "Ders")) : grid.Columns.Add("Konu", D(400, "Konu Başlığı"))
        grid.Columns.Add("Cevap", D(74, "Cevap")) : grid.Columns.Add("Kitap", D(401, "Kitap ve Sayfa"))
        ' Fill weights are relative to the default of 100, so Konu gets 1.7 times and Kitap 1.4
        ' times the width of a default column.
        grid.Columns("Konu").FillWeight = 170.0F : grid.Columns("Kitap").FillWeight = 140.0F
        root.Controls.Add(grid, 0, 2)

        Dim status = New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2}
        status.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        status.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 180.0F))
        root.Controls.Add(status, 0, 3)

        With lblStatus
            .Dock = DockStyle.Fill : .TextAlign = ContentAlignment.MiddleLeft : .AutoEllipsis = True
            statusLanguageCode = 402
            ' The initial status uses an empty fallback; DiliYenile gives code 402 a readable
            ' Turkish fallback when it redraws.
            .Text = D(402, "")
        End With
        status.Controls.Add(lblStatus, 0, 0)
        btnSave.Text = D(28, "Kaydet") : GenelSinavButonStili.Uygula(btnSave, GenelSinavButonStili.Gorev.Kaydet, Nothing)
        ' Saving stays off until a check produces a preview that is valid.
        btnSave.Enabled = False : btnSave.Dock = DockStyle.Fill
        status.Controls.Add(btnSave, 1, 0)
        AddHandler btnSave.Click, AddressOf Save_Click
    End Sub

    Public Sub DiliYenile()
        If IsDisposed Then Return
        Me.Text = D(286, "Konu - Madde Eşleme Bilgileri")
        lblTitle.Text = D(286, "Konu - Madde Eşleme Bilgileri") & "  •  " & D(1, "Sinav No") & " " & exam
        lblExcelFile.Text = D(394, "Tablo Dosyası:")
        lblSheet.Text = D(396, "Çalışma Sayfası:")
        btnBrowse.Text = D(395, "Gözat...")
        btnPreview.Text = D(398, "Kontrol Et")
        btnSave.Text = D(28, "Kaydet")
        btnCloseTop.AccessibleName = D(108, "Kapat")
        btnCloseTop.AccessibleDescription = D(108, "Kapat")

        ' Replacing the text of item 0 can reset the selection, so the previous index is put back.
        If cboSheet.Items.Count > 0 Then
            Dim idx = cboSheet.SelectedIndex
            cboSheet.Items(0) = D(397, "Seçiniz")
            cboSheet.SelectedIndex = idx
        End If

        grid.Columns("Satir").HeaderText = D(399, "Excel Sırası")
        grid.Columns("Ders").HeaderText = D(198, "Ders")
        grid.Columns("Konu").HeaderText = D(400, "Konu Başlığı")
        grid.Columns("Cevap").HeaderText = D(74, "Cevap")
        grid.Columns("Kitap").HeaderText = D(401, "Kitap ve Sayfa")

        ' Only codes 402 and 403 have fallback text here; others show an empty string without a
        ' translation. For example, code 409 with count 25 becomes "25 konu hazır." when the
        ' resolver supplies "{0} konu hazır.".
        If statusLanguageCode >= 0 Then
            Dim fallback = If(statusLanguageCode = 402, "Excel dosyasını seçip Kontrol Et düğmesine basınız.",
                            If(statusLanguageCode = 403, "Dosya seçildi. Kontrol Et düğmesine basınız.", ""))
            Dim txt As String = D(statusLanguageCode, fallback)
            lblStatus.Text = If(statusLanguageCount >= 0, String.Format(txt, statusLanguageCount), txt)
        End If
    End Sub

    Private Sub Browse_Click(sender As Object, e As EventArgs)
        ' The filter is pairs of "description|pattern": spreadsheet files (*.xlsx, *.xls) first,
        ' then all files.
        Using dialog As New OpenFileDialog With {
            .Filter = D(394, "Tablo Dosyası:") & "|*.xlsx;*.xls|" & D(395, "Gözat..") & "|*.*",
            .Title = D(395, "Gözat..")
        }
            ' Cancelling the dialog leaves the current file, preview and mappings as they were.
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            txtFile.Text = dialog.FileName
            ' A new file invalidates the preview and both mappings, so the next check opens the
            ' mapping dialog again.
            currentPreview = Nothing
            selectedColumns = Nothing
            selectedCourses = Nothing
            grid.Rows.Clear()
            btnSave.Enabled = False
            statusLanguageCode = 403
            statusLanguageCount = -1
            lblStatus.Text = D(403, "Dosya seçildi. Kontrol Et düğmesine basınız.")
        End Using
    End Sub

    Private Sub Preview_Click(sender As Object, e As EventArgs)
        ' Clearing comes first so that a check which fails or is cancelled never leaves an older
        ' preview saveable.
        btnSave.Enabled = False
        currentPreview = Nothing
        grid.Rows.Clear()
        If Not System.IO.File.Exists(txtFile.Text) Then
            MessageBox.Show(Me, D(404, "Lütfen bir Excel dosyası seçiniz."), D(286, "Konu - Madde Eşleme Bilgileri"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Try
            Cursor = Cursors.WaitCursor
            ' The dialog opens only without a column mapping; the cursor goes back to default
            ' while the modal dialog is shown.
            If selectedColumns Is Nothing Then
                Cursor = Cursors.Default
                Using mapping As New frmKonuExcelEsleme(txtFile.Text, exam, resolver)
                    If mapping.ShowDialog(Me) <> DialogResult.OK Then
                        statusLanguageCode = 405
                        statusLanguageCount = -1
                        lblStatus.Text = D(405, "Kontrol iptal edildi.")
                        Return
                    End If
                    ' Both mappings are kept, so later checks on the same file skip the dialog.
                    selectedColumns = mapping.Sutunlar
                    selectedCourses = mapping.DersEslemeleri
                End Using
                Cursor = Cursors.WaitCursor
            End If
            Dim preview = GenelSinavKonuAktar.Preview(txtFile.Text, exam, "", selectedColumns, selectedCourses)
            currentPreview = preview
            For Each row In preview.Satirlar
                Dim pages As New List(Of String)
                ' Each entry of SoruNolari shows as key:value, joined by two spaces, e.g. entries
                ' (A,12) and (B,15) give "A:12  B:15".
                For Each item In row.SoruNolari
                    pages.Add(item.Key & ":" & item.Value.ToString())
                Next
                grid.Rows.Add(row.ExcelSatiri, row.DersAdi, row.Konu, row.Cevap, String.Join("  ", pages.ToArray()))
            Next
            If preview.Hatalar.Count > 0 Then
                statusLanguageCode = 406
                statusLanguageCount = preview.Hatalar.Count
                lblStatus.Text = String.Format(D(406, "{0} hata var, kayıt yapılamaz."), preview.Hatalar.Count)
                Dim items As New List(Of String)
                For Each err As String In preview.Hatalar
                    ' When an error contains "Ders eşleşmedi:", only the text from that marker
                    ' onward is kept; duplicates are dropped and at most 12 lines are shown.
                    Dim index = err.IndexOf("Ders eşleşmedi:", StringComparison.Ordinal)
                    Dim displayError = If(index >= 0, err.Substring(index), err)
                    If Not items.Contains(displayError) Then items.Add(displayError)
                    If items.Count >= 12 Then Exit For
                Next
                MessageBox.Show(Me,
                                String.Join(Environment.NewLine, items.ToArray()) & Environment.NewLine & D(407, "Hatalı dersleri düzeltmek için Kontrol Et düğmesine tekrar basınız."),
                                D(408, "Belirsiz Ders Eşlemesi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Dropping the column mapping makes the next check reopen the mapping dialog,
                ' where the unmatched courses can be corrected.
                selectedColumns = Nothing
            Else
                statusLanguageCode = 409
                statusLanguageCount = preview.Satirlar.Count
                lblStatus.Text = String.Format(D(409, "{0} konu hazır."), preview.Satirlar.Count)
                ' A check without errors still enables saving only when the preview reports itself
                ' valid.
                btnSave.Enabled = preview.Gecerli
            End If
        Catch ex As Exception
            statusLanguageCode = 410
            statusLanguageCount = -1
            lblStatus.Text = D(410, "Önizleme yapılamadı.")
            ' GetBaseException shows the innermost exception's message rather than a wrapper's.
            MessageBox.Show(Me, ex.GetBaseException().Message, D(286, "Konu - Madde Eşleme Bilgileri"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The Finally block restores the cursor on every exit, including the early Return
            ' after the mapping dialog is cancelled.
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub Save_Click(sender As Object, e As EventArgs)
        ' This guard repeats the button's enabled rule, so saving can never proceed without a
        ' valid preview.
        If currentPreview Is Nothing OrElse Not currentPreview.Gecerli Then Return
        Try
            Cursor = Cursors.WaitCursor
            GenelSinavKonuAktar.Aktar(currentPreview)
            ' None of the other handlers reset this color, so the green or red stays on the status
            ' label after later checks.
            lblStatus.ForeColor = Color.ForestGreen
            statusLanguageCode = 411
            statusLanguageCount = -1
            lblStatus.Text = D(411, "Yedek alındı ve bilgiler kaydedildi.")
            ' The button stays disabled until a new check yields a valid preview.
            btnSave.Enabled = False
        Catch ex As Exception
            lblStatus.ForeColor = Color.Firebrick
            statusLanguageCode = 412
            statusLanguageCount = -1
            lblStatus.Text = D(412, "Kayıt sırasında hata oluştu.")
            MessageBox.Show(Me, ex.GetBaseException().Message, D(286, "Konu - Madde Eşleme Bilgileri"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A button that draws its own disabled look instead of the system's greyed text.
    ''' </summary>
    Private NotInheritable Class BeyazYaziliKaydetButonu
        Inherits Button

        Public Sub New()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ' When enabled, the default painting is used; when disabled, the background is cleared
            ' to BackColor and the text is drawn in white, on one centred line and cut with an
            ' ellipsis if it does not fit.
            If Enabled Then
                MyBase.OnPaint(e)
            Else
                e.Graphics.Clear(BackColor)
                Dim flags = TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter
                TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, Color.White, flags)
            End If
        End Sub
    End Class
End Class
