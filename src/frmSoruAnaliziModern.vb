' Builds a per-question item analysis for one exam from a local SQLite database, shows it in a
' grid, and exports it to Excel through late-bound COM automation. The Load handler fills the
' course and booklet lists. The evaluate button runs Calculate, which turns stored student answers
' and total scores into a per-question DataTable bound to the grid. The export button writes that
' table to a new numbered .xlsx file. The shared ExportAutomatic runs the same form without
' showing it, over every course and booklet that has scored students, and either saves one file
' per pair or, when a small preference file says so, gathers the tables for ExportCombined to
' write as sheets of one workbook. Every query opens the database read-only and filters by the
' exam number passed to the constructor.
Option Strict On
Option Explicit On

Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices

Public Class frmSoruAnaliziModern : Inherits Form

    ''' <summary>
    ''' One single-answer course that can be analysed. Count is the number of questions, and
    ''' Calculate uses it as the required answer-key length and the number of report rows.
    ''' </summary>
    Private Class Course
        Public Number As Integer
        Public Name As String
        Public Count As Integer
        ''' <summary>
        ''' Gives the course combo box its display text, e.g. course 3 is shown as "03 - " followed
        ''' by its name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Number.ToString("00") & " - " & Name
        End Function
    End Class

    ''' <summary>
    ''' One scored student in the selected booklet. Answers is padded with spaces to the course's
    ''' question count, so a missing position is counted as blank.
    ''' </summary>
    Private Class Student
        Public Book As String
        Public Answers As String
        Public Score As Double
        Public HasScore As Boolean
    End Class

    ''' <summary>
    ''' Trimmed exam number. Every query uses it as the SinavNo parameter, and the export file names
    ''' use it.
    ''' </summary>
    Private ReadOnly exam As String
    ''' <summary>
    ''' Database file under the user's local application data folder. OnLoaded checks that it exists
    ''' before any query runs.
    ''' </summary>
    Private ReadOnly db As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")

    Public Sub New(examNumber As String)
        exam = examNumber.Trim()
        Text = "Soru Analizi"
        Font = New Font("Segoe UI", 11.0F)
        BackColor = Color.FromArgb(247, 249, 252)

        ' Four stacked rows: a fixed-height title, the course and booklet selectors, the grid
        ' taking all remaining height, and a fixed-height bottom bar.
        Dim root As New TableLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(16), .ColumnCount = 1, .RowCount = 4}
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 57.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 66.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 70.0F))
        Controls.Add(root)

        root.Controls.Add(New Label With {
            .Text = "Soru Analizi · Sınav " & exam, .Font = New Font("Segoe UI", 19.0F, FontStyle.Bold),
            .Dock = DockStyle.Fill, .ForeColor = Color.FromArgb(27, 54, 82)
        }, 0, 0)

        ' The course and booklet selectors share the free width in a 65:35 ratio, next to
        ' fixed-width labels.
        Dim selectionPanel As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 4}
        selectionPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 96.0F))
        selectionPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 65.0F))
        selectionPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110.0F))
        selectionPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 35.0F))
        selectionPanel.Controls.Add(New Label With {.Text = "Ders", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}, 0, 0)
        selectionPanel.Controls.Add(courses, 1, 0)
        selectionPanel.Controls.Add(New Label With {.Text = "Kitapçık", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}, 2, 0)
        selectionPanel.Controls.Add(books, 3, 0)
        root.Controls.Add(selectionPanel, 0, 1)

        grid.Font = New Font("Segoe UI", 10.0F)
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        grid.RowTemplate.Height = 30
        root.Controls.Add(grid, 0, 2)

        ' The info label stretches to fill the bottom bar, and the evaluate, export and close
        ' buttons keep fixed widths at its right.
        Dim bottomPanel As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 4}
        bottomPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        bottomPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 145.0F))
        bottomPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 145.0F))
        bottomPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120.0F))
        bottomPanel.Controls.Add(info, 0, 0)
        bottomPanel.Controls.Add(evaluateButton, 1, 0)
        bottomPanel.Controls.Add(exportButton, 2, 0)
        Dim closeButton As New Button With {.Text = "Çıkış", .Dock = DockStyle.Fill}
        bottomPanel.Controls.Add(closeButton, 3, 0)
        root.Controls.Add(bottomPanel, 0, 3)

        AddHandler Load, AddressOf OnLoaded
        AddHandler evaluateButton.Click, AddressOf Calculate
        AddHandler exportButton.Click, AddressOf ExportExcel
        AddHandler closeButton.Click, Sub() Close()
    End Sub

    ''' <summary>
    ''' Fills the course list, then the booklet list, in that order. Any failure shows a message and
    ''' returns, which leaves the courses list empty; ExportAutomatic checks for that empty list.
    ''' ExportAutomatic also calls this method directly, because the Load event never fires for a
    ''' form that is not shown.
    ''' </summary>
    Private Sub OnLoaded(sender As Object, e As EventArgs)
        Try
            If Not File.Exists(db) Then Throw New FileNotFoundException("Sınav SQLite dosyası bulunamadı.", db)
            Using con As New SQLiteConnection("Data Source=" & db & ";Version=3;Read Only=True;")
                con.Open()
                Using cmd As New SQLiteCommand("SELECT DersNo,DersAdi,SoruSayisi,CokluCevap FROM SinavDersleri WHERE SinavNo=@s ORDER BY DersNo", con)
                    cmd.Parameters.AddWithValue("@s", exam)
                    Using r As SQLiteDataReader = cmd.ExecuteReader()
                        Do While r.Read()
                            ' Courses with a nonzero multi-answer flag are skipped, because
                            ' Calculate only scores a single letter per question.
                            If Convert.ToInt32(r("CokluCevap")) <> 0 Then Continue Do
                            Dim count As Integer = Convert.ToInt32(r("SoruSayisi"))
                            ' A course with no questions, or a negative count, is left out, so the
                            ' column-building loop in Calculate always has at least one row to
                            ' produce.
                            If count > 0 Then courses.Items.Add(New Course With {.Number = Convert.ToInt32(r("DersNo")), .Name = Convert.ToString(r("DersAdi")), .Count = count})
                        Loop
                    End Using
                End Using
            End Using
            ' Selecting index 0 below needs at least one item, so an empty list is reported here
            ' as an error instead.
            If courses.Items.Count = 0 Then Throw New InvalidOperationException("Tek cevaplı, soru sayısı tanımlanmış ders bulunamadı. Çoklu cevaplı derslerin analizi ayrıca geliştirilecek.")
            courses.SelectedIndex = 0
            ' Offers sixteen booklets, "A" through "P", one letter each, whether or not any
            ' student used them.
            For i As Integer = 0 To 15
                Dim k = "ABCDEFGHIJKLMNOP".Substring(i, 1)
                books.Items.Add(k)
            Next
            books.SelectedIndex = 0
            info.Text = "Ders ve kitapçık seçip Analiz Et'e basın. Çoklu cevaplı dersler bu ilk sürüme dahil değil."
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Soru Analizi", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the key for one course and booklet in upper case. It returns an empty string when
    ''' there is no row or the value is null, and that empty key then fails Calculate's length
    ''' check.
    ''' </summary>
    Private Function GetAnswerKey(con As SQLiteConnection, courseNo As Integer, book As String) As String
        Using cmd As New SQLiteCommand("SELECT Cevaplar FROM CevapAnahtarlari WHERE SinavNo=@s AND DersNo=@d AND Kitapcik=@b LIMIT 1", con)
            cmd.Parameters.AddWithValue("@s", exam) : cmd.Parameters.AddWithValue("@d", courseNo) : cmd.Parameters.AddWithValue("@b", book)
            Dim o = cmd.ExecuteScalar()
            Return (If(o Is Nothing OrElse o Is DBNull.Value, "", Convert.ToString(o))).ToUpperInvariant()
        End Using
    End Function

    ''' <summary>
    ''' Maps the digits 1 to 5 to the letters A to E and returns any other input unchanged, e.g. "3"
    ''' gives "C" and "X" gives "X".
    ''' </summary>
    Private Shared Function Accepted(answer As String) As String
        Select Case answer
            Case "1" : Return "A"
            Case "2" : Return "B"
            Case "3" : Return "C"
            Case "4" : Return "D"
            Case "5" : Return "E"
            Case Else : Return answer
        End Select
    End Function

    ''' <summary>
    ''' Reads the key and every scored student of the selected booklet, counts the choices for each
    ''' question, and computes difficulty and discrimination from the top and bottom 27% by total
    ''' score. It then binds a new DataTable to the grid. Any error is shown in a message box and
    ''' the grid is left as it was, which ExportAutomatic relies on.
    ''' </summary>
    Private Sub Calculate(sender As Object, e As EventArgs)
        Try
            Dim selectedCourse = TryCast(courses.SelectedItem, Course)
            If selectedCourse Is Nothing OrElse books.SelectedItem Is Nothing Then Return
            Dim book = Convert.ToString(books.SelectedItem)
            Dim gradedStudents As New List(Of Student)
            Dim answerKey As String = ""

            Using con As New SQLiteConnection("Data Source=" & db & ";Version=3;Read Only=True;")
                con.Open()
                answerKey = GetAnswerKey(con, selectedCourse.Number, book)
                ' The key must hold exactly one character per question, e.g. a 40-question course
                ' needs a 40-character key. Otherwise Substring(q, 1) below would read past the
                ' end or leave questions unmatched.
                If answerKey.Length <> selectedCourse.Count Then Throw New InvalidDataException(book & " kitapçığı için cevap anahtarı eksik veya soru sayısı uyuşmuyor.")

                ' When the exam-level flag KitapcikDikkateAlma is nonzero, every student is
                ' treated as booklet "A". Only the "A" selection then finds anyone.
                Dim booklet = False
                Using cmd As New SQLiteCommand("SELECT KitapcikDikkateAlma FROM Sinavlar WHERE SinavNo=@s", con)
                    cmd.Parameters.AddWithValue("@s", exam)
                    Dim o = cmd.ExecuteScalar()
                    If o IsNot Nothing AndAlso o IsNot DBNull.Value Then booklet = Convert.ToInt32(o) <> 0
                End Using

                ' The answer column name is built from the course number, e.g. course 3 reads
                ' CEVAP3. The invariant culture keeps it plain digits. The inner join keeps only
                ' rows that have a DegerlendirmeToplam entry.
                Dim sql = "SELECT g.SatirNo,g.Kitapcik,g.CEVAP" & selectedCourse.Number.ToString(CultureInfo.InvariantCulture) &
                          " AS Yanıt,p.ToplamPuan FROM TransferGecici g INNER JOIN DegerlendirmeToplam p ON p.SinavNo=g.SinavNo AND p.SatirNo=g.SatirNo WHERE g.SinavNo=@s ORDER BY g.SatirNo"
                Using cmd As New SQLiteCommand(sql, con)
                    cmd.Parameters.AddWithValue("@s", exam)
                    Using r As SQLiteDataReader = cmd.ExecuteReader()
                        Do While r.Read()
                            Dim studentBook = If(booklet, "A", Convert.ToString(r("Kitapcik")).Trim().ToUpperInvariant())
                            If studentBook <> book Then Continue Do
                            ' A null answer string becomes empty and is then padded to all spaces,
                            ' so that student counts as blank on every question.
                            Dim answer = (If(r("Yanıt") Is DBNull.Value, "", Convert.ToString(r("Yanıt")))).ToUpperInvariant()
                            ' A null total score sorts as 0 when the top and bottom groups are
                            ' picked.
                            Dim score = r("ToplamPuan")
                            gradedStudents.Add(New Student With {
                                               .Book = studentBook, .Answers = answer.PadRight(selectedCourse.Count, " "c),
                                               .Score = If(score Is DBNull.Value, 0.0#, Convert.ToDouble(score, CultureInfo.InvariantCulture)),
                                               .HasScore = score IsNot DBNull.Value})
                        Loop
                    End Using
                End Using
            End Using
            If gradedStudents.Count = 0 Then Throw New InvalidOperationException("Bu ders / kitapçık için değerlendirilmiş öğrenci bulunamadı.")

            ' Sorts by score from highest to lowest. OrderByDescending is stable, so students with
            ' equal scores keep their SatirNo order, and that order decides who falls on a group
            ' boundary.
            Dim orderedStudents = gradedStudents.OrderByDescending(Function(x) x.Score).ToList()
            ' Group size is 27% of the students, rounded down, e.g. 100 students give 27 per group
            ' and 3 students give 0. At 0, difficulty and discrimination stay 0 and the info line
            ' says there are too few students.
            Dim groupSize As Integer = CInt(Math.Floor(gradedStudents.Count * 0.27))
            ' The bottom group is the last groupSize students of the sorted list. Math.Max keeps
            ' Skip non-negative.
            Dim topGroup = orderedStudents.Take(groupSize).ToList(), bottomGroup = orderedStudents.Skip(Math.Max(0, orderedStudents.Count - groupSize)).ToList()
            Dim report As New DataTable()
            ' Twenty columns in a fixed order that the grid formatting and both Excel exports
            ' address by index: four text or identity columns, count and percent pairs for A–E,
            ' blank and invalid, then difficulty and discrimination.
            For Each c In {"Ders", "Kitapçık", "Soru", "Doğru Cevap", "A", "% A", "B", "% B", "C", "% C", "D", "% D", "E", "% E", "Boş", "% Boş", "Geçersiz", "% Geçersiz", "Zorluk", "Ayırt Edicilik"}
                report.Columns.Add(c, If(c = "Ders" OrElse c = "Kitapçık" OrElse c = "Doğru Cevap", GetType(String), GetType(Double)))
            Next

            For q As Integer = 0 To selectedCourse.Count - 1
                ' Counts slots 0–4 hold A to E, slot 5 holds blanks (spaces) and slot 6 holds any
                ' other character.
                Dim counts(6) As Integer, key = answerKey.Substring(q, 1), acceptedKey = key
                For Each gradedStudent In gradedStudents
                    Dim candidate = If(q < gradedStudent.Answers.Length, gradedStudent.Answers.Substring(q, 1), " ")
                    If candidate = " " Then counts(5) += 1 : Continue For
                    Dim letterIndex As Integer = -1
                    Select Case candidate
                        Case "A" : letterIndex = 0
                        Case "B" : letterIndex = 1
                        Case "C" : letterIndex = 2
                        Case "D" : letterIndex = 3
                        Case "E" : letterIndex = 4
                    End Select
                    If letterIndex >= 0 Then counts(letterIndex) += 1 Else counts(6) += 1
                Next

                Dim difficulty As Double = 0.0#, discrimination As Double = 0.0#
                ' A blank or "X" in the key leaves both statistics at 0 for that question.
                If groupSize > 0 AndAlso key <> " " AndAlso key <> "X" Then
                    Dim topCorrect As Integer = 0, bottomCorrect As Integer = 0
                    For Each s In topGroup
                        ' The key here is one character, so Contains is true only for the same
                        ' letter.
                        If q < s.Answers.Length AndAlso acceptedKey.Contains(s.Answers.Substring(q, 1)) Then topCorrect += 1
                    Next
                    For Each s In bottomGroup
                        If q < s.Answers.Length AndAlso acceptedKey.Contains(s.Answers.Substring(q, 1)) Then bottomCorrect += 1
                    Next
                    ' Both values divide by 2 × groupSize. E.g. with groupSize 27, 20 correct in
                    ' the top group and 7 in the bottom give difficulty 27/54 = 0.50 and
                    ' discrimination 13/54 ≈ 0.24.
                    difficulty = CDbl(topCorrect + bottomCorrect) / CDbl(2 * groupSize)
                    discrimination = CDbl(topCorrect - bottomCorrect) / CDbl(2 * groupSize)
                End If

                Dim row = report.NewRow()
                row(0) = selectedCourse.Name : row(1) = book : row(2) = CDbl(q + 1) : row(3) = key
                ' Writes each counts slot to column 4 + 2i and its share of all students to the
                ' next column, e.g. 12 of 40 students choosing B gives 12 and 30.
                For i As Integer = 0 To 6
                    row(4 + (i * 2)) = CDbl(counts(i)) : row(5 + (i * 2)) = (100.0# * counts(i)) / gradedStudents.Count
                Next
                row(18) = difficulty : row(19) = discrimination
                report.Rows.Add(row)
            Next

            grid.DataSource = report
            For Each column As DataGridViewColumn In grid.Columns
                ' Columns 4–17 alternate: even indexes hold counts shown as whole numbers, odd
                ' indexes hold percentages shown with two decimals.
                If column.Index >= 4 AndAlso column.Index <= 17 Then column.DefaultCellStyle.Format = If(column.Index Mod 2 = 0, "0", "0.00")
                If column.Index >= 18 Then column.DefaultCellStyle.Format = "0.00"
                If column.Index = 2 Then column.DefaultCellStyle.Format = "0"
            Next
            info.Text = gradedStudents.Count.ToString() & " öğrenci · " & selectedCourse.Count.ToString() & " soru · üst/alt grup " & groupSize.ToString() & " kişi" & If(groupSize = 0, " · Ayırt edicilik için öğrenci az.", "")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Soru Analizi", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every character not allowed in a file name with an underscore, e.g. "12/B" becomes
    ''' "12_B". The literal list covers the usual reserved characters on top of what the platform
    ''' reports.
    ''' </summary>
    Private Shared Function SafePart(value As String) As String
        Dim invalid = Path.GetInvalidFileNameChars(), result As New System.Text.StringBuilder()
        For Each c In value
            If Array.IndexOf(invalid, c) >= 0 OrElse "\/:*?""<>|".Contains(c.ToString()) Then result.Append("_"c) Else result.Append(c)
        Next
        Return result.ToString()
    End Function

    ''' <summary>
    ''' Saves the table bound to the grid as a single-sheet workbook in the startup folder. On
    ''' success Excel is made visible with the saved workbook open, and info is set to "Kaydedildi:"
    ''' plus the file name. ExportAutomatic uses that prefix to count saved files.
    ''' </summary>
    Private Sub ExportExcel(sender As Object, e As EventArgs)
        Dim source = TryCast(grid.DataSource, DataTable)
        If source Is Nothing OrElse source.Rows.Count = 0 Then MessageBox.Show("Önce Analiz Et düğmesine basın.", "Soru Analizi", MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        Dim selectedCourse = TryCast(courses.SelectedItem, Course)
        If selectedCourse Is Nothing Then Return

        Dim appPath = Application.StartupPath
        ' Name pattern: exam, two-digit course number and booklet, then a serial number, e.g.
        ' "..._03_A_01.xlsx".
        Dim prefix = "SoruAnalizi_" & SafePart(exam) & "_" & selectedCourse.Number.ToString("00") & "_" & Convert.ToString(books.SelectedItem) & "_"
        Dim fileName As String = ""
        ' Takes the first serial number whose file does not yet exist. Numbers past 99 simply get
        ' more digits.
        For i As Integer = 1 To 99999
            Dim candidate = Path.Combine(appPath, prefix & i.ToString("00") & ".xlsx")
            If Not File.Exists(candidate) Then fileName = candidate : Exit For
        Next
        ' This is raised before Excel starts, outside the Try below, so it goes to the caller.
        If fileName.Length = 0 Then Throw New IOException("Boş seri numarası kalmadı.")

        ' These three are declared outside the Try so that both the Catch and the Finally can
        ' close and release whatever was created.
        Dim excel As Object = Nothing, workbook As Object = Nothing, worksheet As Object = Nothing
        Try
            excel = CreateObject("Excel.Application")
            CallByName(excel, "Visible", CallType.Let, False)
            CallByName(excel, "DisplayAlerts", CallType.Let, False)
            Dim workbooks = CallByName(excel, "Workbooks", CallType.Get)
            workbook = CallByName(workbooks, "Add", CallType.Method)
            Dim sheets = CallByName(workbook, "Worksheets", CallType.Get)
            Dim count = Convert.ToInt32(CallByName(sheets, "Count", CallType.Get))
            ' Deletes sheets from the last one down to index 2, so the remaining indexes stay
            ' valid and the one sheet a workbook must keep is left.
            For i As Integer = count To 2 Step -1
                Dim sheet = CallByName(sheets, "Item", CallType.Get, i)
                CallByName(sheet, "Delete", CallType.Method)
                If Marshal.IsComObject(sheet) Then Marshal.ReleaseComObject(sheet)
            Next
            worksheet = CallByName(sheets, "Item", CallType.Get, 1)
            CallByName(worksheet, "Name", CallType.Let, "Soru Analizi")
            ' The array has one extra row for the header, so the whole table goes into the sheet
            ' in a single Value2 assignment instead of one cell at a time.
            Dim data(source.Rows.Count, source.Columns.Count - 1) As Object
            For c As Integer = 0 To source.Columns.Count - 1 : data(0, c) = source.Columns(c).ColumnName : Next
            For r As Integer = 0 To source.Rows.Count - 1
                For c = 0 To source.Columns.Count - 1 : data(r + 1, c) = source.Rows(r)(c) : Next
            Next
            ' Column T is the 20th column, which matches the report's twenty columns.
            Dim range = CallByName(worksheet, "Range", CallType.Get, "A1", "T" & (source.Rows.Count + 1).ToString())
            CallByName(range, "Value2", CallType.Let, data)
            For column As Integer = 4 To 19
                ' Maps table index 4–19 to the Excel letters E–T. Even indexes below 18 are counts
                ' and get "0"; percentages, difficulty and discrimination get "0.00", the same as
                ' in the grid.
                Dim letter As String = ChrW(65 + column).ToString()
                Dim values = CallByName(worksheet, "Range", CallType.Get, letter & "2", letter & (source.Rows.Count + 1).ToString())
                CallByName(values, "NumberFormat", CallType.Let, If(column < 18 AndAlso column Mod 2 <> 1, "0", "0.00"))
            Next
            Dim header = CallByName(worksheet, "Range", CallType.Get, "A1", "T1")
            Dim headerFont = CallByName(header, "Font", CallType.Get)
            CallByName(headerFont, "Bold", CallType.Let, True)
            Dim columns = CallByName(worksheet, "Columns", CallType.Get)
            CallByName(columns, "AutoFit", CallType.Method)
            ' The 51 format is Excel's Open XML workbook format, which matches the .xlsx
            ' extension.
            CallByName(workbook, "SaveAs", CallType.Method, fileName, 51)
            CallByName(excel, "DisplayAlerts", CallType.Let, True)
            CallByName(excel, "Visible", CallType.Let, True)
            info.Text = "Kaydedildi: " & Path.GetFileName(fileName)
        Catch ex As Exception
            ' After a failure, tries to close the workbook without saving and to quit Excel.
            ' Errors during that cleanup are ignored, so the original message is the one shown.
            Try
                If workbook IsNot Nothing Then CallByName(workbook, "Close", CallType.Method, False)
                If excel IsNot Nothing Then CallByName(excel, "Quit", CallType.Method)
            Catch
            End Try
            MessageBox.Show(ex.Message, "Excel Soru Analizi", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Releases the runtime wrappers for the COM objects. On success this does not close
            ' Excel, which stays open and visible.
            For Each comObject In {worksheet, workbook, excel}
                If comObject IsNot Nothing AndAlso Marshal.IsComObject(comObject) Then Marshal.ReleaseComObject(comObject)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' One-line preference file. The text "1" selects one combined workbook in ExportAutomatic.
    ''' </summary>
    Private Shared ReadOnly PrefPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "soru_analizi_kitapcik.ini")
    Public Shared Function AyniDosyaTercihiOku() As Boolean
        Try
            ' A missing or unreadable file, or any content other than "1" after trimming, counts
            ' as false.
            Return File.Exists(PrefPath) AndAlso File.ReadAllText(PrefPath).Trim() = "1"
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Creates the folder first and writes "1" or "0" as UTF-8 with no byte order mark.
    ''' </summary>
    Public Shared Sub AyniDosyaTercihiKaydet(value As Boolean)
        Directory.CreateDirectory(Path.GetDirectoryName(PrefPath))
        File.WriteAllText(PrefPath, If(value, "1", "0"), New System.Text.UTF8Encoding(False))
    End Sub

    ''' <summary>
    ''' Runs the form without showing it, over every course from OnLoaded and every booklet that has
    ''' scored students. It returns the number of files saved: the number of successful single
    ''' exports, or 1 when results were combined. Errors inside Calculate and ExportExcel appear as
    ''' message boxes and skip that pair. Errors from ExportCombined propagate to the caller.
    ''' </summary>
    Public Shared Function ExportAutomatic(examNo As String) As Integer
        Using w As New frmSoruAnaliziModern(examNo)
            w.OnLoaded(w, EventArgs.Empty)
            If w.courses.Items.Count = 0 Then Throw New InvalidOperationException("Analiz edilecek ders bulunamadı.")

            ' Hangi kitapcikta ogrenci var? Sadece degerlendirilmis olanlar. Bos
            ' kitapcikli dosya uretmemek icin bu taramayi ilk yapiyoruz.
            Dim availableBooks As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Using con As New SQLiteConnection("Data Source=" & w.db & ";Version=3;Read Only=True;")
                con.Open()
                Dim bookletIgnored As Boolean = False
                Using cmd As New SQLiteCommand("SELECT KitapcikDikkateAlma FROM Sinavlar WHERE SinavNo=@s", con)
                    cmd.Parameters.AddWithValue("@s", examNo)
                    Dim o = cmd.ExecuteScalar()
                    If o IsNot Nothing AndAlso o IsNot DBNull.Value Then bookletIgnored = Convert.ToInt32(o) <> 0
                End Using
                ' The flag matches Calculate: when it is set, every student counts as "A", so only
                ' "A" needs a pass.
                If bookletIgnored Then
                    availableBooks.Add("A")
                Else
                    Using cmd As New SQLiteCommand("SELECT DISTINCT UPPER(TRIM(g.Kitapcik)) FROM TransferGecici g INNER JOIN DegerlendirmeToplam p ON p.SinavNo=g.SinavNo AND p.SatirNo=g.SatirNo WHERE g.SinavNo=@s", con)
                        cmd.Parameters.AddWithValue("@s", examNo)
                        Using r As SQLiteDataReader = cmd.ExecuteReader()
                            Do While r.Read()
                                Dim b As String = If(r.IsDBNull(0), "", r.GetString(0))
                                ' Only single letters A–P are kept, the same set the booklet list
                                ' offers, so setting SelectedItem below always finds a match.
                                If b.Length = 1 AndAlso "ABCDEFGHIJKLMNOP".Contains(b) Then availableBooks.Add(b)
                            Loop
                        End Using
                    End Using
                End If
            End Using
            If availableBooks.Count = 0 Then Throw New InvalidOperationException("Analizi yapılabilecek değerlendirilmiş öğrenci bulunamadı.")

            Dim fileCount As Integer = 0
            Dim reports As New List(Of KeyValuePair(Of String, DataTable))
            Dim combine As Boolean = AyniDosyaTercihiOku()
            For i As Integer = 0 To w.courses.Items.Count - 1
                w.courses.SelectedIndex = i
                For Each book In "ABCDEFGHIJKLMNOP".Select(Function(ch) ch.ToString())
                    If Not availableBooks.Contains(book) Then Continue For
                    ' The combo box holds the same one-letter strings, so the booklet chosen here
                    ' is the one Calculate reads.
                    w.books.SelectedItem = book
                    ' Clearing the grid first means a failed Calculate leaves no table, so the
                    ' previous pair's report is neither exported again nor collected.
                    w.grid.DataSource = Nothing
                    w.Calculate(w, EventArgs.Empty)
                    Dim report = TryCast(w.grid.DataSource, DataTable)
                    If report Is Nothing OrElse report.Rows.Count = 0 Then Continue For
                    If combine Then
                        ' Each copy is keyed by two-digit course number and booklet, e.g. "03_A",
                        ' and becomes the sheet "Ders_03_A" in ExportCombined.
                        reports.Add(New KeyValuePair(Of String, DataTable)(DirectCast(w.courses.SelectedItem, Course).Number.ToString("00") & "_" & book, report.Copy()))
                    Else
                        w.ExportExcel(w, EventArgs.Empty)
                        ' A successful Calculate has just replaced info with its summary line, so
                        ' the "Kaydedildi:" prefix here can only come from this export.
                        If w.info.Text.StartsWith("Kaydedildi:", StringComparison.Ordinal) Then fileCount += 1
                    End If
                Next
            Next
            If combine AndAlso reports.Count > 0 Then ExportCombined(examNo, reports) : fileCount = 1
            Return fileCount
        End Using
    End Function

    ''' <summary>
    ''' Writes each collected table to its own sheet, in the order it was collected, in one workbook
    ''' named with "TumKitapciklar" and a free serial number. It leaves Excel visible with the file
    ''' open. On failure it closes the workbook and quits Excel, then rethrows to the caller.
    ''' </summary>
    Private Shared Sub ExportCombined(examNo As String, reports As List(Of KeyValuePair(Of String, DataTable)))
        Dim appPath = Application.StartupPath
        Dim prefix = "SoruAnalizi_" & SafePart(examNo) & "_TumKitapciklar_"
        Dim fileName As String = String.Empty
        For i As Integer = 1 To 99999
            Dim candidate = Path.Combine(appPath, prefix & i.ToString("00") & ".xlsx")
            If Not File.Exists(candidate) Then fileName = candidate : Exit For
        Next
        If fileName.Length = 0 Then Throw New IOException("Boş seri numarası kalmadı.")

        Dim excel As Object = Nothing, workbook As Object = Nothing, worksheet As Object = Nothing
        Try
            excel = CreateObject("Excel.Application")
            CallByName(excel, "Visible", CallType.Let, False)
            CallByName(excel, "DisplayAlerts", CallType.Let, False)
            workbook = CallByName(CallByName(excel, "Workbooks", CallType.Get), "Add", CallType.Method)
            Dim ws = CallByName(workbook, "Worksheets", CallType.Get)
            Dim count = Convert.ToInt32(CallByName(ws, "Count", CallType.Get))
            For i As Integer = count To 2 Step -1
                Dim sheet = CallByName(ws, "Item", CallType.Get, i)
                CallByName(sheet, "Delete", CallType.Method)
                If Marshal.IsComObject(sheet) Then Marshal.ReleaseComObject(sheet)
            Next
            For index As Integer = 0 To reports.Count - 1
                Dim report = reports(index)
                ' The first report reuses the one sheet left after deletion. Each later sheet is
                ' added after the current last sheet, so sheets keep the order of the reports.
                If index = 0 Then
                    worksheet = CallByName(ws, "Item", CallType.Get, 1)
                Else
                    Dim last = CallByName(ws, "Item", CallType.Get, CallByName(ws, "Count", CallType.Get))
                    worksheet = CallByName(ws, "Add", CallType.Method, Type.Missing, last)
                End If
                ' Sheet names must be unique within a workbook, and each course and booklet key
                ' appears at most once.
                CallByName(worksheet, "Name", CallType.Let, "Ders_" & report.Key)
                Dim data(report.Value.Rows.Count, report.Value.Columns.Count - 1) As Object
                For c As Integer = 0 To report.Value.Columns.Count - 1 : data(0, c) = report.Value.Columns(c).ColumnName : Next
                For r As Integer = 0 To report.Value.Rows.Count - 1
                    For c = 0 To report.Value.Columns.Count - 1 : data(r + 1, c) = report.Value.Rows(r)(c) : Next
                Next
                Dim range = CallByName(worksheet, "Range", CallType.Get, "A1", "T" & (report.Value.Rows.Count + 1).ToString())
                CallByName(range, "Value2", CallType.Let, data)
                For column As Integer = 4 To 19
                    Dim letter = ChrW(65 + column).ToString()
                    Dim values = CallByName(worksheet, "Range", CallType.Get, letter & "2", letter & (report.Value.Rows.Count + 1).ToString())
                    CallByName(values, "NumberFormat", CallType.Let, If(column < 18 AndAlso column Mod 2 <> 1, "0", "0.00"))
                Next
                Dim header = CallByName(worksheet, "Range", CallType.Get, "A1", "T1")
                Dim headerFont = CallByName(header, "Font", CallType.Get)
                CallByName(headerFont, "Bold", CallType.Let, True)
                Dim columns = CallByName(worksheet, "Columns", CallType.Get)
                CallByName(columns, "AutoFit", CallType.Method)
                ' Releases each sheet once it is filled and clears the variable, so the Finally
                ' loop does not release it a second time.
                If Marshal.IsComObject(worksheet) Then Marshal.ReleaseComObject(worksheet)
                worksheet = Nothing
            Next
            CallByName(workbook, "SaveAs", CallType.Method, fileName, 51)
            CallByName(excel, "DisplayAlerts", CallType.Let, True)
            CallByName(excel, "Visible", CallType.Let, True)
        Catch
            Try
                If workbook IsNot Nothing Then CallByName(workbook, "Close", CallType.Method, False)
                If excel IsNot Nothing Then CallByName(excel, "Quit", CallType.Method)
            Catch
            End Try
            ' Rethrows, so ExportAutomatic does not reach the step that reports 1 file.
            Throw
        Finally
            ' Releases whatever COM objects are still held, whether or not the export succeeded.
            For Each comObject In {worksheet, workbook, excel}
                If comObject IsNot Nothing AndAlso Marshal.IsComObject(comObject) Then Marshal.ReleaseComObject(comObject)
            Next
        End Try
    End Sub

End Class
