' Lets the user set per-question scores for each booklet of one lesson of the current exam and
' stores them in a local SQLite table. When the form is first shown, it makes sure the score table
' exists with the A–P booklet check and lists the exam's lessons in the combo box. Selecting a
' lesson fills the grid from the database. Edits, bulk apply, clear and the A-to-other-booklets
' copy only change the grid and set the changed flag. SaveLesson writes the whole lesson back by
' deleting and reinserting its rows in one transaction, while switching lessons and closing the
' form both ask to save whenever that flag is set.
Imports System.Data.SQLite
Imports System.IO

Partial Public Class frmDBSPuan
    ''' <summary>
    ''' The database lives under the user's local application data folder; FormShown stops when the
    ''' file is absent, so this form never creates it.
    ''' </summary>
    Private ReadOnly dbFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                                     "GenelSinav3", "SQLiteV4", "sinav.db")
    Private ReadOnly grid As New DataGridView
    Private ReadOnly cmbDers As New ComboBox
    Private ReadOnly numPuan As New NumericUpDown
    Private ReadOnly lblDurum As New Label
    Private ReadOnly main As New TableLayoutPanel
    Private ReadOnly seen As New HashSet(Of String)(StringComparer.Ordinal)

    ''' <summary>
    ''' Set only after the lesson list loaded without error; SaveLesson returns immediately while it
    ''' is False.
    ''' </summary>
    Private loaded As Boolean = False
    ''' <summary>
    ''' Dirty flag raised by every grid edit or bulk action and cleared by LoadLesson and by a
    ''' successful save; it drives the save prompts on lesson switch and on close.
    ''' </summary>
    Private changed As Boolean = False
    Private questionCount As Integer = 0
    Private examId As String = String.Empty
    ''' <summary>
    ''' Number of the lesson the grid currently shows, used as DersNo when loading and saving and
    ''' when a cancelled switch puts the combo box back.
    ''' </summary>
    Private currentLesson As Integer = 1
    ''' <summary>
    ''' Row indexes of the cells selected in the edited column when editing began, so AfterEdit can
    ''' copy the typed value to all of them.
    ''' </summary>
    Private selectionBeforeEdit As New List(Of Integer)
    ''' <summary>
    ''' Makes LessonChanged return at once while the selection is being reset in code.
    ''' </summary>
    Private initializing As Boolean = False

    ''' <summary>
    ''' Combo box item for one lesson; ToString gives the displayed text, e.g. number 3 with title
    ''' Fizik shows as "3 - Fizik".
    ''' </summary>
    Private NotInheritable Class LessonEntry
        Public ReadOnly Number As Integer
        Public ReadOnly Title As String
        Public ReadOnly Questions As Integer

        Public Sub New(n As Integer, t As String, q As Integer)
            Number = n
            Title = t
            Questions = q
        End Sub

        Public Overrides Function ToString() As String
            Return Number.ToString() & " - " & Title
        End Function
    End Class

    ''' <summary>
    ''' Only the layout is built here; lessons and scores are loaded in the Shown handler, once the
    ''' form is visible.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        BuildModern()
        AddHandler Shown, AddressOf FormShown
        AddHandler FormClosing, AddressOf FormClosingCheck
    End Sub

    Private Shared Function Btn(caption As String) As Button
        Return New Button With {.Text = caption, .AutoSize = False, .Height = 37,
                                .FlatStyle = FlatStyle.Flat, .BackColor = Color.White,
                                .ForeColor = Color.FromArgb(26, 48, 76), .Font = New Font("Segoe UI", 10.0!),
                                .Margin = New Padding(4)}
    End Function

    ''' <summary>
    ''' Hides every designer-placed control and lays the form out in code as a one-column, four-row
    ''' table: a fixed header, a toolbar, the grid taking the remaining height, and a status and
    ''' button bar.
    ''' </summary>
    Private Sub BuildModern()
        For Each ctrl As Control In Controls
            ctrl.Visible = False
        Next

        Text = "Soru Bazında Özel Puanlama"
        Font = New Font("Segoe UI", 10.0!)
        BackColor = Color.FromArgb(242, 246, 251)
        MinimumSize = New Size(1080, 540)
        WindowState = FormWindowState.Maximized
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(1160, 780)

        main.Dock = DockStyle.Fill
        main.Padding = New Padding(14)
        main.ColumnCount = 1
        main.RowCount = 4
        main.RowStyles.Add(New RowStyle(SizeType.Absolute, 75))
        main.RowStyles.Add(New RowStyle(SizeType.Absolute, 58))
        main.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        main.RowStyles.Add(New RowStyle(SizeType.Absolute, 57))
        Controls.Add(main)
        main.BringToFront()

        Dim header As New Panel With {.Dock = DockStyle.Fill, .BackColor = Color.FromArgb(24, 48, 77)}
        Dim title As New Label With {.Text = "Özel Puanlama", .ForeColor = Color.White,
                                     .Font = New Font("Segoe UI Semibold", 17.0!, FontStyle.Bold),
                                     .Dock = DockStyle.Top, .Height = 37,
                                     .Padding = New Padding(14, 5, 0, 0)}
        Dim subtitle As New Label With {.Text = "Birden fazla puan hücresini seçip tek işlemle aynı puanı atayabilirsiniz.",
                                        .ForeColor = Color.FromArgb(218, 230, 246), .Dock = DockStyle.Fill,
                                        .Padding = New Padding(15, 0, 0, 0)}
        header.Controls.Add(subtitle)
        header.Controls.Add(title)
        main.Controls.Add(header, 0, 0)

        Dim toppanel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False,
                                                  .AutoScroll = True, .FlowDirection = FlowDirection.LeftToRight,
                                                  .Padding = New Padding(2, 7, 0, 4)}
        Dim dersLabel As New Label With {.Text = "Ders", .Width = 46, .TextAlign = ContentAlignment.MiddleLeft, .Height = 37}
        cmbDers.DropDownStyle = ComboBoxStyle.DropDownList
        cmbDers.Width = 195
        cmbDers.Height = 37
        cmbDers.Font = New Font("Segoe UI", 10.0!)
        AddHandler cmbDers.SelectedIndexChanged, AddressOf LessonChanged

        Dim puanLbl As New Label With {.Text = "Toplu puan", .AutoSize = False, .Width = 95,
                                       .TextAlign = ContentAlignment.MiddleCenter, .Height = 37}
        ' The range 0 to 100000 with three decimals keeps bulk values non-negative, matching the
        ' Puan>=0 check and the "0.###" format used when writing them to cells.
        numPuan.Maximum = 100000
        numPuan.Minimum = 0
        numPuan.DecimalPlaces = 3
        numPuan.Increment = 0.5D
        numPuan.Width = 100
        numPuan.Height = 37

        Dim applyButton As Button = Btn("Seçilenlere uygula")
        applyButton.Width = 165
        AddHandler applyButton.Click, AddressOf ApplyBulk

        Dim clearButton As Button = Btn("Seçilenleri temizle")
        clearButton.Width = 178
        AddHandler clearButton.Click, AddressOf ClearSelected

        Dim copyButton As Button = Btn("A → diğer kitapçıklar")
        copyButton.Width = 192
        AddHandler copyButton.Click, AddressOf CopyA

        toppanel.Controls.AddRange(New Control() {dersLabel, cmbDers, puanLbl, numPuan, applyButton, clearButton, copyButton})
        main.Controls.Add(toppanel, 0, 1)

        grid.Dock = DockStyle.Fill
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.MultiSelect = True
        grid.SelectionMode = DataGridViewSelectionMode.CellSelect
        grid.RowHeadersVisible = False
        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.None
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grid.ScrollBars = ScrollBars.Both
        grid.AllowUserToResizeColumns = True
        grid.ColumnHeadersHeight = 44
        grid.RowTemplate.Height = 31
        grid.EnableHeadersVisualStyles = False
        grid.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(228, 237, 248)
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI Semibold", 10.0!, FontStyle.Bold)
        grid.DefaultCellStyle.Font = New Font("Segoe UI", 10.0!)
        grid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 253)
        ' Column 0 holds the read-only question number. The booklet columns are named by their
        ' letter, so LoadLesson can address cells by the stored Kitapcik value and SaveLesson
        ' reads the letter back from Columns(c).Name. Their order also fixes the indexes CopyA
        ' relies on: 1 is A, and 2 to 16 are B to P.
        grid.Columns.Add("Soru", "Soru")
        grid.Columns(0).ReadOnly = True
        grid.Columns(0).FillWeight = 45
        For Each letter As String In {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P"}
            grid.Columns.Add(letter, letter)
        Next
        ' BeforeEdit, ValidateCell and AfterEdit together let one typed value fill every selected
        ' cell in the edited column.
        AddHandler grid.CellBeginEdit, AddressOf BeforeEdit
        AddHandler grid.CellEndEdit, AddressOf AfterEdit
        AddHandler grid.CellValidating, AddressOf ValidateCell
        main.Controls.Add(grid, 0, 2)

        Dim bottom As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1}
        bottom.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        bottom.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 170))
        bottom.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 170))
        lblDurum.Dock = DockStyle.Fill
        lblDurum.TextAlign = ContentAlignment.MiddleLeft
        lblDurum.ForeColor = Color.FromArgb(90, 105, 124)
        bottom.Controls.Add(lblDurum, 0, 0)
        Dim closeButton As Button = Btn("Kapat")
        closeButton.Dock = DockStyle.Fill
        ' Close goes through FormClosingCheck, so unsaved changes still prompt.
        AddHandler closeButton.Click, Sub() Close()
        bottom.Controls.Add(closeButton, 1, 0)
        Dim saveButton As Button = Btn("Kaydet")
        saveButton.Dock = DockStyle.Fill
        saveButton.BackColor = Color.FromArgb(34, 91, 157)
        saveButton.ForeColor = Color.White
        AddHandler saveButton.Click, AddressOf SaveClicked
        bottom.Controls.Add(saveButton, 2, 0)
        main.Controls.Add(bottom, 0, 3)
    End Sub

    ''' <summary>
    ''' Any failure on the way (empty exam number, missing file, schema or query error, or no
    ''' lessons) is shown as a warning and leaves loaded False, so the form stays open but saving
    ''' does nothing.
    ''' </summary>
    Private Sub FormShown(sender As Object, e As EventArgs)
        Try
            ' The exam number is read once here and reused by every later query.
            examId = Convert.ToString(SinavNo).Trim()
            If examId.Length = 0 Then Throw New InvalidOperationException("Önce sınav numarası seçilmelidir.")
            If Not File.Exists(dbFile) Then Throw New FileNotFoundException("Sınav veritabanı bulunamadı.", dbFile)
            ' Schema work runs before the lesson query, so the score table exists when the first
            ' lesson loads.
            EnsureSchema()

            Using con As New SQLiteConnection("Data Source=" & dbFile & ";Version=3;")
                con.Open()
                Using cmd As New SQLiteCommand("SELECT DersNo,DersAdi,SoruSayisi FROM SinavDersleri WHERE SinavNo=@e ORDER BY DersNo", con)
                    cmd.Parameters.AddWithValue("@e", examId)
                    Using reader As SQLiteDataReader = cmd.ExecuteReader()
                        While reader.Read()
                            Dim number As Integer = Convert.ToInt32(reader("DersNo"))
                            Dim title As String = Convert.ToString(reader("DersAdi"))
                            cmbDers.Items.Add(New LessonEntry(number, title, Convert.ToInt32(reader("SoruSayisi"))))
                        End While
                    End Using
                End Using
            End Using

            If cmbDers.Items.Count = 0 Then Throw New InvalidOperationException("Bu sınavda kayıtlı ders bulunamadı.")
            ' Selecting the first item raises SelectedIndexChanged, which loads that lesson into
            ' the grid; changed is still False here, so no save prompt appears.
            cmbDers.SelectedIndex = 0
            loaded = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Özel puanlama", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the score table with its current constraints if it is absent, then lets
    ''' UpgradeBookScoreTable widen an existing older table on the same connection.
    ''' </summary>
    Private Sub EnsureSchema()
        Using con As New SQLiteConnection("Data Source=" & dbFile & ";Version=3;")
            con.Open()
            Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS DegerlendirmeOzelPuanlar (SinavNo TEXT NOT NULL,DersNo INTEGER NOT NULL CHECK(DersNo BETWEEN 1 AND 50),Kitapcik TEXT NOT NULL CHECK(Kitapcik IN ('A','B','C','D','E','F','G','H','I','J','K','L','M','N','O','P')),SoruNo INTEGER NOT NULL CHECK(SoruNo BETWEEN 1 AND 500),Puan REAL NOT NULL CHECK(Puan>=0),PRIMARY KEY(SinavNo,DersNo,Kitapcik,SoruNo));", con)
                cmd.ExecuteNonQuery()
            End Using
            UpgradeBookScoreTable(con)
        End Using
    End Sub

    ''' <summary>
    ''' SQLite cannot change a CHECK constraint in place. An existing table whose stored CREATE text
    ''' lacks 'P' is therefore rebuilt: create a new table with the full A–P list, copy every row,
    ''' drop the old table and rename the new one. All of this runs in one transaction, so a failure
    ''' leaves the old table in place.
    ''' </summary>
    Private Shared Sub UpgradeBookScoreTable(con As SQLiteConnection)
        Dim schema As String = String.Empty
        Using cmd As New SQLiteCommand("SELECT sql FROM sqlite_master WHERE type='table' AND name='DegerlendirmeOzelPuanlar'", con)
            schema = Convert.ToString(cmd.ExecuteScalar())
        End Using
        ' An empty result means there is no such table. A definition containing 'P' already allows
        ' every booklet, which includes a table just created by EnsureSchema.
        If schema.Length = 0 OrElse schema.IndexOf("'P'", StringComparison.OrdinalIgnoreCase) >= 0 Then Return
        Using trn As SQLiteTransaction = con.BeginTransaction()
            Dim sql As String =
                "CREATE TABLE DegerlendirmeOzelPuanlar_AP " &
                "(SinavNo TEXT NOT NULL,DersNo INTEGER NOT NULL CHECK(DersNo BETWEEN 1 AND 50)," &
                "Kitapcik TEXT NOT NULL CHECK(Kitapcik IN (" & BookListSql() & "))," &
                "SoruNo INTEGER NOT NULL CHECK(SoruNo BETWEEN 1 AND 500),Puan REAL NOT NULL CHECK(Puan>=0)," &
                "PRIMARY KEY(SinavNo,DersNo,Kitapcik,SoruNo));" &
                "INSERT INTO DegerlendirmeOzelPuanlar_AP SELECT SinavNo,DersNo,Kitapcik,SoruNo,Puan FROM DegerlendirmeOzelPuanlar;" &
                "DROP TABLE DegerlendirmeOzelPuanlar;" &
                "ALTER TABLE DegerlendirmeOzelPuanlar_AP RENAME TO DegerlendirmeOzelPuanlar;"
            Using cmd As New SQLiteCommand(sql, con, trn)
                cmd.ExecuteNonQuery()
            End Using
            trn.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Must list the same letters as the grid columns and the CHECK in EnsureSchema, so that every
    ''' booklet shown in the grid can be stored.
    ''' </summary>
    Private Shared Function BookListSql() As String
        Return "'A','B','C','D','E','F','G','H','I','J','K','L','M','N','O','P'"
    End Function

    ''' <summary>
    ''' Runs on every selection change, including the one made by FormShown. With unsaved edits it
    ''' asks first: Cancel puts the previous lesson back, Yes saves the old lesson before switching,
    ''' and No discards the edits.
    ''' </summary>
    Private Sub LessonChanged(sender As Object, e As EventArgs)
        If initializing Then Return
        Dim lesson As LessonEntry = TryCast(cmbDers.SelectedItem, LessonEntry)
        If lesson Is Nothing Then Return
        If changed Then
            Select Case MessageBox.Show("Kaydedilmemiş değişiklikler var. Önce kaydedilsin mi?", "Özel puanlama", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Cancel
                    ' The flag makes the SelectedIndex assignment below re-enter this handler and
                    ' return early instead of prompting again.
                    initializing = True
                    For i As Integer = 0 To cmbDers.Items.Count - 1
                        If DirectCast(cmbDers.Items(i), LessonEntry).Number = currentLesson Then cmbDers.SelectedIndex = i : Exit For
                    Next
                    initializing = False
                    Return
                Case DialogResult.Yes
                    ' SaveLesson still uses currentLesson and the old grid contents, so the edits
                    ' are written to the lesson being left, not to the newly selected one.
                    Try : SaveLesson() : Catch ex As Exception : MessageBox.Show(ex.Message, "Kayıt hatası", MessageBoxButtons.OK, MessageBoxIcon.Error) : Return : End Try
            End Select
        End If
        If initializing Then Return
        currentLesson = lesson.Number
        ' Clamped to 0..500, the SoruNo range the table allows; e.g. a lesson with 650 questions
        ' gets 500 rows, and a negative count gets an empty grid.
        questionCount = Math.Min(500, Math.Max(0, lesson.Questions))
        LoadLesson()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for currentLesson: one numbered row per question, then every stored score
    ''' for this exam and lesson placed at its question row and booklet column.
    ''' </summary>
    Private Sub LoadLesson()
        grid.Rows.Clear()
        ' Rows.Add with a count adds that many empty rows; it is skipped when the count is zero.
        If questionCount > 0 Then grid.Rows.Add(questionCount)
        For i As Integer = 1 To questionCount : grid.Rows(i - 1).Cells(0).Value = i : Next
        Using con As New SQLiteConnection("Data Source=" & dbFile & ";Version=3;")
            con.Open()
            Using cmd As New SQLiteCommand("SELECT Kitapcik,SoruNo,Puan FROM DegerlendirmeOzelPuanlar WHERE SinavNo=@e AND DersNo=@d", con)
                cmd.Parameters.AddWithValue("@e", examId)
                cmd.Parameters.AddWithValue("@d", currentLesson)
                Using reader As SQLiteDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        Dim q As Integer = Convert.ToInt32(reader("SoruNo"))
                        Dim book As String = Convert.ToString(reader("Kitapcik"))
                        ' Stored rows whose question number is beyond the current count, or whose
                        ' booklet is not a grid column, are skipped rather than failing the load.
                        ' The next save of this lesson still deletes them, since its delete covers
                        ' the whole exam and lesson.
                        If q > 0 AndAlso q <= questionCount AndAlso grid.Columns.Contains(book) Then
                            ' Scores are shown with up to three decimals in the current culture,
                            ' e.g. 2.0 shows as "2" and 1.23456 as "1.235", using the culture's
                            ' decimal separator.
                            grid.Rows(q - 1).Cells(book).Value = Convert.ToDouble(reader("Puan")).ToString("0.###", Globalization.CultureInfo.CurrentCulture)
                        End If
                    End While
                End Using
            End Using
        End Using
        ' Values set in code raise no CellEndEdit, and the flag is reset so that a fresh load
        ' never counts as unsaved.
        changed = False
        lblDurum.Text = examId & " · Ders " & currentLesson.ToString() & " · " & questionCount.ToString() & " soru"
        grid.ClearSelection()
    End Sub

    ''' <summary>
    ''' Edits in the question-number column record nothing. Otherwise the selection is captured now,
    ''' before the edit can change it, keeping only cells in the same column as the edited one.
    ''' </summary>
    Private Sub BeforeEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
        selectionBeforeEdit.Clear()
        If e.ColumnIndex = 0 Then Return
        For Each c As DataGridViewCell In grid.SelectedCells
            If c.ColumnIndex = e.ColumnIndex Then selectionBeforeEdit.Add(c.RowIndex)
        Next
    End Sub

    ''' <summary>
    ''' Blank text is accepted and means no score. Other text must parse either in the current
    ''' culture or, after commas are turned into dots, in the invariant culture, and it must not be
    ''' negative. Setting Cancel keeps the editor open on the rejected cell.
    ''' </summary>
    Private Sub ValidateCell(sender As Object, e As DataGridViewCellValidatingEventArgs)
        If e.ColumnIndex = 0 OrElse e.RowIndex < 0 Then Return
        Dim text As String = Convert.ToString(e.FormattedValue).Trim()
        If text.Length = 0 Then Return
        Dim value As Decimal
        If Not Decimal.TryParse(text, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, value) AndAlso
           Not Decimal.TryParse(text.Replace(",", "."), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, value) Then
            MessageBox.Show("Puan sayısal olmalıdır.", "Özel puanlama", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
        ElseIf value < 0 Then
            MessageBox.Show("Puan negatif olamaz.", "Özel puanlama", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' When more than one cell of this column was selected at edit start, the committed value is
    ''' copied to each of them. For example, selecting rows 3 to 5 of column B and typing 4 gives
    ''' all three cells the value 4.
    ''' </summary>
    Private Sub AfterEdit(sender As Object, e As DataGridViewCellEventArgs)
        If e.ColumnIndex = 0 OrElse e.RowIndex < 0 Then Return
        changed = True
        If selectionBeforeEdit.Count > 1 Then
            Dim value As Object = grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            For Each rowIndex As Integer In selectionBeforeEdit
                grid.Rows(rowIndex).Cells(e.ColumnIndex).Value = value
            Next
        End If
        selectionBeforeEdit.Clear()
    End Sub

    ''' <summary>
    ''' Writes the toolbar value to every selected booklet cell, skipping question numbers, in the
    ''' same format as loaded scores; nothing reaches the database until Kaydet is pressed.
    ''' </summary>
    Private Sub ApplyBulk(sender As Object, e As EventArgs)
        Dim cells As List(Of DataGridViewCell) = grid.SelectedCells.Cast(Of DataGridViewCell)().Where(Function(c) c.ColumnIndex > 0).ToList()
        If cells.Count = 0 Then MessageBox.Show("Önce bir veya daha fazla puan hücresi seçiniz.", "Özel puanlama") : Return
        For Each cell As DataGridViewCell In cells
            cell.Value = numPuan.Value.ToString("0.###", Globalization.CultureInfo.CurrentCulture)
        Next
        changed = True
        lblDurum.Text = cells.Count.ToString() & " hücreye puan uygulandı. Kaydet ile tamamlayınız."
    End Sub

    Private Sub ClearSelected(sender As Object, e As EventArgs)
        For Each cell As DataGridViewCell In grid.SelectedCells
            ' A cleared cell becomes blank, which SaveLesson skips, so the next save removes that
            ' score from the database.
            If cell.ColumnIndex > 0 Then cell.Value = Nothing : changed = True
        Next
    End Sub

    ''' <summary>
    ''' After confirmation, each row's A value overwrites columns 2 to 16 (B to P), blanks included,
    ''' so an empty A cell clears that question in every other booklet.
    ''' </summary>
    Private Sub CopyA(sender As Object, e As EventArgs)
        If MessageBox.Show("A kitapçığındaki bütün puanlar B–P kitapçıklarına kopyalansın mı?", "Özel puanlama", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        For r As Integer = 0 To grid.Rows.Count - 1
            Dim v As Object = grid.Rows(r).Cells("A").Value
            For c As Integer = 2 To 16 : grid.Rows(r).Cells(c).Value = v : Next
        Next
        changed = True
    End Sub

    ''' <summary>
    ''' EndEdit commits the cell being edited and runs ValidateCell on it; if validation cancels the
    ''' edit, nothing is saved.
    ''' </summary>
    Private Sub SaveClicked(sender As Object, e As EventArgs)
        Try
            If Not grid.EndEdit() Then Return
            SaveLesson()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Kayıt hatası", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Every cell is parsed before the database is opened, so one bad cell throws with its question
    ''' number and leaves the stored scores untouched. Blank cells produce no row. Nothing is saved
    ''' after a failed load, so a missing database file is not created.
    ''' </summary>
    Private Sub SaveLesson()
        If Not loaded OrElse questionCount < 0 Then Return
        ' Each tuple holds the booklet letter, the 1-based question number and the score.
        Dim rows As New List(Of Tuple(Of String, Integer, Double))
        For r As Integer = 0 To grid.Rows.Count - 1
            For c As Integer = 1 To 16
                Dim text As String = Convert.ToString(grid.Rows(r).Cells(c).Value).Trim()
                If text.Length = 0 Then Continue For
                Dim score As Double
                If Not Double.TryParse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, score) AndAlso
                   Not Double.TryParse(text.Replace(",", "."), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, score) Then
                    Throw New InvalidDataException((r + 1).ToString() & ". sorunun puanı geçersiz.")
                End If
                If score < 0 Then Throw New InvalidDataException("Puan negatif olamaz.")
                rows.Add(Tuple.Create(grid.Columns(c).Name, r + 1, score))
            Next
        Next
        ' The delete and all inserts share one transaction. If any insert fails, the uncommitted
        ' transaction is rolled back on dispose and this lesson keeps its previous scores.
        Using con As New SQLiteConnection("Data Source=" & dbFile & ";Version=3;")
            con.Open()
            Using trn As SQLiteTransaction = con.BeginTransaction()
                Using del As New SQLiteCommand("DELETE FROM DegerlendirmeOzelPuanlar WHERE SinavNo=@e AND DersNo=@d", con, trn)
                    del.Parameters.AddWithValue("@e", examId)
                    del.Parameters.AddWithValue("@d", currentLesson)
                    del.ExecuteNonQuery()
                End Using
                ' The command is prepared once with placeholder values; only the parameter values
                ' change for each row.
                Using ins As New SQLiteCommand("INSERT INTO DegerlendirmeOzelPuanlar (SinavNo,DersNo,Kitapcik,SoruNo,Puan) VALUES (@e,@d,@b,@q,@p)", con, trn)
                    ins.Parameters.AddWithValue("@e", examId)
                    ins.Parameters.AddWithValue("@d", currentLesson)
                    ins.Parameters.AddWithValue("@b", "A")
                    ins.Parameters.AddWithValue("@q", 1)
                    ins.Parameters.AddWithValue("@p", 0R)
                    For Each item As Tuple(Of String, Integer, Double) In rows
                        ins.Parameters("@b").Value = item.Item1
                        ins.Parameters("@q").Value = item.Item2
                        ins.Parameters("@p").Value = item.Item3
                        ins.ExecuteNonQuery()
                    Next
                End Using
                trn.Commit()
            End Using
        End Using
        ' The status line shows how many rows were written, e.g. three filled cells give
        ' "Kaydedildi: 3 puan.".
        changed = False
        lblDurum.Text = "Kaydedildi: " & rows.Count.ToString() & " puan."
    End Sub

    ''' <summary>
    ''' With no unsaved changes the form simply closes. Cancel keeps it open and No closes it,
    ''' discarding the edits. Yes saves first and keeps the form open when validation or saving
    ''' fails.
    ''' </summary>
    Private Sub FormClosingCheck(sender As Object, e As FormClosingEventArgs)
        If Not changed Then Return
        Select Case MessageBox.Show("Kaydedilmemiş puanlar var. Kaydetmek ister misiniz?", "Özel puanlama", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Cancel
                e.Cancel = True
            Case DialogResult.Yes
                Try
                    If Not grid.EndEdit() Then e.Cancel = True : Return
                    SaveLesson()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Kayıt hatası", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                End Try
        End Select
    End Sub
End Class
