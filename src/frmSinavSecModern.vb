' A modal picker lists exams stored in a local SQLite database, filtered by academic period,
' search text and sort order, and returns the chosen or newly created exam number through
' SecilenSinavNo with DialogResult OK. The constructor builds every control, then the Load handler
' makes sure the schema exists and fills the period list, which leads to the first grid load.
' Period, sort and search changes all go through ReloadExamList, and the updating flag holds those
' reloads back while LoadPeriods rebuilds the period list. Creating an exam takes the next
' four-digit number inside a transaction, links it to the selected period and closes the form.
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO

Public Class frmSinavSecModern
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by MakeUI from GenelSinavBaslikStandardi.Bagla; while it is Nothing,
    ''' BaslikTemasiniYenile does nothing.
    ''' </summary>
    Private BaslikGradientYenile As Action(Of Color, Color)

    ''' <summary>
    ''' Lets outside code recolor the header band after construction by passing the background and
    ''' text colors to the stored delegate.
    ''' </summary>
    Public Sub BaslikTemasiniYenile(ByVal arka As Color, ByVal yazi As Color)
        If BaslikGradientYenile IsNot Nothing Then BaslikGradientYenile(arka, yazi)
    End Sub

    ''' <summary>
    ''' Optional text lookup keyed by integer id; it may be Nothing, and L handles that case.
    ''' </summary>
    Private ReadOnly trText As Func(Of Integer, String)
    ''' <summary>
    ''' Database path under the per-user local application data folder; FormLoaded creates its
    ''' directory before the first connection is opened.
    ''' </summary>
    Private ReadOnly dbFile As String =
        Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                     "GenelSinav3", "SQLiteV4", "sinav.db")

    Private ReadOnly cbPeriod As New ComboBox()
    Private ReadOnly cbSort As New ComboBox()
    Private ReadOnly grid As New DataGridView()
    Private ReadOnly txtSearch As New TextBox()
    Private ReadOnly lblState As New Label()
    Private ReadOnly btnSelect As New Button()
    ''' <summary>
    ''' True while LoadPeriods rebuilds cbPeriod, so the SelectedIndexChanged events raised by Clear
    ''' and by the reselection do not each reload the grid; LoadPeriods reloads once when it is
    ''' done.
    ''' </summary>
    Private updating As Boolean = False

    ''' <summary>
    ''' Result for the caller. ChooseExam or CreateExam sets it before closing with OK, and the
    ''' Cancel button clears it; the × button closes without touching it.
    ''' </summary>
    Public Property SecilenSinavNo As String = String.Empty

    ''' <summary>
    ''' When lookup is omitted, every L call returns its fallback. MakeUI runs here, before Load, so
    ''' all controls exist by the time FormLoaded queries the database.
    ''' </summary>
    Public Sub New(Optional lookup As Func(Of Integer, String) = Nothing)
        trText = lookup
        Text = L(16, "")
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(1030, 735)
        MinimumSize = New Size(880, 550)
        Font = New Font("Segoe UI", 12.0F)
        BackColor = Color.FromArgb(242, 246, 252)
        FormBorderStyle = FormBorderStyle.Sizable
        MakeUI()
        AddHandler Load, AddressOf FormLoaded
        AddHandler Shown, AddressOf V119ButonlariUygula
    End Sub

    ''' <summary>
    ''' Returns the lookup text for n unless there is no lookup, the lookup throws, or it yields
    ''' blank text or "***"; in those cases fallback is returned. Every call in this form passes an
    ''' empty fallback, so a missing entry leaves that caption empty.
    ''' </summary>
    Private Function L(n As Integer, fallback As String) As String
        If trText IsNot Nothing Then
            Try
                Dim c = trText(n)
                If Not String.IsNullOrWhiteSpace(c) AndAlso c <> "***" Then Return c
            Catch
            End Try
        End If
        Return fallback
    End Function

    ''' <summary>
    ''' The text color is picked against the fill: a white fill gets dark text, and any other fill
    ''' gets white text.
    ''' </summary>
    Private Function ButtonOf(title As String, fill As Color) As Button
        Dim b As New Button() With {
            .Text = title,
            .Dock = DockStyle.Fill,
            .BackColor = fill,
            .ForeColor = If(fill = Color.White, Color.FromArgb(23, 48, 80), Color.White),
            .FlatStyle = FlatStyle.Flat,
            .Margin = New Padding(5, 3, 5, 3)
        }
        b.FlatAppearance.BorderSize = 0
        Return b
    End Function

    Private Sub MakeUI()
        ' Rows from top to bottom: header with close button, filters, grid, action buttons, status
        ' label.
        Dim layout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .Padding = New Padding(18), .ColumnCount = 1, .RowCount = 5}
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 52))
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 94))
        ' TableLayout ilk derecede boy blnmdr; byk izgara kalan btn pencereyi doldurur.
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 78))
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 47))
        Controls.Add(layout)

        Dim closeHost As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 2,
            .RowCount = 1,
            .Margin = New Padding(0)
        }
        closeHost.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        closeHost.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 52))
        Dim title As New Label() With {.Text = L(16, ""), .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
        closeHost.Controls.Add(title, 0, 0)

        ' The mouse handlers below check IsDisposed and Disposing, because mouse events can still
        ' arrive while Close is tearing the form down.
        Dim btnClose As New Button() With {
            .Text = "×",
            .Size = New Size(40, 40),
            .Dock = DockStyle.None,
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
            .Margin = New Padding(6, 6, 6, 0),
            .FlatStyle = FlatStyle.Flat,
            .Font = New Font("Segoe UI", 18.0F),
            .BackColor = Color.FromArgb(230, 235, 242),
            .ForeColor = Color.FromArgb(50, 61, 77),
            .TextAlign = ContentAlignment.MiddleCenter,
            .UseVisualStyleBackColor = False
        }
        btnClose.FlatAppearance.BorderSize = 1
        btnClose.FlatAppearance.BorderColor = Color.FromArgb(210, 218, 228)
        AddHandler btnClose.MouseEnter, Sub(sender, e)
                                            If Not btnClose.IsDisposed AndAlso Not btnClose.Disposing Then btnClose.BackColor = Color.FromArgb(255, 225, 225)
                                        End Sub
        AddHandler btnClose.MouseLeave, Sub(sender, e)
                                            If Not btnClose.IsDisposed AndAlso Not btnClose.Disposing Then btnClose.BackColor = Color.FromArgb(230, 235, 242)
                                        End Sub
        AddHandler btnClose.MouseDown, Sub(sender, e)
                                           If Not btnClose.IsDisposed AndAlso Not btnClose.Disposing Then btnClose.BackColor = Color.FromArgb(255, 202, 202)
                                       End Sub
        AddHandler btnClose.MouseUp, Sub(sender, e)
                                         If btnClose.IsDisposed OrElse btnClose.Disposing Then Return
                                         ' After release, the hover tint comes back only if the
                                         ' pointer is still over the button; otherwise the resting
                                         ' color is restored.
                                         btnClose.BackColor = If(btnClose.ClientRectangle.Contains(e.Location), Color.FromArgb(255, 225, 225), Color.FromArgb(230, 235, 242))
                                     End Sub
        ' Unlike the Cancel button, this path does not clear SecilenSinavNo.
        AddHandler btnClose.Click, Sub(sender, e)
                                       DialogResult = DialogResult.Cancel
                                       Close()
                                   End Sub
        closeHost.Controls.Add(btnClose, 1, 0)
        ' Bagla receives the header panel and the title label and returns the recolor delegate
        ' that BaslikTemasiniYenile uses.
        BaslikGradientYenile = GenelSinavBaslikStandardi.Bagla(closeHost, title)
        layout.Controls.Add(closeHost, 0, 0)

        ' Three columns, each with a caption above its input: period, sort order and search text.
        Dim filters As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 2, .Margin = New Padding(0, 2, 0, 2)}
        filters.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 32))
        filters.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 32))
        filters.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 36))
        filters.RowStyles.Add(New RowStyle(SizeType.Absolute, 32))
        filters.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        filters.Controls.Add(New Label() With {.Text = L(228, ""), .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.BottomLeft, .Font = New Font("Segoe UI", 11.0F), .Margin = New Padding(4, 0, 4, 0)}, 0, 0)
        filters.Controls.Add(New Label() With {.Text = L(17, ""), .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.BottomLeft, .Font = New Font("Segoe UI", 11.0F), .Margin = New Padding(4, 0, 4, 0)}, 1, 0)
        filters.Controls.Add(New Label() With {.Text = L(342, ""), .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.BottomLeft, .Font = New Font("Segoe UI", 11.0F), .Margin = New Padding(4, 0, 4, 0)}, 2, 0)
        cbPeriod.Dock = DockStyle.Fill
        cbPeriod.DropDownStyle = ComboBoxStyle.DropDownList
        cbPeriod.Margin = New Padding(3, 5, 13, 3)
        filters.Controls.Add(cbPeriod, 0, 1)
        cbSort.Dock = DockStyle.Fill
        cbSort.DropDownStyle = ComboBoxStyle.DropDownList
        cbSort.Margin = New Padding(3, 5, 13, 3)
        ' The sort index picks the ORDER BY clause in ReloadExamList: 0 by date, 1 by numeric exam
        ' number, 2 by description. SelectedIndex is set before FilterChanged is attached further
        ' down, so this causes no reload.
        cbSort.Items.AddRange(New Object() {L(18, ""), L(19, ""), L(345, "")})
        cbSort.SelectedIndex = 0
        filters.Controls.Add(cbSort, 1, 1)
        txtSearch.Dock = DockStyle.Fill
        txtSearch.Font = Font
        txtSearch.Margin = New Padding(3, 5, 4, 3)
        filters.Controls.Add(txtSearch, 2, 1)
        layout.Controls.Add(filters, 0, 1)

        grid.Dock = DockStyle.Fill
        grid.BackgroundColor = Color.White
        grid.RowHeadersVisible = False
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.ReadOnly = True
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.MultiSelect = False
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grid.ColumnHeadersHeight = 47
        grid.RowTemplate.Height = 45
        grid.Font = New Font("Segoe UI", 13.0F)
        ' Column 0 holds the exam number that ChooseExam and ReloadExamList read back from the
        ' selected row; the fill weights 20/24/56 share out the grid width.
        grid.Columns.Add("SinavNo", L(16, ""))
        grid.Columns.Add("Tarih", L(33, ""))
        grid.Columns.Add("Aciklama", L(37, ""))
        grid.Columns(0).FillWeight = 20
        grid.Columns(1).FillWeight = 24
        grid.Columns(2).FillWeight = 56
        layout.Controls.Add(grid, 0, 2)

        Dim actions As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1}
        actions.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        actions.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 175))
        actions.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 175))
        actions.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Dim btnCreate = ButtonOf(L(343, ""), Color.FromArgb(48, 112, 161))
        Dim btnCancel = ButtonOf(L(133, ""), Color.FromArgb(104, 113, 128))
        btnCreate.Dock = DockStyle.None
        btnCreate.Anchor = AnchorStyles.Left
        btnCreate.Height = 40
        btnCreate.Margin = New Padding(5, 3, 5, 3)
        btnCreate.Width = 190
        btnCancel.Dock = DockStyle.None
        btnCancel.Anchor = AnchorStyles.Right
        btnCancel.Size = New Size(160, 40)
        btnCancel.Margin = New Padding(5, 3, 5, 3)
        ' On a modal dialog this DialogResult alone closes the form; the Click handler below also
        ' clears SecilenSinavNo.
        btnCancel.DialogResult = DialogResult.Cancel
        actions.Controls.Add(btnCreate, 0, 0)
        actions.Controls.Add(btnCancel, 1, 0)
        btnSelect.Text = L(127, "")
        btnSelect.Dock = DockStyle.None
        btnSelect.Anchor = AnchorStyles.Right
        btnSelect.Size = New Size(160, 40)
        btnSelect.Margin = New Padding(5, 3, 5, 3)
        btnSelect.FlatStyle = FlatStyle.Flat
        btnSelect.FlatAppearance.BorderSize = 0
        btnSelect.BackColor = Color.FromArgb(29, 119, 98)
        btnSelect.ForeColor = Color.White
        actions.Controls.Add(btnSelect, 2, 0)
        layout.Controls.Add(actions, 0, 3)

        lblState.Dock = DockStyle.Fill
        lblState.TextAlign = ContentAlignment.MiddleLeft
        lblState.ForeColor = Color.FromArgb(20, 107, 83)
        layout.Controls.Add(lblState, 0, 4)

        AddHandler btnCreate.Click, AddressOf CreateExam
        AddHandler btnSelect.Click, AddressOf ChooseExam
        AddHandler btnCancel.Click, Sub(sender, e)
                                        SecilenSinavNo = String.Empty
                                        DialogResult = DialogResult.Cancel
                                        Close()
                                    End Sub
        ' Double-clicks on the column header have RowIndex -1 and are ignored.
        AddHandler grid.CellDoubleClick, Sub(sender, e)
                                             If e.RowIndex >= 0 Then ChooseExam(sender, EventArgs.Empty)
                                         End Sub
        ' All three filters share FilterChanged, so any change re-runs the query unless updating
        ' is set.
        AddHandler cbPeriod.SelectedIndexChanged, AddressOf FilterChanged
        AddHandler cbSort.SelectedIndexChanged, AddressOf FilterChanged
        AddHandler txtSearch.TextChanged, AddressOf FilterChanged
        ' V119: Enter basns varsaylan btnSelect'e ilet; btnCreate Tab sras konumsal kalr.
        AcceptButton = btnSelect

        ' Shared styling for the three action buttons; btnSelect is styled again in
        ' V119ButonlariUygula once the form is shown.
        GenelSinavButonStili.Uygula(btnCreate, GenelSinavButonStili.Gorev.Birincil, Nothing)
        GenelSinavButonStili.Uygula(btnCancel, GenelSinavButonStili.Gorev.Iptal, L(133, ""))
        GenelSinavButonStili.Uygula(btnSelect, GenelSinavButonStili.Gorev.Tamam, L(127, ""))
        CancelButton = btnCancel
    End Sub

    Private Function OpenDb() As SQLiteConnection
        ' Foreign Keys=True has to be set on each connection, or the ON DELETE CASCADE declared on
        ' SinavDersleri would not be enforced.
        Return New SQLiteConnection("Data Source=" & dbFile & ";Version=3;Foreign Keys=True;")
    End Function

    ''' <summary>
    ''' If schema creation fails, LoadPeriods is never reached, the period list stays empty, and
    ''' ReloadExamList then has nothing to show.
    ''' </summary>
    Private Sub FormLoaded(sender As Object, e As EventArgs)
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(dbFile))
            Using con = OpenDb()
                con.Open()
                ' Safe to run every time: tables are created only when absent, the 'Genel' period
                ' is inserted once, and any exam with no period link is linked to 'Genel' so it
                ' still shows up under a period.
                Using createExam As New SQLiteCommand("CREATE TABLE IF NOT EXISTS Sinavlar (SinavNo TEXT PRIMARY KEY,Tarih TEXT NOT NULL,Aciklama TEXT NOT NULL,SinavTipi TEXT NOT NULL,DersSayisi INTEGER NOT NULL,KitapcikDikkateAlma INTEGER NOT NULL,AyriPuan INTEGER NOT NULL,Cevrim INTEGER NOT NULL);CREATE TABLE IF NOT EXISTS SinavDonemleri (DonemAdi TEXT PRIMARY KEY);CREATE TABLE IF NOT EXISTS SinavDonemBaglari (SinavNo TEXT PRIMARY KEY,DonemAdi TEXT NOT NULL);INSERT OR IGNORE INTO SinavDonemleri (DonemAdi) VALUES ('Genel');INSERT OR IGNORE INTO SinavDonemBaglari(SinavNo,DonemAdi) SELECT SinavNo,'Genel' FROM Sinavlar WHERE SinavNo NOT IN (SELECT SinavNo FROM SinavDonemBaglari);", con)
                    createExam.ExecuteNonQuery()
                End Using
                ' Creates further tables that the rest of the program uses; this form reads none
                ' of them.
                Using createRead As New SQLiteCommand("CREATE TABLE IF NOT EXISTS SinavDersleri (SinavNo TEXT NOT NULL, DersNo INTEGER NOT NULL CHECK(DersNo BETWEEN 1 AND 50), DersAdi TEXT NOT NULL, SoruSayisi INTEGER NOT NULL CHECK(SoruSayisi BETWEEN 0 AND 500), DogruKatsayisi TEXT NOT NULL, YanlisKatsayisi TEXT NOT NULL, CokluCevap INTEGER NOT NULL, PRIMARY KEY (SinavNo, DersNo), FOREIGN KEY(SinavNo) REFERENCES Sinavlar(SinavNo) ON DELETE CASCADE);CREATE TABLE IF NOT EXISTS ListeTanimlari (FormNo INTEGER NOT NULL, ListeNo INTEGER NOT NULL, ListeAdi TEXT NOT NULL DEFAULT '', PRIMARY KEY(FormNo,ListeNo)); CREATE TABLE IF NOT EXISTS ListeAlanlari (FormNo INTEGER NOT NULL, ListeNo INTEGER NOT NULL, Sira INTEGER NOT NULL, AlanAnahtari TEXT NOT NULL, PRIMARY KEY(FormNo,ListeNo,Sira));CREATE TABLE IF NOT EXISTS Ogrenciler (Sec_Kod TEXT NOT NULL PRIMARY KEY, Sec_Ad TEXT, Sec_Soyad TEXT, Sec_AdSoyad TEXT, Sec_Grup TEXT);CREATE TABLE IF NOT EXISTS OgrenciHariciAlanlar (SinavNo TEXT NOT NULL,SatirNo INTEGER NOT NULL,AlanNo INTEGER NOT NULL,AlanAdi TEXT NOT NULL,Deger TEXT NOT NULL,Kaynak INTEGER NOT NULL,PRIMARY KEY(SinavNo,SatirNo,AlanNo));", con)
                    createRead.ExecuteNonQuery()
                End Using
            End Using
            LoadPeriods(String.Empty)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' keep names a period to reselect after the rebuild; when it is empty or not in the list, the
    ''' current academic year is chosen instead.
    ''' </summary>
    Private Sub LoadPeriods(ByVal keep As String)
        updating = True
        Try
            ' Sent referans 2020-2021bad dnemlerle uyumlu 20 akademik yl.
            cbPeriod.Items.Clear()
            ' Twenty fixed entries, from 2020-2021 through 2039-2040.
            For y = 2020 To 2039
                cbPeriod.Items.Add(y.ToString(CultureInfo.InvariantCulture) & "-" & (y + 1).ToString(CultureInfo.InvariantCulture))
            Next
            Using con = OpenDb()
                con.Open()
                Using genelOgren As New SQLiteCommand("SELECT COUNT(*) FROM SinavDonemBaglari WHERE DonemAdi='Genel'", con)
                    ' 'Genel' is offered only while at least one exam is linked to it.
                    If Convert.ToInt32(genelOgren.ExecuteScalar(), CultureInfo.InvariantCulture) > 0 Then cbPeriod.Items.Add("Genel")
                End Using
            End Using
            If Not String.IsNullOrEmpty(keep) AndAlso cbPeriod.Items.Contains(keep) Then
                cbPeriod.SelectedItem = keep
            Else
                Dim now = DateTime.Today
                ' The academic year starts in September. In month 9 or later of year Y the default
                ' is "Y-(Y+1)"; in months 1 to 8 it is "(Y-1)-Y".
                Dim startYear = If(now.Month >= 9, now.Year, now.Year - 1)
                Dim defaultItem = startYear.ToString(CultureInfo.InvariantCulture) & "-" & (startYear + 1).ToString(CultureInfo.InvariantCulture)
                ' When today falls outside the fixed range, the default falls back to the last
                ' fixed entry.
                cbPeriod.SelectedItem = If(cbPeriod.Items.Contains(defaultItem), defaultItem, "2039-2040")
            End If
        Finally
            ' Cleared in Finally so a database error here cannot leave filter events suppressed
            ' for good.
            updating = False
        End Try
        ' One reload after the rebuild; any failure inside it is reported in lblState.
        ReloadExamList()
    End Sub

    Private Sub FilterChanged(sender As Object, e As EventArgs)
        If Not updating Then ReloadExamList()
    End Sub

    Private Sub ReloadExamList()
        ' Without a selected period there is nothing to query; this also covers the empty list
        ' left by a failed load.
        If cbPeriod.SelectedItem Is Nothing Then Return

        ' Remembers the selected exam number so that row can be selected again after the grid is
        ' rebuilt.
        Dim selectedSinavNo = If(grid.SelectedRows.Count > 0, Convert.ToString(grid.SelectedRows(0).Cells(0).Value), String.Empty)
        If selectedSinavNo = String.Empty Then selectedSinavNo = Convert.ToString(SinavNo)
        grid.Rows.Clear()
        Try
            Using con = OpenDb()
                con.Open()
                ' One pattern is matched against the exam number, the description and the stored
                ' date text. Empty search text becomes "%%" and matches every row, and any % or _
                ' the user types acts as a wildcard.
                Dim sql = "SELECT s.SinavNo,s.Tarih,s.Aciklama FROM Sinavlar s JOIN SinavDonemBaglari p ON p.SinavNo=s.SinavNo WHERE p.DonemAdi=@period AND (s.SinavNo LIKE @search OR s.Aciklama LIKE @search OR s.Tarih LIKE @search) "
                Select Case cbSort.SelectedIndex
                    Case 1 ' Yeni siteki SinavNoya gre azalan.
                        ' The CAST orders numbers by value; text that is not a number casts to 0,
                        ' and those rows are then ordered by the text itself.
                        sql &= "ORDER BY CAST(s.SinavNo AS INTEGER) DESC,s.SinavNo DESC"
                    Case 2
                        sql &= "ORDER BY s.Aciklama COLLATE NOCASE ASC,s.SinavNo DESC"
                    Case Else
                        ' Dates written as yyyy-MM-dd, as CreateExam stores them, sort in date
                        ' order when compared as text.
                        sql &= "ORDER BY s.Tarih DESC,s.SinavNo DESC"
                End Select

                Using cmd As New SQLiteCommand(sql, con)
                    cmd.Parameters.AddWithValue("@period", Convert.ToString(cbPeriod.SelectedItem))
                    cmd.Parameters.AddWithValue("@search", "%" & txtSearch.Text.Trim() & "%")

                    Using reader = cmd.ExecuteReader()
                        While reader.Read()
                            Dim sinavNo = Convert.ToString(reader(0))
                            Dim sinavTarihi = Convert.ToString(reader(1))
                            Dim tarihBicimi As DateTime

                            ' Only yyyy-MM-dd values are rewritten as dd.MM.yyyy for display; any
                            ' other stored text is shown unchanged.
                            If DateTime.TryParseExact(sinavTarihi, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, tarihBicimi) Then
                                sinavTarihi = tarihBicimi.ToString("dd.MM.yyyy", CultureInfo.InvariantCulture)
                            End If
                            Dim i = grid.Rows.Add(sinavNo, sinavTarihi, Convert.ToString(reader(2)))
                            ' The match is exact and case-sensitive, so the remembered row is
                            ' selected again only if its number is unchanged.
                            If String.Equals(sinavNo, selectedSinavNo, StringComparison.Ordinal) Then grid.Rows(i).Selected = True
                        End While
                    End Using
                End Using
            End Using
            ' The status line shows the row count followed by lookup text 1.
            lblState.Text = grid.Rows.Count.ToString(CultureInfo.InvariantCulture) & " " & L(1, "")
        Catch ex As Exception
            ' On failure the message goes to the status label, and the grid keeps whatever rows
            ' were added before the error.
            lblState.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Reached from the Select button, from Enter through AcceptButton, and from a row
    ''' double-click; it does nothing when no row is selected.
    ''' </summary>
    Private Sub ChooseExam(sender As Object, e As EventArgs)
        If grid.SelectedRows.Count = 0 Then Return
        SecilenSinavNo = Convert.ToString(grid.SelectedRows(0).Cells(0).Value)
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub CreateExam(sender As Object, e As EventArgs)
        If cbPeriod.SelectedItem Is Nothing Then
            lblState.Text = L(344, "")
            Return
        End If
        Dim period = Convert.ToString(cbPeriod.SelectedItem)
        ' No new exam is created under 'Genel'; this returns without any message.
        If String.Equals(period, "Genel", StringComparison.Ordinal) Then Return

        Try
            Using con = OpenDb()
                con.Open()
                ' The number lookup and the inserts run in one transaction, so they are committed
                ' together or not at all.
                Using tx = con.BeginTransaction(IsolationLevel.Serializable)
                    Dim nextNo As Integer
                    ' Only numbers of exactly four digits count; GLOB '*[^0-9]*' rejects any that
                    ' contain a non-digit. Example: "0007", "0012" and "AB12" give a maximum of
                    ' 12, so the next number is 13, written as "0013"; with no such rows the first
                    ' number is "0001".
                    Using cmd As New SQLiteCommand("SELECT COALESCE(MAX(CAST(SinavNo AS INTEGER)),0)+1 FROM Sinavlar WHERE length(SinavNo)=4 AND SinavNo NOT GLOB '*[^0-9]*'", con, tx)
                        nextNo = Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture)
                    End Using
                    ' Returns before Commit, so disposing the transaction rolls it back; nothing
                    ' is inserted and the form stays open with no message.
                    If nextNo > 9999 Then Return
                    Dim id = nextNo.ToString("D4", CultureInfo.InvariantCulture)
                    ' The new exam gets today's date, an empty description and fixed default
                    ' settings. The period row is inserted only if it is new, and then the exam is
                    ' linked to it. A clash on an existing number breaks the primary key and ends
                    ' up in the Catch below.
                    Using insert As New SQLiteCommand("INSERT INTO Sinavlar(SinavNo,Tarih,Aciklama,SinavTipi,DersSayisi,KitapcikDikkateAlma,AyriPuan,Cevrim) VALUES(@id,@date,'','1',1,1,0,0);INSERT OR IGNORE INTO SinavDonemleri (DonemAdi) VALUES (@period);INSERT INTO SinavDonemBaglari (SinavNo,DonemAdi) VALUES (@id,@period);", con, tx)
                        insert.Parameters.AddWithValue("@id", id)
                        insert.Parameters.AddWithValue("@date", DateTime.Today.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
                        insert.Parameters.AddWithValue("@period", period)
                        insert.ExecuteNonQuery()
                    End Using
                    tx.Commit()
                    ' Set only after Commit succeeds, so the caller never receives a number that
                    ' was rolled back.
                    SecilenSinavNo = id
                End Using
            End Using
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            lblState.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Runs on Shown and applies the same btnSelect styling that MakeUI already applied.
    ''' </summary>
    Private Sub V119ButonlariUygula(sender As Object, e As EventArgs)
        GenelSinavButonStili.Uygula(btnSelect, GenelSinavButonStili.Gorev.Tamam, L(127, ""))
    End Sub
End Class
