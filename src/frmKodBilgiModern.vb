' Provides a form for editing five code-and-description lists kept in the SQLite tables Kod_101 to
' Kod_105 of a local database file. On load the tables are created if absent, and selecting the
' first group loads its rows into an in-memory DataTable bound to the grid. Edits stay in that
' table until Save, a group switch or closing the form; each of these calls VerileriKaydet, which
' checks the rows and replaces the whole database table in one transaction. The table's change
' tracking decides whether a save is needed, and AcceptChanges after every load or save resets it.
Imports System.Data.SQLite
Imports System.IO

Public Class frmKodBilgiModern

    ''' <summary>
    ''' Holds the delegate returned by GenelSinavBaslikStandardi.Bagla in ArayuzKur. It stays
    ''' Nothing before then, which is why BaslikTemasiniYenile checks it first.
    ''' </summary>
    Private BaslikGradientYenile As Action(Of Color, Color)
    Private ReadOnly dbPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
    ''' <summary>
    ''' Maps a text id to a caption. It may be Nothing, in which case D returns its Turkish fallback
    ''' and DiliYenile shows Turkish captions.
    ''' </summary>
    Private ReadOnly ceviri As Func(Of Integer, String)
    ''' <summary>
    ''' In-memory copy of the active group's rows, bound to the grid. Its Kod and Açıklama columns
    ''' are what VerileriKaydet reads, and GetChanges on it decides whether switching group or
    ''' closing triggers a save.
    ''' </summary>
    Private ReadOnly tbl As New DataTable
    ''' <summary>
    ''' Set while GrupDegisti rolls the combo back after a failed save, so that the
    ''' SelectedIndexChanged raised by that rollback is ignored.
    ''' </summary>
    Private kategoriYukleniyor As Boolean = False
    ''' <summary>
    ''' Always takes the form Kod_10n with n from 1 to 5, built only from the combo index. It is
    ''' concatenated straight into the SQL in Yukle and VerileriKaydet.
    ''' </summary>
    Private activeTable As String = "Kod_101"

    Public Sub BaslikTemasiniYenile(ByVal arka As Color, ByVal yazi As Color)
        If BaslikGradientYenile IsNot Nothing Then BaslikGradientYenile.Invoke(arka, yazi)
    End Sub

    ''' <summary>
    ''' Builds the controls before the handlers are attached. The Load handler creates the tables
    ''' and selects the first group, and the Shown handler restyles the buttons once the form is
    ''' visible.
    ''' </summary>
    Public Sub New(Optional ByVal translate As Func(Of Integer, String) = Nothing)
        ceviri = translate
        Text = "Kod Bilgi Girişi"
        Font = New Font("Segoe UI", 10.0F)
        BackColor = Color.FromArgb(245, 248, 252)
        MinimumSize = Size.Empty
        ArayuzKur()
        AddHandler Load, AddressOf FormYukle
		AddHandler Shown, AddressOf V119ButonlariUygula
    End Sub

    Private Function MakeButton(ByVal caption As String, ByVal primary As Boolean) As Button
        Dim b As New Button With {.Text = caption, .Dock = DockStyle.Fill, .FlatStyle = FlatStyle.Flat,
            .Font = New Font("Segoe UI", 10.0F, FontStyle.Bold), .BackColor = If(primary, Color.FromArgb(34, 101, 159), Color.FromArgb(224, 235, 246)),
            .ForeColor = If(primary, Color.White, Color.FromArgb(29, 52, 83)), .Margin = New Padding(4)}
        b.FlatAppearance.BorderSize = 0
        Return b
    End Function

    ''' <summary>
    ''' Lays out four rows: a 52 px title bar with the close button, a 58 px group selector, the
    ''' grid filling the remaining height, and a 65 px strip with the status label and buttons.
    ''' </summary>
    Private Sub ArayuzKur()
        Dim ana As New TableLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(18), .ColumnCount = 1, .RowCount = 4}
        ana.RowStyles.Add(New RowStyle(SizeType.Absolute, 52.0F))
        ana.RowStyles.Add(New RowStyle(SizeType.Absolute, 58.0F))
        ana.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        ana.RowStyles.Add(New RowStyle(SizeType.Absolute, 65.0F))
        Controls.Add(ana)
        baslik.Dock = DockStyle.Fill
        baslik.Font = New Font("Segoe UI Semibold", 21.0F, FontStyle.Bold)
        baslik.ForeColor = Color.FromArgb(29, 52, 83)
        baslik.TextAlign = ContentAlignment.MiddleLeft
        Dim basTablo As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0)}
        basTablo.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        basTablo.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 40.0F))
        basTablo.Controls.Add(baslik, 0, 0)
        KapatXDugmesiniHazirla(btnKapatX)
        basTablo.Controls.Add(btnKapatX, 1, 0)
        BaslikGradientYenile = GenelSinavBaslikStandardi.Bagla(basTablo, baslik)
        ana.Controls.Add(basTablo, 0, 0)
        Dim ust As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3}
        ust.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130.0F))
        ust.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 180.0F))
        ust.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        lblGrup.Dock = DockStyle.Fill
        lblGrup.TextAlign = ContentAlignment.MiddleLeft
        ust.Controls.Add(lblGrup, 0, 0)
        cbKategori.DropDownStyle = ComboBoxStyle.DropDownList
        cbKategori.Dock = DockStyle.Fill
        cbKategori.Margin = New Padding(3, 10, 5, 10)

        ' Items "1" to "5" sit at indexes 0 to 4, and GrupDegisti turns index i into table
        ' Kod_10(i+1).
        For i As Integer = 1 To 5
            cbKategori.Items.Add(i.ToString(System.Globalization.CultureInfo.InvariantCulture))
        Next

        ust.Controls.Add(cbKategori, 1, 0)
        lblAciklama.Dock = DockStyle.Fill
        lblAciklama.ForeColor = Color.DimGray
        lblAciklama.TextAlign = ContentAlignment.MiddleLeft
        ust.Controls.Add(lblAciklama, 2, 0)
        ana.Controls.Add(ust, 0, 1)
        grid.Dock = DockStyle.Fill
        grid.AllowUserToAddRows = True
		grid.AllowUserToDeleteRows = True
        grid.MultiSelect = False
        grid.SelectionMode = DataGridViewSelectionMode.CellSelect
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.None
        grid.RowHeadersWidth = 35
        grid.RowTemplate.Height = 30
        grid.ColumnHeadersHeight = 38
        grid.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        ' The DataSource is set before the columns exist, so the grid's columns follow the table's
        ' columns; DiliYenile checks the column count before renaming headers.
        grid.DataSource = tbl
        tbl.Columns.Add("Kod", GetType(String))
        tbl.Columns.Add("Açıklama", GetType(String))
        ana.Controls.Add(grid, 0, 2)
        Dim alt As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 4}
        alt.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))

        ' Three fixed 112 px columns hold the buttons, and the status label in the percent column
        ' takes the remaining width.
        For i As Integer = 1 To 3
            alt.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 112.0F))
        Next

        lblDurum.Dock = DockStyle.Fill
        lblDurum.TextAlign = ContentAlignment.MiddleLeft
        lblDurum.ForeColor = Color.FromArgb(24, 123, 82)
        alt.Controls.Add(lblDurum, 0, 0)
        Setup(btnYeni, "Yeni")
        Setup(btnSil, "Sil")
        Setup(btnKaydet, "Kaydet", True)
        alt.Controls.Add(btnYeni, 1, 0)
        alt.Controls.Add(btnSil, 2, 0)
        alt.Controls.Add(btnKaydet, 3, 0)
        ana.Controls.Add(alt, 0, 3)
        AddHandler cbKategori.SelectedIndexChanged, AddressOf GrupDegisti
        AddHandler btnYeni.Click, AddressOf YeniSatir
        AddHandler btnSil.Click, AddressOf SatirSil
        AddHandler btnKaydet.Click, AddressOf Kaydet
        ' Clears any "Saved" message as soon as a cell changes, so the label never claims that
        ' unsaved edits were stored.
        AddHandler grid.CellValueChanged, Sub(sender, e) lblDurum.Text = String.Empty
        DiliYenile()
    End Sub

    ''' <summary>
    ''' Gives the title-bar button a red hover and press look. Each handler returns early if the
    ''' button is disposed or being disposed, and a click closes the form, which passes through the
    ''' save check in OnFormClosing.
    ''' </summary>
    Private Sub KapatXDugmesiniHazirla(ByVal dugme As Button)
        dugme.Text = "×"
        dugme.Name = "btnKapatX"
        dugme.Size = New Size(40, 40)
        dugme.Dock = DockStyle.None
        dugme.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        dugme.Margin = New Padding(0)
        dugme.Padding = New Padding(0)
        dugme.FlatStyle = FlatStyle.Flat
        dugme.FlatAppearance.BorderSize = 1
        dugme.FlatAppearance.BorderColor = Color.FromArgb(210, 218, 228)
        dugme.BackColor = Color.FromArgb(230, 235, 242)
        dugme.ForeColor = Color.FromArgb(50, 61, 77)
        dugme.Font = New Font("Segoe UI", 18.0F, FontStyle.Regular)
        dugme.TextAlign = ContentAlignment.MiddleCenter
        dugme.UseVisualStyleBackColor = False

        AddHandler dugme.MouseEnter, Sub(sender As Object, e As EventArgs)
            If dugme.IsDisposed OrElse dugme.Disposing Then Return
            dugme.BackColor = Color.FromArgb(255, 225, 225)
        End Sub

        AddHandler dugme.MouseLeave, Sub(sender As Object, e As EventArgs)
            If dugme.IsDisposed OrElse dugme.Disposing Then Return
            dugme.BackColor = Color.FromArgb(230, 235, 242)
        End Sub

        AddHandler dugme.MouseDown, Sub(sender As Object, e As MouseEventArgs)
            If dugme.IsDisposed OrElse dugme.Disposing Then Return
            dugme.BackColor = Color.FromArgb(255, 202, 202)
        End Sub

        AddHandler dugme.MouseUp, Sub(s As Object, e As MouseEventArgs)
            If dugme.IsDisposed OrElse dugme.Disposing Then Return
            ' On release, the hover colour stays only if the pointer is still over the button;
            ' otherwise the idle colour returns.
            dugme.BackColor = If(dugme.ClientRectangle.Contains(e.Location), Color.FromArgb(255, 225, 225), Color.FromArgb(230, 235, 242))
        End Sub

        AddHandler dugme.Click, Sub(sender As Object, e As EventArgs) Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the translator's text for id unless there is no translator or it gives a blank or
    ''' whitespace string. For example, D(28, "Kaydet") yields "Kaydet" when no translator was
    ''' passed.
    ''' </summary>
    Private Function D(ByVal id As Integer, ByVal fallback As String) As String
        If ceviri IsNot Nothing Then
            Dim s As String = ceviri(id)
            If Not String.IsNullOrWhiteSpace(s) Then Return s
        End If

        Return fallback
    End Function

    Public Sub DiliYenile()
        Dim en As Boolean = String.Equals(D(3, "Kod Bilgi Girişi"), "Code Information Entry", StringComparison.OrdinalIgnoreCase)
        If ceviri IsNot Nothing Then en = D(6, "Sınav Sil").ToLowerInvariant().Contains("delete")
        Text = D(3, "Kod Bilgi Girişi")
        baslik.Text = Text
        lblGrup.Text = If(en, "Code group", "Kod grubu")
        lblAciklama.Text = If(en, "Use Save to apply changes", "Değişiklikleri Kaydet düğmesiyle uygula")
        If grid.Columns.Count > 0 Then grid.Columns(0).HeaderText = If(en, "Code", "Kod")
        If grid.Columns.Count > 1 Then grid.Columns(1).HeaderText = D(209, If(en, "Description", "Açıklama"))
        btnYeni.Text = If(en, "New", "Yeni")
        btnSil.Text = D(128, "Sil")
        btnKaydet.Text = D(28, "Kaydet")

        ' Only a save confirmation is re-translated, so switching language keeps the "Saved" state
        ' in the new language and leaves other status text alone.
        If lblDurum.Text = "Kaydedildi" OrElse lblDurum.Text = "Saved" Then
            lblDurum.Text = If(en, "Saved", "Kaydedildi")
        End If
    End Sub

    Private Sub Setup(ByVal b As Button, ByVal caption As String, Optional ByVal primary As Boolean = False)
        b.Text = caption
        b.Dock = DockStyle.Fill
        b.FlatStyle = FlatStyle.Flat
        b.FlatAppearance.BorderSize = 0
        b.BackColor = If(primary, Color.FromArgb(34, 101, 159), Color.FromArgb(224, 235, 246))
        b.ForeColor = If(primary, Color.White, Color.FromArgb(29, 52, 83))
        b.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
        b.Margin = New Padding(3, 8, 3, 8)
    End Sub

    ''' <summary>
    ''' Creates the database folder and all five tables if missing. Setting SelectedIndex to 0 fires
    ''' GrupDegisti, which loads Kod_101; if table creation throws, that step is skipped and no rows
    ''' are loaded.
    ''' </summary>
    Private Sub FormYukle(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Directory.CreateDirectory(Path.GetDirectoryName(dbPath))

            Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
                cn.Open()

                For i As Integer = 1 To 5

                    ' The BINARY collation on the primary key makes codes that differ only in case
                    ' distinct rows, matching the ordinal dictionary in VerileriKaydet.
                    Using komut = New SQLiteCommand("CREATE TABLE IF NOT EXISTS Kod_10" & i.ToString() & " (Sec_Kod TEXT PRIMARY KEY COLLATE BINARY NOT NULL, Sec_Ad TEXT NOT NULL DEFAULT '')", cn)
                        komut.ExecuteNonQuery()
                    End Using

                Next
            End Using

            cbKategori.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show("Kod tabloları açılamadı: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Saves pending edits of the old group before switching. If that save fails, the combo is set
    ''' back to the old group and the new one is not loaded.
    ''' </summary>
    Private Sub GrupDegisti(ByVal sender As Object, ByVal e As EventArgs)
        If kategoriYukleniyor OrElse cbKategori.SelectedIndex < 0 Then Return

        If tbl.GetChanges() IsNot Nothing AndAlso tbl.Rows.Count > 0 Then
            If Not VerileriKaydet() Then
                kategoriYukleniyor = True
                ' Recovers the old index from the table name, e.g. "Kod_103".Substring(6) is "3",
                ' giving index 2.
                cbKategori.SelectedIndex = Integer.Parse(activeTable.Substring(6), System.Globalization.CultureInfo.InvariantCulture) - 1
                kategoriYukleniyor = False
                Return
            End If
        End If

        activeTable = "Kod_10" & (cbKategori.SelectedIndex + 1).ToString()

        Yukle()
    End Sub

    ''' <summary>
    ''' Reads into a separate table first, so a failed query leaves tbl and the grid untouched.
    ''' AcceptChanges then marks the copied rows Unchanged, so a freshly loaded group has no pending
    ''' changes.
    ''' </summary>
    Private Sub Yukle()

        Try

            Dim dt As New DataTable

            Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
                cn.Open()
                ' The NOCASE sort is for display only; saving re-inserts rows in the order the
                ' rows appear in tbl.
                Using da As New SQLiteDataAdapter("SELECT Sec_Kod AS Kod, Sec_Ad AS Açıklama FROM " & activeTable & " ORDER BY Sec_Kod COLLATE NOCASE", cn)
                    da.Fill(dt)
                End Using
            End Using

            tbl.Clear()

            For Each r As DataRow In dt.Rows
                tbl.Rows.Add(Convert.ToString(r(0)), Convert.ToString(r(1)))
            Next

            tbl.AcceptChanges()
            lblDurum.Text = String.Empty

        Catch ex As Exception
            MessageBox.Show("Kod bilgileri okunamadı: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub YeniSatir(ByVal sender As Object, ByVal e As EventArgs)
        ' Commits any cell still being edited before the new row is added, so that value is not
        ' lost.
        grid.EndEdit()
        Dim r As DataRow = tbl.NewRow()
        tbl.Rows.Add(r)
        ' With AllowUserToAddRows on, the last grid row is the placeholder, so an unsorted added
        ' row is second from last. For example, with 4 data rows Count is 5, giving index 3.
        ' A sorted view can place it elsewhere, so the grid row bound to r is looked up.
        Dim index As Integer = Math.Max(0, grid.Rows.Count - 2)
        For Each gr As DataGridViewRow In grid.Rows
            Dim v = TryCast(gr.DataBoundItem, DataRowView)
            If v IsNot Nothing AndAlso v.Row Is r Then index = gr.Index
        Next
        grid.CurrentCell = grid.Rows(Math.Max(0, index)).Cells(0)
        ' Opens the Kod cell of the new row for typing with its content selected.
        grid.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' The grid's placeholder row has no DataRow, so it is skipped. Deleting an unsaved row removes
    ''' it, while deleting a loaded row marks it Deleted, which VerileriKaydet then skips.
    ''' </summary>
    Private Sub SatirSil(ByVal sender As Object, ByVal e As EventArgs)
        If grid.CurrentRow Is Nothing OrElse grid.CurrentRow.IsNewRow Then Return
        grid.EndEdit()
        Dim rowView = TryCast(grid.CurrentRow.DataBoundItem, DataRowView)
        If rowView IsNot Nothing Then rowView.Delete()
        lblDurum.Text = String.Empty
    End Sub

    Private Sub Kaydet(ByVal sender As Object, ByVal e As EventArgs)
        If VerileriKaydet() Then
            lblDurum.Text = "Kaydedildi"
            DiliYenile()
        End If
    End Sub

	''' <summary>
	''' Returns True only when the rows passed validation and the transaction committed. Blank rows
	''' are dropped, a description without a code or a repeated code stops the save with a message,
	''' and on failure tbl keeps its pending changes.
	''' </summary>
	Private Function VerileriKaydet() As Boolean

        Try
            grid.EndEdit()

            ' Ordinal comparison treats "a" and "A" as different codes, consistent with the BINARY
            ' primary key, so the duplicate check catches exactly the values the insert would
            ' reject.
            Dim satirlar As New Dictionary(Of String, String)(StringComparer.Ordinal)

            For Each r As DataRow In tbl.Rows
                If r.RowState = DataRowState.Deleted Then Continue For

                Dim kod = Convert.ToString(r("Kod")).Trim()
                Dim aciklama = Convert.ToString(r("Açıklama")).Trim()
                ' A row with both fields empty, such as one added with Yeni and left blank, is
                ' silently ignored rather than stored.
                If kod.Length = 0 Then
                    If aciklama.Length > 0 Then Throw New IO.InvalidDataException("Açıklaması olan satırın kodu boş olamaz.")
                    Continue For
                End If
                If satirlar.ContainsKey(kod) Then Throw New IO.InvalidDataException("Aynı kod iki kez yazılmış: " & kod)
                satirlar.Add(kod, aciklama)
            Next

            Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
                cn.Open()

                Using trn = cn.BeginTransaction()

                    ' The table is emptied and refilled inside one transaction. If any insert
                    ' throws, the transaction is disposed without Commit and rolled back, so the
                    ' stored rows stay as they were.
                    Using sil As New SQLiteCommand("DELETE FROM " & activeTable, cn, trn)
                        sil.ExecuteNonQuery()
                    End Using

                    Using ekle As New SQLiteCommand("INSERT INTO " & activeTable & "(Sec_Kod, Sec_Ad) VALUES (@k, @a)", cn, trn)
                        ekle.Parameters.Add("@k", DbType.String)
                        ekle.Parameters.Add("@a", DbType.String)

                        For Each kayit In satirlar
                            ekle.Parameters("@k").Value = kayit.Key
                            ekle.Parameters("@a").Value = kayit.Value
                            ekle.ExecuteNonQuery()
                        Next

                    End Using

                    trn.Commit()

                End Using

            End Using

            ' Runs only after a successful commit; it removes Deleted rows from tbl and clears
            ' change tracking, so later GetChanges calls return Nothing.
            tbl.AcceptChanges()
            Return True
        Catch ex As Exception
            MessageBox.Show("Kayıt yapılamadı: " & ex.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

	''' <summary>
	''' Closing with pending changes saves them first, and a failed save cancels the close so the
	''' edits are not lost.
	''' </summary>
	Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If tbl.GetChanges() IsNot Nothing AndAlso Not VerileriKaydet() Then e.Cancel = True
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' Runs once the form is shown and applies the shared button styles. DiliYenile is called
    ''' afterwards so every caption, including Yeni, which was given no caption here, matches the
    ''' current language.
    ''' </summary>
    Private Sub V119ButonlariUygula(ByVal sender As Object, ByVal e As EventArgs)
        GenelSinavButonStili.Uygula(btnKaydet, GenelSinavButonStili.Gorev.Kaydet, D(28, "Kaydet"))
        GenelSinavButonStili.Uygula(btnSil, GenelSinavButonStili.Gorev.Sil, D(128, "Sil"))
        GenelSinavButonStili.Uygula(btnYeni, GenelSinavButonStili.Gorev.Birincil, Nothing)
        DiliYenile()
    End Sub
End Class
