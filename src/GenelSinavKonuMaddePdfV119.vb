' Builds one PDF that holds a topic and item analysis for every student of an exam, reading
' everything from a SQLite database opened read-only. Olustur first loads the data into the
' private Student, Course and Link classes: the students, their raw optical records cut into
' fields, external field values, per-course answers and question counts, and the links from topics
' to questions. It then adds one MigraDoc section per student with a header band and footer, an
' information table and a course table, and a topic table. FieldValue fills the first two tables,
' DisplayFieldTitle and L caption them, and Topic objects tally the counts for the third. The
' layout helpers append to the section they are given, so their call order is the order on the
' page. The finished document is rendered once and saved, and the student count is returned.
Option Strict On
Option Explicit On

Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Shapes
Imports MigraDoc.DocumentObjectModel.Tables
Imports MigraDoc.Rendering
Imports PdfSharp.Pdf

''' <summary>
''' Daha profesyonel KONU / MADDE ANALİZİ PDF üretimi.
'''
''' Bu sınıf sınavın her öğrencisi için rapor üretir. Dersleri, cevapları,
''' boş/yanlış/D göstergelerini ve konu-madde başarıyı kayıtlı SQLite verisinden okur;
''' genel öğrenci raporunu bozmadan bağımsız çıktı üretir. Rapor başlığı, kart görünümlü
''' bilgi alanları, renkli başarı vurguları ve sayfa altı kurumsal görünümü içerir.
''' </summary>
Public NotInheritable Class GenelSinavKonuMaddePdfV119
    ''' <summary>
    ''' Palette shared by the helpers. Navy and Blue mark headings and Pale stripes alternate rows,
    ''' while ScoreColor and ScoreBackground pick from the Green, Amber and Red pairs and their Soft
    ''' backgrounds.
    ''' </summary>
    Private Shared ReadOnly Navy As Color = Color.FromRgb(28, 53, 87)
    Private Shared ReadOnly Blue As Color = Color.FromRgb(35, 107, 183)
    Private Shared ReadOnly Pale As Color = Color.FromRgb(234, 243, 251)
    Private Shared ReadOnly Ink As Color = Color.FromRgb(44, 58, 74)
    Private Shared ReadOnly Green As Color = Color.FromRgb(25, 135, 84)
    Private Shared ReadOnly Amber As Color = Color.FromRgb(173, 113, 24)
    Private Shared ReadOnly Red As Color = Color.FromRgb(190, 56, 67)
    Private Shared ReadOnly SoftGray As Color = Color.FromRgb(244, 247, 250)
    Private Shared ReadOnly SoftGreen As Color = Color.FromRgb(225, 244, 233)
    Private Shared ReadOnly SoftAmber As Color = Color.FromRgb(255, 245, 220)
    Private Shared ReadOnly SoftRed As Color = Color.FromRgb(253, 234, 236)

    ''' <summary>
    ''' Private constructor, so the class is used only through its shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ' PDFsharp finds no font of its own under Mono; the resolver may be set only once per process.
    Shared Sub New()
        If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then PdfSharp.Fonts.GlobalFontSettings.FontResolver = New PdfSharp.Snippets.Font.FailsafeFontResolver()
    End Sub

    ''' <summary>
    ''' Turns a database value into text. Nothing and DBNull become an empty string, and anything
    ''' else is formatted with the invariant culture so numbers do not follow the machine's locale.
    ''' </summary>
    Private Shared Function S(value As Object) As String
        Return If(value Is Nothing OrElse value Is DBNull.Value, "", Convert.ToString(value, CultureInfo.InvariantCulture))
    End Function

    ''' <summary>
    ''' Converts with the invariant culture. DBNull or non-numeric text raises an exception from
    ''' Convert rather than yielding a number.
    ''' </summary>
    Private Shared Function N(value As Object) As Integer
        Return Convert.ToInt32(value, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reports whether a table of this exact name exists by counting matching sqlite_master rows;
    ''' the type filter excludes views.
    ''' </summary>
    Private Shared Function Available(cn As SQLiteConnection, name As String) As Boolean
        Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM sqlite_master WHERE type='table' AND name=@n", cn)
            cmd.Parameters.AddWithValue("@n", name)
            Return N(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' Looks up a key without exceptions. When the key is missing, TryGetValue resets the out
    ''' value, so the result is Nothing rather than the initial empty string; callers treat that
    ''' like empty text.
    ''' </summary>
    Private Shared Function ValueOf(dict As Dictionary(Of String, String), name As String) As String
        Dim value As String = ""
        dict.TryGetValue(name, value)
        Return value
    End Function

    ''' <summary>
    ''' Maps a percentage to a text colour: 70 and above is green, 40 up to just below 70 is amber,
    ''' and anything lower is red. So 69.9 gives amber and 39.9 gives red.
    ''' </summary>
    Private Shared Function ScoreColor(pct As Double) As Color
        If pct >= 70D Then Return Green
        If pct >= 40D Then Return Amber
        Return Red
    End Function

    ''' <summary>
    ''' Background partner of ScoreColor with the same 70 and 40 thresholds, so text and cell fill
    ''' always fall in the same band.
    ''' </summary>
    Private Shared Function ScoreBackground(pct As Double) As Color
        If pct >= 70D Then Return SoftGreen
        If pct >= 40D Then Return SoftAmber
        Return SoftRed
    End Function

    ''' <summary>
    ''' Appends a one-row, two-cell card with a small grey label on the left and a bold value in the
    ''' given colour on the right. The 6.3 + 11.7 cm columns add up to 18 cm, which is the A4 width
    ''' of 21 cm minus the two 1.5 cm margins set by Olustur.
    ''' </summary>
    Private Shared Sub AddCompactCard(sec As Section, label As String, value As String, emphasis As Color)
        Dim t As Table = sec.AddTable()
        t.AddColumn(Unit.FromCentimeter(6.3))
        t.AddColumn(Unit.FromCentimeter(11.7))
        t.TopPadding = Unit.FromPoint(6)
        t.BottomPadding = Unit.FromPoint(6)
        t.LeftPadding = Unit.FromPoint(9)
        t.RightPadding = Unit.FromPoint(9)
        Dim r As Row = t.AddRow()
        r.Shading.Color = SoftGray
        Dim pLabel As Paragraph = r.Cells(0).AddParagraph(label)
        pLabel.Format.Font.Name = "Arial"
        pLabel.Format.Font.Size = 8
        pLabel.Format.Font.Color = Colors.Gray
        ' Blank or whitespace values print as an em dash, so the value cell is never empty.
        Dim pValue As Paragraph = r.Cells(1).AddParagraph(If(String.IsNullOrWhiteSpace(value), "—", value))
        pValue.Format.Font.Name = "Arial"
        pValue.Format.Font.Size = 10
        pValue.Format.Font.Bold = True
        pValue.Format.Font.Color = emphasis
        ' An empty paragraph with space after it separates this card from whatever is added next.
        sec.AddParagraph().Format.SpaceAfter = Unit.FromPoint(3)
    End Sub

    ''' <summary>
    ''' Colours the last cell of the last row by score, so it must be called right after AddRow for
    ''' the row it should affect. It changes only the paragraphs in that cell, centring and bolding
    ''' them.
    ''' </summary>
    Private Shared Sub EnhanceScoreRow(t As Table, percent As Double)
        Dim r As Row = t.Rows(t.Rows.Count - 1)
        Dim c As Cell = r.Cells(t.Columns.Count - 1)
        c.Shading.Color = ScoreBackground(percent)
        For Each obj As DocumentObject In c.Elements
            Dim p As Paragraph = TryCast(obj, Paragraph)
            If p IsNot Nothing Then
                p.Format.Alignment = ParagraphAlignment.Center
                p.Format.Font.Bold = True
                p.Format.Font.Color = ScoreColor(percent)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The title is kept with the next block, so it is not left alone at the bottom of a page.
    ''' </summary>
    Private Shared Sub AddTitle(sec As Section, value As String, points As Double)
        Dim p As Paragraph = sec.AddParagraph(value)
        p.Format.Font.Name = "Arial"
        p.Format.Font.Size = points
        p.Format.Font.Bold = True
        p.Format.Font.Color = Navy
        p.Format.SpaceBefore = Unit.FromPoint(11)
        p.Format.SpaceAfter = Unit.FromPoint(5)
        p.Format.KeepWithNext = True
    End Sub

    ''' <summary>
    ''' Creates a bordered table with one column per width in centimetres. When headings are given,
    ''' the first row becomes a navy header marked as heading format, which MigraDoc repeats at the
    ''' top of each page the table spans. The headings are expected to match the widths one to one.
    ''' </summary>
    Private Shared Function AddGrid(sec As Section, widths As Double(), headings As String()) As Table
        Dim t As Table = sec.AddTable()
        t.Borders.Width = 0.3
        t.Borders.Color = Color.FromRgb(217, 225, 234)
        t.TopPadding = Unit.FromPoint(4)
        t.BottomPadding = Unit.FromPoint(4)
        t.LeftPadding = Unit.FromPoint(5)
        t.RightPadding = Unit.FromPoint(5)
        For Each w As Double In widths
            t.AddColumn(Unit.FromCentimeter(w))
        Next
        If headings IsNot Nothing Then
            Dim r As Row = t.AddRow()
            r.HeadingFormat = True
            r.Shading.Color = Navy
            For c As Integer = 0 To headings.Length - 1
                Dim p As Paragraph = r.Cells(c).AddParagraph(headings(c))
                p.Format.Font.Name = "Arial"
                p.Format.Font.Color = Colors.White
                p.Format.Font.Bold = True
                p.Format.Font.Size = 8
            Next
        End If
        Return t
    End Function

    ''' <summary>
    ''' Inserts a space every 38 characters into text of at least 45 characters that has no space,
    ''' giving the renderer points where it can wrap. A 90-character code gets spaces before
    ''' characters 38 and 76. Shorter text, or text with any space, is returned unchanged.
    ''' </summary>
    Private Shared Function BreakLong(value As String) As String
        If Not String.IsNullOrEmpty(value) AndAlso value.Length >= 45 AndAlso Not value.Contains(" ") Then
            Dim sb As New StringBuilder()
            For i As Integer = 0 To value.Length - 1
                If i > 0 AndAlso i Mod 38 = 0 Then sb.Append(" ")
                sb.Append(value(i))
            Next
            Return sb.ToString()
        End If
        Return value
    End Function

    Private Shared Sub AddRow(t As Table, ParamArray values() As String)
        Dim r As Row = t.AddRow()
        ' The row count is read after the new row is added. In a grid with a header the first data
        ' row (count 2) is pale and the next white, while in a header-less grid the first row is
        ' white.
        If t.Rows.Count Mod 2 = 0 Then
            r.Shading.Color = Pale
        Else
            r.Shading.Color = Colors.White
        End If
        ' Values beyond the column count are ignored and missing ones leave cells empty. Nothing
        ' prints as empty text, and the first column is bold as the row label.
        For c As Integer = 0 To Math.Min(values.Length, t.Columns.Count) - 1
            Dim p As Paragraph = r.Cells(c).AddParagraph(BreakLong(If(values(c), "")))
            p.Format.Font.Name = "Arial"
            p.Format.Font.Color = Ink
            p.Format.Font.Size = 8
            If c = 0 Then p.Format.Font.Bold = True
        Next
    End Sub

    ''' <summary>
    ''' Looks up a caption by code through the optional resolver. It falls back to the given text
    ''' when there is no resolver, when the resolver throws or returns blank text, or when it
    ''' returns just the code's own digits, such as "71" for code 71.
    ''' </summary>
    Private Shared Function L(code As Integer, fallback As String, resolver As Func(Of Integer, String)) As String
        If resolver IsNot Nothing Then
            Try
                Dim value As String = resolver(code)
                If Not String.IsNullOrWhiteSpace(value) AndAlso Not String.Equals(value.Trim(), code.ToString(CultureInfo.InvariantCulture), StringComparison.Ordinal) Then
                    Return value
                End If
            Catch
            End Try
        End If
        Return fallback
    End Function

    ''' <summary>
    ''' Picks a resolved caption for known field keys by their upper-cased suffix and passes the
    ''' caller's caption as the fallback. Unknown keys and failed lookups keep the caption from the
    ''' fields list.
    ''' </summary>
    Private Shared Function DisplayFieldTitle(key As String, original As String, resolver As Func(Of Integer, String)) As String
        Dim k As String = key.ToUpperInvariant()
        If k.EndsWith(":SORUSAYISI", StringComparison.Ordinal) Then Return L(71, original, resolver)
        If k.EndsWith(":DOGRU", StringComparison.Ordinal) Then Return L(200, original, resolver)
        If k.EndsWith(":BOS", StringComparison.Ordinal) Then Return L(201, original, resolver)
        If k.EndsWith(":OGRENCICEVAP", StringComparison.Ordinal) Then Return L(74, original, resolver)
        If k.EndsWith(":DOGRUCEVAP", StringComparison.Ordinal) Then Return L(106, original, resolver)
        If k = "KAYIT:KITAPCIK" Then Return L(84, original, resolver)
        Return original
    End Function

    ''' <summary>
    ''' Full-width 18 cm card, right-aligned, with the booklet caption in bold and the booklet value
    ''' larger and in blue.
    ''' </summary>
    Private Shared Sub AddStudentBookletCard(sec As Section, booklet As String, resolver As Func(Of Integer, String))
        Dim t As Table = sec.AddTable()
        t.Borders.Visible = False
        t.AddColumn(Unit.FromCentimeter(18))
        t.TopPadding = Unit.FromPoint(8)
        t.BottomPadding = Unit.FromPoint(8)
        t.LeftPadding = Unit.FromPoint(10)
        t.RightPadding = Unit.FromPoint(10)

        Dim r As Row = t.AddRow()
        r.Cells(0).Shading.Color = SoftGray

        Dim p As Paragraph = r.Cells(0).AddParagraph()
        p.Format.Alignment = ParagraphAlignment.Right
        p.Format.Font.Name = "Arial"
        p.Format.Font.Size = 9
        p.Format.Font.Color = Ink
        p.AddFormattedText(L(84, "Kitapçık", resolver) & "  ", TextFormat.Bold)

        Dim v As FormattedText = p.AddFormattedText(booklet, TextFormat.Bold)
        v.Font.Color = Blue
        v.Font.Size = 12

        sec.AddParagraph().Format.SpaceAfter = Unit.FromPoint(3)
    End Sub

    ''' <summary>
    ''' Draws the navy banner with the optional logo, the fixed titles and the exam, and also fills
    ''' this section's primary footer. It therefore runs once per new section, before the other
    ''' content.
    ''' </summary>
    Private Shared Sub AddReportHeader(sec As Section, exam As String, st As Student, logoPath As String)
        Dim t As Table = sec.AddTable()
        t.Borders.Visible = False
        t.LeftPadding = Unit.FromPoint(11)
        t.RightPadding = Unit.FromPoint(11)
        t.TopPadding = Unit.FromPoint(12)
        t.BottomPadding = Unit.FromPoint(12)
        t.AddColumn(Unit.FromCentimeter(2))
        t.AddColumn(Unit.FromCentimeter(10))
        t.AddColumn(Unit.FromCentimeter(6))
        Dim r As Row = t.AddRow()
        r.Shading.Color = Navy

        ' The logo is added only when the path is non-blank and the file exists; otherwise the
        ' first 2 cm cell stays empty and the other columns keep their widths.
        If Not String.IsNullOrWhiteSpace(logoPath) AndAlso File.Exists(logoPath) Then
            Dim img As Image = r.Cells(0).AddImage(logoPath)
            img.LockAspectRatio = True
            img.Width = Unit.FromCentimeter(1.35)
        End If

        Dim title As Paragraph = r.Cells(1).AddParagraph("KONU / MADDE ANALİZİ")
        title.Format.Font.Name = "Arial"
        title.Format.Font.Size = 13
        title.Format.Font.Bold = True
        title.Format.Font.Color = Colors.White
        Dim subTitle As Paragraph = r.Cells(1).AddParagraph("ÖĞRENCİ BAŞARI RAPORU")
        subTitle.Format.Font.Name = "Arial"
        subTitle.Format.Font.Size = 8
        subTitle.Format.Font.Color = Color.FromRgb(196, 223, 249)
        Dim e As Paragraph = r.Cells(2).AddParagraph("SINAV " & exam)
        e.Format.Alignment = ParagraphAlignment.Right
        e.Format.Font.Name = "Arial"
        e.Format.Font.Size = 10
        e.Format.Font.Bold = True
        e.Format.Font.Color = Colors.White

        sec.AddParagraph().Format.SpaceAfter = Unit.FromPoint(2)

        Dim footer As Paragraph = sec.Footers.Primary.AddParagraph()
        footer.AddText("ÖĞRENCİ KONU / MADDE RAPORU")
        footer.AddTab()
        footer.AddText("Sayfa ")
        footer.AddPageField()
        footer.Format.Font.Name = "Arial"
        footer.Format.Font.Size = 7.5
        footer.Format.Font.Color = Colors.Gray
        ' The right-aligned tab at 18 cm, the full text width, pushes "Sayfa" and the page number
        ' to the right margin while the report name stays on the left.
        footer.Format.TabStops.AddTabStop(Unit.FromCentimeter(18), TabAlignment.Right)
        footer.Format.Borders.Top.Width = Unit.FromPoint(0.7)
        footer.Format.Borders.Top.Color = Color.FromRgb(217, 225, 234)
        footer.Format.SpaceBefore = Unit.FromPoint(6)
    End Sub
    ''' <summary>
    ''' Splits an answer string into upper-cased tokens. If there is any semicolon it splits on
    ''' semicolons and trims each part; otherwise each character is a token. "A;bc; D" gives A, BC,
    ''' D, and "AB D" gives A, B, an empty token, D. Nothing gives an empty list.
    ''' </summary>
    Private Shared Function Tokenize(value As String) As List(Of String)
        Dim result As New List(Of String)()
        If value Is Nothing Then Return result
        If value.Contains(";") Then
            For Each itm As String In value.Split(";"c)
                result.Add(itm.Trim().ToUpperInvariant())
            Next
        Else
            For Each ch As Char In value
                result.Add(ch.ToString().Trim().ToUpperInvariant())
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' An answer counts as blank when it is empty or whitespace, or when it is exactly "-", "0" or
    ''' "*".
    ''' </summary>
    Private Shared Function IsBlank(answer As String) As Boolean
        Return String.IsNullOrWhiteSpace(answer) OrElse answer = "-" OrElse answer = "0" OrElse answer = "*"
    End Function

    ''' <summary>
    ''' Compares trimmed, upper-cased tokens. Besides an exact match, a single-letter answer is
    ''' right when the key has several letters and contains it: key "AC" accepts "A" or "C", but key
    ''' "A" rejects "AC".
    ''' </summary>
    Private Shared Function IsRight(answer As String, correct As String) As Boolean
        Dim a As String = answer.Trim().ToUpperInvariant()
        Dim c As String = correct.Trim().ToUpperInvariant()
        If a = c Then Return True
        If c.Length > 1 AndAlso a.Length = 1 Then Return c.Contains(a)
        Return False
    End Function

    ''' <summary>
    ''' Resolves a field key from the caller's list to the student's text. KAYIT keys read record
    ''' properties, and OPTIK:n prefers an external value, then the slice of the raw record, then
    ''' for field 2 the student number. TOPLAM:x reads column Toplamx of the result row, and
    ''' DERS:n:f reads the course's column f or its answer strings. Anything unmatched gives an
    ''' empty string.
    ''' </summary>
    Private Shared Function FieldValue(stu As Student, key As String) As String
        If key.Equals("KAYIT:SIRA", StringComparison.OrdinalIgnoreCase) Then Return stu.RowNo.ToString(CultureInfo.InvariantCulture)
        If key.Equals("KAYIT:KITAPCIK", StringComparison.OrdinalIgnoreCase) Then Return stu.Booklet
        If key.StartsWith("OPTIK:", StringComparison.OrdinalIgnoreCase) Then
            Dim no As Integer
            ' key.Substring(6) is the text after "OPTIK:", and a non-numeric suffix falls through
            ' to the empty result.
            If Integer.TryParse(key.Substring(6), no) Then
                Dim v As String = ""
                If stu.External.TryGetValue(no, v) Then Return v
                If stu.Optical.TryGetValue(no, v) Then Return v
                If no = 2 Then Return stu.StudentNo
            End If
            Return ""
        End If
        If key.StartsWith("TOPLAM:", StringComparison.OrdinalIgnoreCase) Then Return ValueOf(stu.Values, "Toplam" & key.Substring(7))
        If key.StartsWith("DERS:", StringComparison.OrdinalIgnoreCase) Then
            Dim p As String() = key.Split(":"c)
            Dim courseNo As Integer
            ' Only the exact form DERS:number:field is accepted, for example DERS:3:DOGRU. A
            ' course the student has no row for also yields empty text.
            If p.Length <> 3 OrElse Not Integer.TryParse(p(1), courseNo) Then Return ""
            If Not stu.Courses.ContainsKey(courseNo) Then Return ""
            Dim c As Course = stu.Courses(courseNo)
            Select Case p(2).ToUpperInvariant()
                Case "SORUSAYISI" : Return ValueOf(c.Values, "SORUSAYISI")
                Case "OGRENCICEVAP" : Return c.StudentAnswer
                Case "DOGRUCEVAP" : Return c.CorrectAnswer
                Case Else : Return ValueOf(c.Values, p(2))
            End Select
        End If
        Return ""
    End Function

    ''' <param name="outputPath">Önceden doğrulanmış tam PDF yolu.</param>
    ''' <param name="resolver">3 haneli İngilizce kodu aktif dil metnine çeviren delegate. Yoksa sabit İngilizce başlıklar kullanılır.</param>
    ''' <param name="logoPath">Opsiyonel PNG yolu.</param>
    Public Shared Function Olustur(db As String, exam As String, formNo As Integer, fields As List(Of KeyValuePair(Of String, String)), outputPath As String, Optional resolver As Func(Of Integer, String) = Nothing, Optional logoPath As String = Nothing) As Integer
        ' Validation comes before any PDF work. A missing file, a missing required table, no saved
        ' students or no topic links all throw, and nothing is written to outputPath in those
        ' cases.
        If Not File.Exists(db) Then Throw New FileNotFoundException("SQLite veritabanı bulunamadı.", db)
        Dim students As New List(Of Student)()
        Dim links As New List(Of Link)()
        ' Field widths keyed by field number. The sorted dictionary keeps fields in ascending
        ' number, which is the order in which they are cut from the raw record.
        Dim opticalWidths As New SortedDictionary(Of Integer, Integer)()
        ' External values keyed as "row:field" text, such as "12:3" for row 12, field 3.
        Dim external As New Dictionary(Of String, String)(StringComparer.Ordinal)
        ' Opened read-only, and every query below binds the exam as a parameter.
        Using cn As New SQLiteConnection("Data Source=" & db & ";Version=3;Read Only=True;")
            cn.Open()
            For Each req As String In New String() {"SinavOgrenciSonuclari", "SinavOgrenciDersSonuclari", "SinavDersleri", "KonuSozlugu", "KonuSoruEsleme"}
                If Not Available(cn, req) Then Throw New InvalidOperationException(req & " tablosu bulunamadı. Önce sınavı değerlendirip konu–soru eşleştirmesini kaydediniz.")
            Next
            ' Optional table. Without it opticalWidths stays empty, so neither raw slices nor
            ' external values are attached, and OPTIK:2 falls back to the student number.
            If Available(cn, "OptikFormAlanlari") Then
                Using cmd As New SQLiteCommand("SELECT AlanNo,AlanUzunlugu FROM OptikFormAlanlari WHERE FormKodu=@f ORDER BY AlanNo", cn)
                    ' FormKodu is compared as text, so the form number is passed in its invariant
                    ' string form.
                    cmd.Parameters.AddWithValue("@f", formNo.ToString(CultureInfo.InvariantCulture))
                    Using dr As SQLiteDataReader = cmd.ExecuteReader()
                        While dr.Read()
                            opticalWidths(N(dr("AlanNo"))) = N(dr("AlanUzunlugu"))
                        End While
                    End Using
                End Using
            End If
            If Available(cn, "OgrenciHariciAlanlar") Then
                Using cmd As New SQLiteCommand("SELECT SatirNo,AlanNo,Deger FROM OgrenciHariciAlanlar WHERE SinavNo=@s", cn)
                    cmd.Parameters.AddWithValue("@s", exam)
                    Using dr As SQLiteDataReader = cmd.ExecuteReader()
                        While dr.Read()
                            ' If the same row and field appear twice, the last value read wins.
                            external(N(dr(0)).ToString(CultureInfo.InvariantCulture) & ":" & N(dr(1)).ToString(CultureInfo.InvariantCulture)) = S(dr(2))
                        End While
                    End Using
                End Using
            End If

            Using cmd As New SQLiteCommand("SELECT * FROM SinavOgrenciSonuclari WHERE SinavNo=@s ORDER BY SatirNo", cn)
                cmd.Parameters.AddWithValue("@s", exam)
                Using dr As SQLiteDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        ' Besides the typed properties, every column of the row is kept by name in
                        ' Values, which ignores case.
                        Dim st As New Student() With {.RowNo = N(dr("SatirNo")), .Booklet = S(dr("Kitapcik")), .StudentNo = S(dr("OgrenciNo")), .Raw = S(dr("HamKayit"))}
                        For i As Integer = 0 To dr.FieldCount - 1
                            st.Values(dr.GetName(i)) = S(dr(i))
                        Next
                        ' Cuts the raw record into consecutive slices in field-number order. With
                        ' widths {1:10, 2:8, 3:0, 4:5} and a 15-character record, field 1 gets
                        ' characters 0–9 and field 2 the five characters 10–14. Field 3 is skipped
                        ' without moving the position, and field 4 starts at 18, past the end, so
                        ' it is empty.
                        Dim pos As Integer = 0
                        For Each kvp In opticalWidths
                            If kvp.Value <= 0 Then Continue For
                            Dim v As String = ""
                            If pos < st.Raw.Length Then v = st.Raw.Substring(pos, Math.Min(kvp.Value, st.Raw.Length - pos)).Trim()
                            st.Optical(kvp.Key) = v
                            pos += kvp.Value
                        Next
                        ' Attaches external values only for field numbers that exist in
                        ' opticalWidths; FieldValue checks these before the raw slices.
                        For Each kvp In opticalWidths
                            Dim v As String = ""
                            If external.TryGetValue(st.RowNo.ToString(CultureInfo.InvariantCulture) & ":" & kvp.Key.ToString(CultureInfo.InvariantCulture), v) Then st.External(kvp.Key) = v
                        Next
                        students.Add(st)
                    End While
                End Using
            End Using
            ' Checked after reading, so an exam with no stored results stops here before courses
            ' are loaded.
            If students.Count = 0 Then Throw New InvalidOperationException("Bu sınav için kalıcı öğrenci sonucu yok. Önce değerlendirme yapınız.")

            Dim courseNames As New Dictionary(Of Integer, String)()
            Using cmd As New SQLiteCommand("SELECT DersNo,DersAdi FROM SinavDersleri WHERE SinavNo=@s", cn)
                cmd.Parameters.AddWithValue("@s", exam)
                Using dr As SQLiteDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        courseNames(N(dr(0))) = S(dr(1))
                    End While
                End Using
            End Using
            ' Indexes students by row number so course rows can be attached; a repeated row number
            ' would leave only the last student in this index.
            Dim studentByKey As New Dictionary(Of Integer, Student)()
            For Each st As Student In students
                studentByKey(st.RowNo) = st
            Next
            Using cmd As New SQLiteCommand("SELECT * FROM SinavOgrenciDersSonuclari WHERE SinavNo=@s", cn)
                cmd.Parameters.AddWithValue("@s", exam)
                Using dr As SQLiteDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        Dim rowNo As Integer = N(dr("SatirNo"))
                        ' Course rows for students not loaded above are ignored, and a repeated
                        ' row and course pair overwrites the earlier one.
                        If Not studentByKey.ContainsKey(rowNo) Then Continue While
                        Dim dersNo As Integer = N(dr("DersNo"))
                        ' A course without a name in SinavDersleri gets "Ders n" as its name.
                        Dim crs As New Course() With {.Number = dersNo, .Name = If(courseNames.ContainsKey(dersNo), courseNames(dersNo), "Ders " & dersNo.ToString()), .Kitapcik = S(dr("Kitapcik")), .StudentAnswer = S(dr("OgrenciCevap")), .CorrectAnswer = S(dr("DogruCevap"))}
                        For i As Integer = 0 To dr.FieldCount - 1
                            crs.Values(dr.GetName(i)) = S(dr(i))
                        Next
                        studentByKey(rowNo).Courses(dersNo) = crs
                    End While
                End Using
            End Using
            ' A second pass over SinavDersleri sets SORUSAYISI for every student taking the
            ' course. Because Values ignores case, this replaces any SoruSayisi column copied from
            ' the course result row.
            Using cmd As New SQLiteCommand("SELECT DersNo,SoruSayisi FROM SinavDersleri WHERE SinavNo=@s", cn)
                cmd.Parameters.AddWithValue("@s", exam)
                Using dr As SQLiteDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        Dim dersNo As Integer = N(dr(0))
                        For Each st As Student In students
                            If st.Courses.ContainsKey(dersNo) Then st.Courses(dersNo).Values("SORUSAYISI") = S(dr(1))
                        Next
                    End While
                End Using
            End Using

            ' Ordered by course and question number; each link ties one question of one course and
            ' booklet to a topic name.
            Using cmd As New SQLiteCommand("SELECT m.DersNo,m.Kitapcik,m.SoruNo,k.KonuAdi FROM KonuSoruEsleme m INNER JOIN KonuSozlugu k ON k.KonuID=m.KonuID WHERE m.SinavNo=@s ORDER BY m.DersNo,m.SoruNo", cn)
                cmd.Parameters.AddWithValue("@s", exam)
                Using dr As SQLiteDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        ' The booklet is trimmed and upper-cased here so it can be compared
                        ' ordinally with the student's normalised course booklet.
                        links.Add(New Link() With {.CourseNo = N(dr(0)), .Booklet = S(dr(1)).Trim().ToUpperInvariant(), .QuestionNo = N(dr(2)), .TopicName = S(dr(3))})
                    End While
                End Using
            End Using
        End Using
        ' Raised after the connection is disposed and before any document is built.
        If links.Count = 0 Then Throw New InvalidOperationException("Bu sınav için kayıtlı konu–soru eşleştirmesi yok.")

        Dim doc As New Document()
        doc.Info.Title = "Konu-Madde Analizi " & exam
        ' The Normal style sets the default font for text that has no formatting of its own.
        doc.Styles("Normal").Font.Name = "Arial"
        doc.Styles("Normal").Font.Size = 8

        For Each st As Student In students
            ' One section per student, so each report starts on a new page with its own header
            ' band and footer.
            Dim sec As Section = doc.AddSection()
            sec.PageSetup.PageFormat = PageFormat.A4
            sec.PageSetup.TopMargin = Unit.FromCentimeter(1.4)
            sec.PageSetup.BottomMargin = Unit.FromCentimeter(1.4)
            sec.PageSetup.LeftMargin = Unit.FromCentimeter(1.5)
            sec.PageSetup.RightMargin = Unit.FromCentimeter(1.5)
            sec.PageSetup.HeaderDistance = Unit.FromCentimeter(0.6)
            sec.PageSetup.FooterDistance = Unit.FromCentimeter(0.7)

            AddReportHeader(sec, exam, st, logoPath)

            AddTitle(sec, "Öğrenci bilgileri", 10)
            Dim infoTable As Table = AddGrid(sec, New Double() {5.5, 12.5}, Nothing)
            ' Non-course fields fill the information table in the order of the fields list, and
            ' blank values show as an em dash.
            For Each f In fields
                If f.Key.StartsWith("DERS:", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim v As String = FieldValue(st, f.Key)
                AddRow(infoTable, DisplayFieldTitle(f.Key, f.Value, resolver), If(String.IsNullOrWhiteSpace(v), "—", v))
            Next
            AddStudentBookletCard(sec, st.Booklet, resolver)

            AddTitle(sec, "Ders sonuçları ve cevaplar", 10)
            Dim resultTable As Table = AddGrid(sec, New Double() {8.3, 9.7}, Nothing)
            For Each f In fields
                ' Only DERS: fields go here, so each field appears in exactly one of the two
                ' tables.
                If Not f.Key.StartsWith("DERS:", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim v As String = FieldValue(st, f.Key)
                AddRow(resultTable, DisplayFieldTitle(f.Key, f.Value, resolver), If(String.IsNullOrWhiteSpace(v), "—", v))
            Next

            AddTitle(sec, "Konu – madde başarısı", 10)
            ' Six columns summing to 18 cm: label, question count, right, wrong, blank and
            ' percentage. The count caption comes through L with code 71.
            Dim topicTable As Table = AddGrid(sec, New Double() {9.1, 1.3, 1.3, 1.3, 1.3, 3.7}, New String() {"Ders / Konu", L(71, "Soru Sayısı", resolver), "D", "Y", "B", "Başarı %"})
            ' Tallies for this student under the key "course|topic". The sorted dictionary orders
            ' rows by that key text under the current culture, and a topic shared by two courses
            ' gets two rows.
            Dim byTopic As New SortedDictionary(Of String, Topic)(StringComparer.CurrentCulture)
            For Each lnk As Link In links
                If Not st.Courses.ContainsKey(lnk.CourseNo) Then Continue For
                Dim c As Course = st.Courses(lnk.CourseNo)
                ' A link counts only for the booklet the student actually used in that course.
                If Not String.Equals(c.Kitapcik.Trim().ToUpperInvariant(), lnk.Booklet, StringComparison.Ordinal) Then Continue For
                Dim key As String = lnk.CourseNo.ToString() & "|" & lnk.TopicName
                ' The topic entry is created before the question range check. A topic whose linked
                ' questions are all out of range still gets a row with 0 questions and a dash.
                If Not byTopic.ContainsKey(key) Then byTopic(key) = New Topic() With {.CourseNo = lnk.CourseNo, .CourseName = c.Name, .Name = lnk.TopicName}
                Dim acc As Topic = byTopic(key)
                ' Answers are tokenized again for each link. Question numbers are 1-based, so
                ' question 1 reads token 0.
                Dim answers As List(Of String) = Tokenize(c.StudentAnswer)
                Dim correct As List(Of String) = Tokenize(c.CorrectAnswer)
                Dim q As Integer = lnk.QuestionNo - 1
                ' Questions beyond the token count of either the student's answers or the key are
                ' skipped and counted nowhere.
                If q < 0 OrElse q >= answers.Count OrElse q >= correct.Count Then Continue For
                Dim ans As String = answers(q)
                ' Blank is checked before right, so a blank answer is never compared with the key.
                If IsBlank(ans) Then
                    acc.Blank += 1
                ElseIf IsRight(ans, correct(q)) Then
                    acc.Right += 1
                Else
                    acc.Wrong += 1
                End If
            Next
            Dim totalQ As Integer = 0
            Dim totalR As Integer = 0
            Dim totalW As Integer = 0
            Dim totalB As Integer = 0
            For Each item As KeyValuePair(Of String, Topic) In byTopic
                Dim tp As Topic = item.Value
                ' The question count is what was tallied, not SORUSAYISI. For example, 7 right, 2
                ' wrong and 1 blank give 10 questions and 70.0 %, which is green.
                Dim qc As Integer = tp.Right + tp.Wrong + tp.Blank
                totalQ += qc
                totalR += tp.Right
                totalW += tp.Wrong
                totalB += tp.Blank
                Dim pct As Double = If(qc = 0, 0R, 100.0R * tp.Right / qc)
                AddRow(topicTable, tp.CourseName & " / " & tp.Name, qc.ToString(), tp.Right.ToString(), tp.Wrong.ToString(), tp.Blank.ToString(), If(qc = 0, "—", pct.ToString("0.0", CultureInfo.InvariantCulture) & " %"))
                ' Only rows with at least one tallied question get a score colour.
                If qc > 0 Then EnhanceScoreRow(topicTable, pct)
            Next
            ' Overall success is right answers over all tallied questions, not an average of topic
            ' percentages: topics at 5/10 and 1/2 give 6/12 = 50.0 %.
            Dim totalPct As Double = If(totalQ = 0, 0R, 100.0R * totalR / totalQ)
            AddCompactCard(sec, "KONU EŞLEŞMELERİ ÖZETİ", "Soru: " & totalQ.ToString() & "  |  D: " & totalR.ToString() & "  Y: " & totalW.ToString() & "  B: " & totalB.ToString() & "  |  Başarı: " & totalPct.ToString("0.0", CultureInfo.InvariantCulture) & " %", ScoreColor(totalPct))
        Next
        ' Rendering happens once, after all sections are built, and Save writes to outputPath as
        ' given.
        Dim renderer As New PdfDocumentRenderer(True)
        renderer.Document = doc
        renderer.RenderDocument()
        renderer.PdfDocument.Save(outputPath)
        ' Returns the number of students, which equals the number of sections in the PDF.
        Return students.Count
    End Function

    ''' <summary>
    ''' Per-student accumulator for one course and topic pair. Right, Wrong and Blank start at zero
    ''' and are incremented during the link loop.
    ''' </summary>
    Private Class Topic

        Public CourseNo As Integer
        Public CourseName As String
        Public Name As String
        Public Right As Integer
        Public Wrong As Integer
        Public Blank As Integer
    End Class

    ''' <summary>
    ''' One course result row of a student: the booklet and answer strings as typed fields, plus
    ''' every column of the row and SORUSAYISI in Values.
    ''' </summary>
    Private Class Course
        Public Number As Integer
        Public Name As String
        Public Kitapcik As String
        Public StudentAnswer As String
        Public CorrectAnswer As String
        Public Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    End Class

    ''' <summary>
    ''' One stored result row. RowNo is the key that links course rows and external values, Raw is
    ''' the record that gets sliced into Optical by field number, and External holds values for the
    ''' same field numbers that FieldValue prefers.
    ''' </summary>
    Private Class Student
        Public RowNo As Integer
        Public Booklet As String
        Public StudentNo As String
        Public Raw As String
        Public Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public Courses As New Dictionary(Of Integer, Course)()
        Public Optical As New Dictionary(Of Integer, String)()
        Public External As New Dictionary(Of Integer, String)()
    End Class

    ''' <summary>
    ''' One topic mapping row, with a 1-based QuestionNo and a Booklet that is already normalised.
    ''' </summary>
    Private Class Link
        Public CourseNo As Integer
        Public Booklet As String
        Public QuestionNo As Integer
        Public TopicName As String
    End Class
End Class
