''' <summary>
''' Builds a window for choosing a folder of Access .accdb files, ticking the ones to use, and
''' running a fixed five-phase import into the main SQLite database through outside import routines.
''' Picking one file in the picker fills the checked list with every .accdb file in that file's
''' folder. The transfer button's enabled state follows the number of ticked items and the
''' isImporting flag. TransferAll runs the phases in order and advances a five-step progress bar
''' after each one. It locks the controls until the run ends, whether it succeeds, fails or is
''' cancelled. Visible text comes from D or from inline checks on seciliDil.
''' </summary>
Public Class frmEskiVtAktarModern

    ''' <summary>
    ''' Optional resolver that maps a text code to a localized string; it is Nothing when the caller
    ''' passes none, and D then uses the literals it is given.
    ''' </summary>
    Private ReadOnly dilGetir As Func(Of Integer, String)
    ''' <summary>
    ''' Normalized language code set once in the constructor; only "002" selects English fallbacks,
    ''' and any other value gets the Turkish ones.
    ''' </summary>
    Private ReadOnly seciliDil As String
    ''' <summary>
    ''' Returns the display text for a code. When English is selected, codes 461–468 skip the
    ''' resolver and use the English literal. Otherwise the resolver's answer is used unless it is
    ''' blank or trims to "***". Resolver exceptions are swallowed, so a failing lookup falls back
    ''' to the literal. For example, with seciliDil "001", if code 463 resolves to "***", the result
    ''' is "Henüz klasör seçilmedi".
    ''' </summary>
    Private Function D(kod As Integer, turkce As String, ingilizce As String) As String
        If seciliDil = "002" AndAlso kod >= 461 AndAlso kod <= 468 Then Return ingilizce
        If dilGetir IsNot Nothing Then
            Try
                Dim cozumlenen As String = dilGetir(kod)
                If Not String.IsNullOrWhiteSpace(cozumlenen) AndAlso cozumlenen.Trim() <> "***" Then Return cozumlenen
            Catch
            End Try
        End If
        Return If(seciliDil = "002", ingilizce, turkce)
    End Function

    ''' <summary>
    ''' Holds whatever GenelSinavBaslikStandardi.Bagla returns for the header; it stays Nothing
    ''' until the constructor assigns it.
    ''' </summary>
    Private BaslikGradientYenile As Action(Of Color, Color)
    ''' <summary>
    ''' Lets outside code repaint the header with new colors; calls before the delegate is set, or
    ''' when Bagla returned Nothing, do nothing.
    ''' </summary>
    Public Sub BaslikTemasiniYenile(arka As Color, yazi As Color)
        If BaslikGradientYenile IsNot Nothing Then BaslikGradientYenile(arka, yazi)
    End Sub

    ''' <summary>
    ''' True while TransferAll is running. Every handler that enables the transfer button checks it,
    ''' so the button cannot come back on during a run.
    ''' </summary>
    Private isImporting As Boolean = False
    ''' <summary>
    ''' Folder of the last file picked; it is reused as the picker's starting folder while that
    ''' folder still exists.
    ''' </summary>
    Private selectedFolder As String = ""

    ''' <summary>
    ''' Both parameters are optional. A missing language falls back to KullanilanDil, and the short
    ''' forms "1" and "2" are widened. An empty result becomes "001", so for example dil = " 2 "
    ''' gives "002", and dil = Nothing with an empty KullanilanDil gives "001".
    ''' </summary>
    Public Sub New(Optional dilCozumleyici As Func(Of Integer, String) = Nothing, Optional dil As String = Nothing)
        dilGetir = dilCozumleyici
        Dim dilKodu = If(dil, "").Trim()
        If dilKodu.Length = 0 Then dilKodu = If(KullanilanDil, "").Trim()
        If dilKodu = "2" Then dilKodu = "002"
        If dilKodu = "1" Then dilKodu = "001"
        seciliDil = If(dilKodu.Length = 0, "001", dilKodu)
        ' D is called only after seciliDil is set, because D reads it to choose the fallback
        ' language.
        Text = D(461, "Eski VT'den Aktar", "Import from Old Database")
        Font = New Font("Segoe UI", 11.0F)
        BackColor = Color.White
        MinimumSize = New Size(680, 480)
        Size = New Size(980, 600)
        StartPosition = FormStartPosition.CenterParent

        ' Six rows from top to bottom: header, folder picker, select and clear buttons, file list
        ' (takes all leftover height), status text, and progress bar with the transfer button.
        Dim root As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 6, .Padding = New Padding(22)}
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 52))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 62))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 44))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 68))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 64))
        With lblTitle
            .Text = D(462, "Eski Access Verilerini Aktar", "Import Legacy Access Data")
            .Dock = DockStyle.Fill
            .Font = New Font("Segoe UI", 17.0F, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        Dim headerLayout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0)}
        headerLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        headerLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 40))
        headerLayout.Controls.Add(lblTitle, 0, 0)
        KapatXDugmesiniHazirla(btnCloseX)
        headerLayout.Controls.Add(btnCloseX, 1, 0)
        ' Must run after the title label and close button are placed in headerLayout, since the
        ' returned delegate is what BaslikTemasiniYenile later invokes.
        BaslikGradientYenile = GenelSinavBaslikStandardi.Bagla(headerLayout, lblTitle)
        root.Controls.Add(headerLayout, 0, 0)

        Dim folderLayout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2}
        folderLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        folderLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 170))
        lblFolder.Text = D(463, "Henüz klasör seçilmedi", "No folder selected")
        lblFolder.Dock = DockStyle.Fill
        lblFolder.TextAlign = ContentAlignment.MiddleLeft
        lblFolder.AutoEllipsis = True
        btnFolder.Text = D(464, "Klasör Seç...", "Select Folder...")
        btnFolder.Dock = DockStyle.Fill
        AddHandler btnFolder.Click, AddressOf ChooseFolder
        folderLayout.Controls.Add(lblFolder, 0, 0)
        folderLayout.Controls.Add(btnFolder, 1, 0)
        root.Controls.Add(folderLayout, 0, 1)

        Dim selectionLayout As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False, .Padding = New Padding(0, 3, 0, 1)}
        btnSelectAll.Text = D(465, "Tümünü Seç", "Select All")
        btnSelectAll.Width = 150
        btnSelectAll.Height = 34
        ' The select and clear buttons tick or untick the whole list through CheckEveryFile rather
        ' than the ItemCheck handler alone, so they also set the status text.
        AddHandler btnSelectAll.Click, Sub(s, args) CheckEveryFile(True)
        btnClearAll.Text = D(466, "Tümünü Temizle", "Clear All")
        btnClearAll.Width = 160
        btnClearAll.Height = 34
        AddHandler btnClearAll.Click, Sub(s, args) CheckEveryFile(False)
        selectionLayout.Controls.Add(btnSelectAll)
        selectionLayout.Controls.Add(btnClearAll)
        root.Controls.Add(selectionLayout, 0, 2)

        filesList.Dock = DockStyle.Fill
        filesList.CheckOnClick = True
        filesList.HorizontalScrollbar = True
        filesList.IntegralHeight = False
        root.Controls.Add(filesList, 0, 3)
        lblInfo.Text = If(seciliDil = "002", "Select ACCDB files for the five-stage import. Original Access files are not modified.", "Beş aşamalı aktarım için ACCDB dosyalarını seçin. Eski Access dosyaları değiştirilmez.")
        lblInfo.Dock = DockStyle.Fill
        lblInfo.AutoEllipsis = True
        lblInfo.TextAlign = ContentAlignment.MiddleLeft
        root.Controls.Add(lblInfo, 0, 4)

        Dim footerLayout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0)}
        footerLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        footerLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 260))
        progress.Minimum = 0
        progress.Maximum = 5
        progress.Value = 0
        progress.Step = 1
        progress.Style = ProgressBarStyle.Blocks
        progress.Dock = DockStyle.Fill
        progress.Margin = New Padding(0, 13, 12, 13)
        btnTransfer.Text = D(462, "Eski Access Verilerini Aktar", "Import Legacy Access Data")
        btnTransfer.Dock = DockStyle.Fill
        ' Starts disabled; ChooseFolder or a tick turns it on once at least one file is checked.
        btnTransfer.Enabled = False
        AddHandler btnTransfer.Click, AddressOf TransferAll
        footerLayout.Controls.Add(progress, 0, 0)
        footerLayout.Controls.Add(btnTransfer, 1, 0)
        root.Controls.Add(footerLayout, 0, 5)

        Controls.Add(root)
        ' Pressing Escape activates the × button, whose Click handler closes the form.
        CancelButton = btnCloseX
        ' Hooked last, after the list and button exist, so the handler can safely read both.
        AddHandler filesList.ItemCheck, AddressOf UpdateCheckedButtons
    End Sub

    ''' <summary>
    ''' Styles the header's close button and wires hover and press colors by hand, because a flat
    ''' button with UseVisualStyleBackColor off gets no automatic feedback. Each color handler
    ''' returns early once the button is disposed or disposing.
    ''' </summary>
    Private Sub KapatXDugmesiniHazirla(dugme As Button)
        With dugme
            .Name = "btnCloseX"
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
            .Font = New Font("Segoe UI", 18.0F, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .UseVisualStyleBackColor = False
            AddHandler .MouseEnter, Sub(sender, e)
                                        If .IsDisposed OrElse .Disposing Then Return
                                        .BackColor = Color.FromArgb(255, 225, 225)
                                    End Sub
            AddHandler .MouseLeave, Sub(sender, e)
                                        If .IsDisposed OrElse .Disposing Then Return
                                        .BackColor = Color.FromArgb(230, 235, 242)
                                    End Sub
            AddHandler .MouseDown, Sub(sender, e)
                                       If .IsDisposed OrElse .Disposing Then Return
                                       .BackColor = Color.FromArgb(255, 202, 202)
                                   End Sub
            AddHandler .MouseUp, Sub(sender, e)
                                     If .IsDisposed OrElse .Disposing Then Return
                                     ' On release, the hover color is kept only if the pointer is
                                     ' still over the button; otherwise the resting color comes
                                     ' back.
                                     .BackColor = If(.ClientRectangle.Contains(e.Location), Color.FromArgb(255, 225, 225), Color.FromArgb(230, 235, 242))
                                 End Sub
            AddHandler .Click, Sub(sender, e) Close()
        End With
    End Sub

    ''' <summary>
    ''' SetItemChecked raises ItemCheck for each item, which updates the button along the way, but
    ''' the final state is then set here explicitly. Clearing always disables transfer, and
    ''' selecting enables it only when the list is not empty and no import is running.
    ''' </summary>
    Private Sub CheckEveryFile(isChecked As Boolean)
        For i As Integer = 0 To filesList.Items.Count - 1
            filesList.SetItemChecked(i, isChecked)
        Next
        btnTransfer.Enabled = (Not isImporting AndAlso isChecked AndAlso filesList.Items.Count > 0)
        lblInfo.Text = If(isChecked, If(seciliDil = "002", "All ACCDB files selected.", "Tüm ACCDB dosyaları seçildi."), If(seciliDil = "002", "Selections cleared.", "Seçimler temizlendi."))
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's state changes, so CheckedItems.Count still reflects the
    ''' old state. The count is adjusted by the pending change. For example, with 1 item checked and
    ''' that item being unticked, the count becomes 0 and the button is disabled.
    ''' </summary>
    Private Sub UpdateCheckedButtons(sender As Object, e As ItemCheckEventArgs)
        Dim checkedCount As Integer = filesList.CheckedItems.Count
        If e.NewValue = CheckState.Checked AndAlso e.CurrentValue <> CheckState.Checked Then checkedCount += 1
        If e.NewValue <> CheckState.Checked AndAlso e.CurrentValue = CheckState.Checked Then checkedCount -= 1
        btnTransfer.Enabled = (Not isImporting AndAlso checkedCount > 0)
    End Sub

    ''' <summary>
    ''' The file dialog is used to choose a folder: the user picks any single .accdb file, and only
    ''' its directory is kept. The dialog opens in the previous folder if it still exists, otherwise
    ''' in the application's startup folder.
    ''' </summary>
    Private Sub ChooseFolder(sender As Object, e As EventArgs)
        Using pickerDialog As New OpenFileDialog()
            pickerDialog.Title = If(seciliDil = "002", "Choose an Access file (all ACCDB files in the folder will be shown)", "Bir Access dosyası seçin (klasördeki tüm ACCDB dosyaları gösterilecek)")
            pickerDialog.Filter = If(seciliDil = "002", "Access databases (*.accdb)|*.accdb", "Access veritabanları (*.accdb)|*.accdb")
            pickerDialog.FilterIndex = 1
            pickerDialog.CheckFileExists = True
            pickerDialog.CheckPathExists = True
            pickerDialog.Multiselect = False
            pickerDialog.RestoreDirectory = True
            Dim oncekiKlasor As String = Application.StartupPath
            If Not String.IsNullOrWhiteSpace(selectedFolder) AndAlso IO.Directory.Exists(selectedFolder) Then oncekiKlasor = selectedFolder
            pickerDialog.InitialDirectory = oncekiKlasor
            ' Cancelling leaves the folder, list and status text unchanged.
            If pickerDialog.ShowDialog(Me) <> DialogResult.OK Then Return
            selectedFolder = IO.Path.GetDirectoryName(pickerDialog.FileName)
        End Using
        Try
            ' Lists only the folder's top level and keeps files whose extension is .accdb in any
            ' letter case. It sorts them by file name, ignoring case, so the list order, and the
            ' order later passed to the import phases, is alphabetical.
            Dim accdbFiles As List(Of String) = IO.Directory.EnumerateFiles(selectedFolder, "*", IO.SearchOption.TopDirectoryOnly).
                Where(Function(p) String.Equals(IO.Path.GetExtension(p), ".accdb", StringComparison.OrdinalIgnoreCase)).
                OrderBy(Function(p) IO.Path.GetFileName(p), StringComparer.CurrentCultureIgnoreCase).ToList()
            lblFolder.Text = selectedFolder
            ' Each full path is added already ticked, so a freshly listed folder is fully selected
            ' by default.
            filesList.Items.Clear()
            For Each filePath As String In accdbFiles
                filesList.Items.Add(filePath, True)
            Next
            ' Set directly rather than through ItemCheck, so an empty folder leaves transfer
            ' disabled with a count of 0 in the status text.
            btnTransfer.Enabled = (Not isImporting AndAlso accdbFiles.Count > 0)
            lblInfo.Text = accdbFiles.Count.ToString() & If(seciliDil = "002", " ACCDB files found. Select the ones to import.", " ACCDB dosyası bulundu. Aktarılacakları işaretleyin.")
        Catch ex As Exception
            btnTransfer.Enabled = False
            lblInfo.Text = If(seciliDil = "002", "Files in the folder could not be listed.", "Klasördeki dosyalar listelenemedi.")
            MessageBox.Show(Me, ex.Message, If(seciliDil = "002", "File list", "Dosya listesi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' List items are the full path strings added in ChooseFolder, so converting each checked item
    ''' gives back its path, in list order.
    ''' </summary>
    Private Function CheckedPaths() As List(Of String)
        Dim results As New List(Of String)()
        For Each item As Object In filesList.CheckedItems
            results.Add(Convert.ToString(item))
        Next
        Return results
    End Function

    ''' <summary>
    ''' Shows a small modal picker listing each source's file path, with the first one preselected.
    ''' It returns the chosen path, or Nothing if the dialog is closed any way other than the Select
    ''' button. Callers pass at least two entries, so a selection always exists.
    ''' </summary>
    Private Function ChooseThirdSource(owner As IWin32Window, sourceList As List(Of GenelSinavDillerV97.DilKaynakOzeti)) As String
        Using pickerForm As New Form() With {.Text = If(seciliDil = "002", "Third language source", "Üçüncü dil kaynağı"), .StartPosition = FormStartPosition.CenterParent, .Size = New Size(620, 320), .MinimumSize = New Size(520, 290), .Font = New Font("Segoe UI", 10.5F)}
            Dim pickerLayout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .Padding = New Padding(16), .ColumnCount = 1, .RowCount = 3}
            pickerLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 58))
            pickerLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
            pickerLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 55))
            pickerLayout.Controls.Add(New Label() With {.Text = If(seciliDil = "002", "Multiple third-language sources found. Which one should be used?", "Birden fazla üçüncü dil kaynağı var. Hangisini kullanmak istiyorsunuz?"), .Dock = DockStyle.Fill}, 0, 0)
            Dim sourceBox As New ComboBox() With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
            For Each sourceItem As GenelSinavDillerV97.DilKaynakOzeti In sourceList
                sourceBox.Items.Add(sourceItem.Dosya)
            Next
            If sourceBox.Items.Count > 0 Then sourceBox.SelectedIndex = 0
            pickerLayout.Controls.Add(sourceBox, 0, 1)
            Dim pickerConfirm As New Button() With {.Text = If(seciliDil = "002", "Select", "Seç"), .DialogResult = DialogResult.OK, .Width = 120, .Dock = DockStyle.Right}
            pickerLayout.Controls.Add(pickerConfirm, 0, 2)
            pickerForm.AcceptButton = pickerConfirm
            pickerForm.Controls.Add(pickerLayout)
            If pickerForm.ShowDialog(owner) <> DialogResult.OK Then Return Nothing
            Return Convert.ToString(sourceBox.SelectedItem)
        End Using
    End Function

    ''' <summary>
    ''' Runs the five phases one after another on the UI thread. Each phase receives the same
    ''' checked paths, except Kod_001, which takes no arguments. A failure in any phase stops the
    ''' rest, and phases already finished stay applied.
    ''' </summary>
    Private Sub TransferAll(sender As Object, e As EventArgs)
        ' Guards against re-entry while a run is already in progress.
        If isImporting Then Return
        Dim selectedPaths As List(Of String) = CheckedPaths()
        If selectedPaths.Count = 0 Then
            lblInfo.Text = If(seciliDil = "002", "No file selected for import.", "Aktarılacak dosya seçilmedi.")
            Return
        End If
        Dim confirmText As String = If(seciliDil = "002",
            "The selected Access files will be imported in five steps: languages, shared tables, code tables, applying Kod_001, and exam results. The main SQLite database will be changed. Continue?",
            "Seçili Access dosyaları beş aşamada aktarılacak: Diller, Ortak Tablolar, Kod tabloları, Kod_001 uygulama ve sınav sonuçları. Ana SQLite veritabanı değiştirilecek. Devam edilsin mi?")
        If MessageBox.Show(Me, confirmText, D(462, "Eski Access Verilerini Aktar", "Import Legacy Access Data"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Return

        ' Locks every input, including the × button, so the list and folder cannot change mid-run
        ' and the window cannot be closed.
        isImporting = True
        btnTransfer.Enabled = False
        btnFolder.Enabled = False
        btnSelectAll.Enabled = False
        btnClearAll.Enabled = False
        filesList.Enabled = False
        btnCloseX.Enabled = False
        progress.Value = 0
        Dim activeStep As String = ""
        Try
            activeStep = If(seciliDil = "002", "Languages", "Diller")
            ShowPhase(activeStep)
            ' Inspects all selected files first. If any report a non-empty Hata, the run stops
            ' before merging anything, with one "file name: error" line per faulty file.
            Dim dilKaynaklari As List(Of GenelSinavDillerV97.DilKaynakOzeti) = GenelSinavDillerV97.DosyalariIncele(selectedPaths)
            Dim hatali As List(Of GenelSinavDillerV97.DilKaynakOzeti) = dilKaynaklari.Where(Function(x) x.Hata.Length > 0).ToList()
            If hatali.Count > 0 Then
                Throw New InvalidOperationException(String.Join(Environment.NewLine, hatali.Select(Function(x) IO.Path.GetFileName(x.Dosya) & ": " & x.Hata)))
            End If
            ' Sources with a positive Ucuncu count compete for the third language. With two or
            ' more, the user chooses. With exactly one, it is used. With none, Nothing is passed
            ' to the merge.
            Dim ucuncuKaynaklar As List(Of GenelSinavDillerV97.DilKaynakOzeti) = dilKaynaklari.Where(Function(x) x.Ucuncu > 0).ToList()
            Dim ucuncuKaynakYolu As String = Nothing
            If ucuncuKaynaklar.Count > 1 Then
                ucuncuKaynakYolu = ChooseThirdSource(Me, ucuncuKaynaklar)
                If String.IsNullOrEmpty(ucuncuKaynakYolu) Then
                    lblInfo.Text = If(seciliDil = "002", "Import cancelled.", "Aktarım iptal edildi.")
                    ' Leaving here still runs the Finally block, so controls are unlocked;
                    ' progress stays at 0 because no phase completed.
                    Return
                End If
            ElseIf ucuncuKaynaklar.Count = 1 Then
                ucuncuKaynakYolu = ucuncuKaynaklar(0).Dosya
            End If
            GenelSinavDillerV97.DosyalardanBirlestir(selectedPaths, ucuncuKaynakYolu)
            PhaseComplete()

            activeStep = If(seciliDil = "002", "Shared tables", "Ortak tablolar")
            ShowPhase(activeStep)
            GenelSinavEskiVtV101.OrtakTablolariAktar(selectedPaths)
            PhaseComplete()

            activeStep = If(seciliDil = "002", "Code tables", "Kod tabloları")
            ShowPhase(activeStep)
            GenelSinavEskiKodArsiviV103.Aktar(selectedPaths)
            PhaseComplete()

            ' The Kod_001 step runs after the code tables are imported and before the exam
            ' results, matching the order given in the confirmation text.
            activeStep = "Kod_001"
            ShowPhase(activeStep)
            GenelSinavKod001V107.Uygula()
            PhaseComplete()

            activeStep = If(seciliDil = "002", "Exams (oss)", "Sınavlar (oss)")
            ShowPhase(activeStep)
            GenelSinavOssAktarV112.Aktar(selectedPaths)
            PhaseComplete()

            lblInfo.Text = If(seciliDil = "002", "All five import steps completed.", "Beş aktarım aşaması tamamlandı.")
            MessageBox.Show(Me, lblInfo.Text, D(462, "Eski Access Verilerini Aktar", "Import Legacy Access Data"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' progress.Value counts completed phases, so a failure during the code-tables phase
            ' reads "(2/5)".
            lblInfo.Text = (If(seciliDil = "002", "Stopped at: ", "Durdurulan aşama: ")) & activeStep & " (" & progress.Value.ToString() & "/5)"
            MessageBox.Show(Me, lblInfo.Text & Environment.NewLine & ex.Message & Environment.NewLine & If(seciliDil = "002", "Earlier successful steps are not automatically undone.", "Önceden tamamlanan aşamalar otomatik geri alınmaz."), D(462, "Eski Access Verilerini Aktar", "Import Legacy Access Data"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            isImporting = False
            ' Re-enabled from the current ticks, since the list was frozen but not cleared during
            ' the run.
            btnTransfer.Enabled = (filesList.CheckedItems.Count > 0)
            btnFolder.Enabled = True
            btnSelectAll.Enabled = True
            btnClearAll.Enabled = True
            filesList.Enabled = True
            btnCloseX.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Shows the phase name with the number of phases finished so far. Refresh forces an immediate
    ''' repaint because the phases block the UI thread and the label would otherwise not update
    ''' until the handler returns.
    ''' </summary>
    Private Sub ShowPhase(phase As String)
        lblInfo.Text = (If(seciliDil = "002", "Importing: ", "Aktarılıyor: ")) & phase & " (" & progress.Value.ToString() & "/5)"
        lblInfo.Refresh()
    End Sub

    ''' <summary>
    ''' Called exactly once per phase, five times per run. With Maximum at 5 and Value reset to 0 at
    ''' the start of each run, the bar ends full after a complete run.
    ''' </summary>
    Private Sub PhaseComplete()
        progress.Value += 1
        progress.Refresh()
        lblInfo.Refresh()
    End Sub
End Class
