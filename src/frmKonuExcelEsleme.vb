''' <summary>
''' Dialog that lets the user tie the columns of an Excel sheet to fixed import roles, and tie each
''' distinct course name in the sheet to a course number of the exam. The constructor loads the
''' sheet rows and the exam's courses, builds two grids, and guesses each role's column from the
''' header row. It then fills the course grid once from the guessed course column. The preview
''' button and Apply both read the role grid through ReadColumns, and Apply rebuilds the course grid
''' instead of applying when the course column changed since it was last shown. Sutunlar is filled
''' only when Apply passes every check, which also closes the form with DialogResult.OK.
''' </summary>
Public Class frmKonuExcelEsleme

    ''' <summary>
    ''' Optional text lookup by message number; when it is absent, M falls back to the built-in
    ''' Turkish text.
    ''' </summary>
    Private ReadOnly mappingResolver As Func(Of Integer, String)
    ''' <summary>
    ''' Sheet contents as rows of cell strings; row 0 is the header row and every later row is data,
    ''' possibly shorter than the header.
    ''' </summary>
    Private ReadOnly rows As List(Of List(Of String))
    ''' <summary>
    ''' Exam course numbers mapped to course names; target combo entries are built as "number -
    ''' name" and parsed back in Apply.
    ''' </summary>
    Private ReadOnly courses As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Role names shown in the column grid, in this order; single-letter entries are question
    ''' columns, told apart by Length = 1 both in the header guess and in Apply's check.
    ''' </summary>
    Private Shared ReadOnly Roles() As String = {
        "DERS", "KONU", "CEVAP", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P"
    }

    ''' <summary>
    ''' Result: role name to zero-based Excel column index, compared without case.
    ''' </summary>
    Public ReadOnly Sutunlar As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Result: Excel course text to exam course number; a course left at Atla gets no entry.
    ''' </summary>
    Public ReadOnly DersEslemeleri As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    ' The course column whose values fill the course grid.
    Private gosterilenDersSutunu As Integer = -1

    ''' <summary>
    ''' examNo selects the courses offered in the target grid. A sheet with fewer than two rows (no
    ''' header plus data row) is rejected before any control is built.
    ''' </summary>
    Public Sub New(fileName As String, examNo As String, Optional translate As Func(Of Integer, String) = Nothing)
        mappingResolver = translate
        rows = GenelSinavKonuAktar.ExcelBilgi(fileName, "")
        courses = GenelSinavKonuAktar.Dersler(examNo)
        If rows.Count < 2 Then Throw New InvalidOperationException(M(413, "Excel tablosunda eşlenecek başlık veya veri satırı bulunamadı."))
        Text = M(414, "Excel Sütun ve Ders Eşlemesi")
        Font = New Font("Segoe UI", 10.0F)
        BackColor = Color.FromArgb(238, 245, 253)
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(960, 725)
        MinimumSize = New Size(780, 590)

        ' Five stacked rows: header, role grid, preview button, course grid and apply button; the
        ' two grids share the leftover height 52 to 48.
        Dim map As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 5, .Padding = New Padding(12)}
        map.RowStyles.Add(New RowStyle(SizeType.Absolute, 47))
        map.RowStyles.Add(New RowStyle(SizeType.Percent, 52))
        map.RowStyles.Add(New RowStyle(SizeType.Absolute, 52))
        map.RowStyles.Add(New RowStyle(SizeType.Percent, 48))
        map.RowStyles.Add(New RowStyle(SizeType.Absolute, 52))
        Controls.Add(map)

        Dim header As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0)}
        header.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        header.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 48))
        Dim title As New Label() With {.Text = M(415, "Excel başlık satırı ile hazır alan çakışmıyor; yalnızca dersler için hedef ders seçimi yapın."), .Dock = DockStyle.Fill, .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft}
        Dim closeButton As New Button() With {.Name = "btnKonuExcelEslemeKapat", .Text = "×", .Size = New Size(40, 40), .Anchor = AnchorStyles.None, .Margin = New Padding(0), .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(230, 235, 242), .ForeColor = Color.FromArgb(80, 91, 106), .Font = New Font("Segoe UI", 18.0F, FontStyle.Regular), .TextAlign = ContentAlignment.MiddleCenter, .UseVisualStyleBackColor = False, .Cursor = Cursors.Hand, .AccessibleName = M(108, "Kapat"), .AccessibleDescription = M(108, "Kapat"), .TabStop = True}
        closeButton.FlatAppearance.BorderSize = 1
        closeButton.FlatAppearance.BorderColor = Color.FromArgb(215, 224, 235)
        closeButton.FlatAppearance.MouseOverBackColor = Color.FromArgb(255, 225, 225)
        closeButton.FlatAppearance.MouseDownBackColor = Color.FromArgb(255, 202, 202)
        AddHandler closeButton.Click, Sub(sender, e) Close()
        header.Controls.Add(title, 0, 0)
        header.Controls.Add(closeButton, 1, 0)
        map.Controls.Add(header, 0, 0)

        ConfigureGrid(columnsGrid)
        Dim roleColumn As New DataGridViewTextBoxColumn() With {.Name = "Gorev", .HeaderText = M(416, "Hazır Alan"), .ReadOnly = True}
        Dim sourceColumn As New DataGridViewComboBoxColumn() With {.Name = "Sutun", .HeaderText = M(417, "Excel Sütunu"), .FlatStyle = FlatStyle.Flat}
        sourceColumn.Items.Add(M(418, "Kullanma"))
        ' Combo items must be exactly the strings later stored in cells, so both the items and the
        ' guesses below come from ColumnLabel.
        For Index As Integer = 0 To rows(0).Count - 1
            sourceColumn.Items.Add(ColumnLabel(Index))
        Next
        columnsGrid.Columns.Add(roleColumn)
        columnsGrid.Columns.Add(sourceColumn)
        columnsGrid.Columns(0).FillWeight = 35.0F
        columnsGrid.Columns(1).FillWeight = 65.0F
        ' Each role scans every header cell and keeps the last match, so with two headers
        ' containing KONU the right-hand one is preselected; with no match the role starts as
        ' Kullanma.
        For Each Role As String In Roles
            Dim selectedColumn As String = M(418, "Kullanma")
            For Column As Integer = 0 To rows(0).Count - 1
                Dim headerText As String = NormalizeHeader(rows(0)(Column))
                ' For example "DERS ADI" is taken as the course column, while "DERS SORU NO" is
                ' not.
                If Role = "DERS" AndAlso headerText.Contains("DERS") AndAlso Not headerText.Contains("SORU") Then selectedColumn = ColumnLabel(Column)
                If Role = "KONU" AndAlso (headerText.Contains("KONU") OrElse headerText.Contains("KAZANIM")) Then selectedColumn = ColumnLabel(Column)
                If Role = "CEVAP" AndAlso headerText.Contains("CEVAP") Then selectedColumn = ColumnLabel(Column)
                If Role.Length = 1 AndAlso headerText.Contains("SORU") AndAlso (headerText.StartsWith(Role & " ") OrElse headerText.StartsWith(Role & "-")) Then selectedColumn = ColumnLabel(Column)
            Next
            columnsGrid.Rows.Add(Role, selectedColumn)
        Next
        map.Controls.Add(columnsGrid, 0, 1)

        Dim previewButton As New Button() With {.Text = M(419, "Excel Derslerini Göster"), .Dock = DockStyle.Right, .Width = 220}
        AddHandler previewButton.Click, AddressOf ShowCourses
        map.Controls.Add(previewButton, 0, 2)

        ConfigureGrid(courseGrid)
        Dim excelCourse As New DataGridViewTextBoxColumn() With {.Name = "ExcelDers", .HeaderText = M(420, "Excel'deki Ders"), .ReadOnly = True}
        Dim targetCourse As New DataGridViewComboBoxColumn() With {.Name = "SabitDers", .HeaderText = M(421, "Madde"), .FlatStyle = FlatStyle.Flat}
        targetCourse.Items.Add(M(422, "Atla"))
        For Each Course As KeyValuePair(Of Integer, String) In courses
            targetCourse.Items.Add(Course.Key.ToString() & " - " & Course.Value)
        Next
        courseGrid.Columns.Add(excelCourse)
        courseGrid.Columns.Add(targetCourse)
        map.Controls.Add(courseGrid, 0, 3)

        btnApply.Text = M(423, "Sütun ve Ders Eşlemesini Uygula")
        GenelSinavButonStili.Uygula(btnApply, GenelSinavButonStili.Gorev.Birincil, Nothing)
        btnApply.Dock = DockStyle.Right
        btnApply.Width = 230
        AddHandler btnApply.Click, AddressOf Apply_Click
        map.Controls.Add(btnApply, 0, 4)

        ' Fill the course grid from the guessed course column so matches are visible before any
        ' button is pressed.
        ShowCourses(Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Looks up text n through the resolver and uses fallback when there is no resolver, the call
    ''' throws, or the answer is blank or just echoes n, as "413" for 413.
    ''' </summary>
    Private Function M(n As Integer, fallback As String) As String
        If mappingResolver Is Nothing Then Return fallback
        Try
            Dim value As String = mappingResolver(n)
            If Not String.IsNullOrWhiteSpace(value) AndAlso value <> n.ToString() Then Return value
        Catch ex As Exception
        End Try
        Return fallback
    End Function

    ''' <summary>
    ''' Shared setup for both grids; EditOnEnter opens a combo as soon as its cell is entered.
    ''' </summary>
    Private Shared Sub ConfigureGrid(g As DataGridView)
        g.Dock = DockStyle.Fill
        g.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        g.RowHeadersVisible = False
        g.AllowUserToAddRows = False
        g.AllowUserToDeleteRows = False
        g.SelectionMode = DataGridViewSelectionMode.CellSelect
        g.BackgroundColor = Color.White
        g.RowTemplate.Height = 29
        g.EditMode = DataGridViewEditMode.EditOnEnter
    End Sub

    ''' <summary>
    ''' Builds "03 | Header" for index 2: a two-digit, one-based number, then the header with line
    ''' breaks flattened. ReadColumns reads the first two characters back, which round-trips for
    ''' columns 1 to 99.
    ''' </summary>
    Private Function ColumnLabel(index As Integer) As String
        Return (index + 1).ToString("00") & " | " & rows(0)(index).Replace(vbCr, " ").Replace(vbLf, " ").Trim()
    End Function

    ''' <summary>
    ''' Upper-cases and maps Turkish letters to ASCII so header tests can use plain words; e.g.
    ''' "Kazanım" becomes "KAZANIM".
    ''' </summary>
    Private Shared Function NormalizeHeader(value As String) As String
        Return value.ToUpperInvariant().Replace("İ", "I").Replace("Ş", "S").Replace("Ğ", "G").Replace("Ü", "U").Replace("Ö", "O").Replace("Ç", "C").Replace(vbCr, " ").Replace(vbLf, " ").Trim()
    End Function

    Private Function ReadColumns() As Dictionary(Of String, Integer)
        ' Commits a combo still open for editing; otherwise its new choice would not be in the
        ' cell yet.
        columnsGrid.EndEdit()
        Dim selectedColumns As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        For Each row As DataGridViewRow In columnsGrid.Rows
            Dim roleName As String = Convert.ToString(row.Cells(0).Value)
            Dim source As String = Convert.ToString(row.Cells(1).Value)
            If source Is Nothing OrElse source = M(418, "Kullanma") Then Continue For
            Dim columnNo As Integer
            ' A cell "03 | Konu" yields column 2; roles left at Kullanma are absent from the
            ' result rather than stored as -1.
            If Integer.TryParse(source.Substring(0, 2), columnNo) Then selectedColumns(roleName) = columnNo - 1
        Next
        Return selectedColumns
    End Function

    ''' <summary>
    ''' Rebuilds the course grid from the mapped course column; without a course column the grid
    ''' stays empty and the shown column is left unchanged.
    ''' </summary>
    Private Sub ShowCourses(sender As Object, e As EventArgs)
        Dim selectedColumns As Dictionary(Of String, Integer) = ReadColumns()
        courseGrid.Rows.Clear()
        If Not selectedColumns.ContainsKey("DERS") Then Return
        Dim courseColumn As Integer = selectedColumns("DERS")
        gosterilenDersSutunu = courseColumn
        Dim excelCourses As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' Starts at 1 to skip the header row; rows too short to reach the column are ignored.
        For Index As Integer = 1 To rows.Count - 1
            If courseColumn >= rows(Index).Count Then Continue For
            Dim excelCourse As String = rows(Index)(courseColumn).Trim()
            ' The HashSet keeps one row per course text, ignoring case, and blank cells are
            ' dropped.
            If excelCourse = "" OrElse Not excelCourses.Add(excelCourse) Then Continue For
            Dim selectedCourse As String = M(422, "Atla")
            For Each Course As KeyValuePair(Of Integer, String) In courses
                ' Preselects the first exam course whose name equals the text under
                ' current-culture case rules; otherwise Atla stays.
                If String.Equals(excelCourse, Course.Value, StringComparison.CurrentCultureIgnoreCase) Then
                    selectedCourse = Course.Key.ToString() & " - " & Course.Value
                    Exit For
                End If
            Next
            courseGrid.Rows.Add(excelCourse, selectedCourse)
        Next
    End Sub

    Private Sub Apply_Click(sender As Object, e As EventArgs)
        Dim selectedColumns As Dictionary(Of String, Integer) = ReadColumns()
        ' Requires a course and topic column and at least one single-letter question column; CEVAP
        ' is optional here.
        If Not selectedColumns.ContainsKey("DERS") OrElse Not selectedColumns.ContainsKey("KONU") OrElse Not selectedColumns.Keys.Any(Function(k) k.Length = 1) Then
            MessageBox.Show(Me, M(424, "A'dan P' ye kadar her soru için cevap, konu ve ders sütunları seçilmeli."))
            Return
        End If

        ' A column chosen for two roles is rejected, so each index in the result maps to one role.
        Dim usedColumns As New HashSet(Of Integer)
        For Each column As KeyValuePair(Of String, Integer) In selectedColumns
            If Not usedColumns.Add(column.Value) Then
                MessageBox.Show(Me, M(425, "Aynı Excel sütunu birden fazla alan için kullanılamaz."))
                Return
            End If
        Next

        ' A course column changed since the grid was filled shows its own courses first.
        If selectedColumns("DERS") <> gosterilenDersSutunu Then ShowCourses(sender, e) : Return
        ' Same commit as in ReadColumns, for the course combos.
        courseGrid.EndEdit()
        For Each row As DataGridViewRow In courseGrid.Rows
            Dim excelCourse As String = Convert.ToString(row.Cells(0).Value)
            Dim selectedCourse As String = Convert.ToString(row.Cells(1).Value)
            If String.IsNullOrEmpty(selectedCourse) OrElse selectedCourse = M(422, "Atla") Then Continue For
            ' Entry "12 - Matematik" gives dash 2 and course number 12; a text without a leading
            ' number stops Apply without a message.
            Dim dash As Integer = selectedCourse.IndexOf(" - ", StringComparison.Ordinal)
            Dim courseNo As Integer
            If dash < 1 OrElse Not Integer.TryParse(selectedCourse.Substring(0, dash), courseNo) Then Return
            ' Later rows overwrite earlier ones for the same Excel text, ignoring case.
            DersEslemeleri(excelCourse) = courseNo
        Next

        ' At least one course must be mapped; a grid left entirely at Atla fails here.
        If DersEslemeleri.Count = 0 Then
            MessageBox.Show(Me, M(426, "Excel gridine en az bir Excel dersi eşlenmelidir."), M(286, "Uyarı"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' Sutunlar is replaced only now, after every check has passed.
        Sutunlar.Clear()
        For Each column As KeyValuePair(Of String, Integer) In selectedColumns
            Sutunlar(column.Key) = column.Value
        Next
        ' DialogResult.OK tells the caller that Sutunlar and DersEslemeleri are ready to read.
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
