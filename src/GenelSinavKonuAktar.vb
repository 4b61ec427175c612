' Reads one worksheet through late-bound Excel automation into a grid of strings. It checks the
' rows against the subjects and stored answer strings of one exam in a local SQLite database. Then
' it writes topic-to-question mappings and merged answer strings. Preview loads the database data,
' reads the workbook, finds the columns from the header row or from a caller-supplied map, and
' checks every data row into an Onizleme. Aktar accepts only a preview whose Gecerli is true and
' writes it in a single transaction. ExcelBilgi and Dersler expose the raw grid and the subject
' list on their own, and all three database methods build the same fixed database path.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Data.SQLite

''' <summary>
''' Holds only shared members; the private constructor below prevents instances.
''' </summary>
Public NotInheritable Class GenelSinavKonuAktar
    ''' <summary>
    ''' Letters that may key a question-number column; HeaderBook tests them in this order, so the
    ''' first letter whose pattern matches a header wins.
    ''' </summary>
    Private Const Harfler As String = "ABCDEFGHIJKLMNOP"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' One accepted data row. ExcelSatiri is the row's position in the read grid counted from 1, so
    ''' the header is 1. SoruNolari maps a column letter to its question number, with
    ''' case-insensitive keys.
    ''' </summary>
    Public NotInheritable Class Satir
        Public ExcelSatiri As Integer
        Public DersNo As Integer
        Public DersAdi As String
        Public Konu As String
        Public Cevap As String
        Public ReadOnly SoruNolari As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    End Class

    ''' <summary>
    ''' Result of Preview and the only input of Aktar. DersAdlari and DersSoruSayilari come from
    ''' SinavDersleri. EskiCevaplar holds existing answer strings keyed "DersNo:letter", for example
    ''' "3:A". DersSayilari counts accepted rows per subject number.
    ''' </summary>
    Public NotInheritable Class Onizleme
        Public Property SinavNo As String
        Public ReadOnly Satirlar As New List(Of Satir)
        Public ReadOnly Hatalar As New List(Of String)
        Public ReadOnly Bilgiler As New List(Of String)
        Public ReadOnly DersSayilari As New Dictionary(Of Integer, Integer)
        Public ReadOnly DersAdlari As New Dictionary(Of Integer, String)
        Public ReadOnly DersSoruSayilari As New Dictionary(Of Integer, Integer)
        Public ReadOnly EskiCevaplar As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' Needs both no errors and at least one row, so a sheet whose rows were all skipped cannot
        ''' be imported even though it reports no errors.
        ''' </summary>
        Public ReadOnly Property Gecerli As Boolean
            Get
                Return Hatalar.Count = 0 AndAlso Satirlar.Count > 0
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Numeric cells arrive as Double and convert with the invariant culture, so 12.0 becomes "12"
    ''' and parses later, while 12.5 becomes "12.5" and is rejected as a question number.
    ''' </summary>
    Private Shared Function TextValue(v As Object) As String
        If v Is Nothing Then Return ""
        Return Convert.ToString(v, CultureInfo.InvariantCulture).Trim()
    End Function

    ''' <summary>
    ''' Uppercases with Turkish rules and then folds Turkish letters to ASCII, so headers and
    ''' subject names compare regardless of case and diacritics. For example, "Kitapçık" plus a line
    ''' break plus "soru no" becomes "KITAPCIK SORU NO". The input must not be Nothing; callers pass
    ''' TextValue or Col results, which never are.
    ''' </summary>
    Private Shared Function Normalize(s As String) As String
        Dim t = s.Trim().ToUpper(New CultureInfo("tr-TR"))
        t = t.Replace("İ", "I").Replace("İ", "I").Replace("Ş", "S").Replace("Ğ", "G").Replace("Ü", "U").Replace("Ö", "O").Replace("Ç", "C")
        Return t.Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    ''' <summary>
    ''' Returns a letter only for headers that mention one of the keywords. The letter counts when
    ''' it leads the text followed by a space, hyphen or underscore, or when it stands as a word
    ''' before KITAP or SORU. "A Kitapçığı Soru No" gives "A". "Soru No B" gives "" because neither
    ''' pattern holds.
    ''' </summary>
    Private Shared Function HeaderBook(s As String) As String
        Dim t = Normalize(s)
        If Not t.Contains("KITAP") AndAlso Not t.Contains("SORU NO") AndAlso Not t.Contains("SORU NUMAR") Then Return ""
        For Each ch In Harfler
            Dim c = ch.ToString()
            If t.StartsWith(c & " ") OrElse t.StartsWith(c & "-") OrElse t.StartsWith(c & "_") OrElse t.Contains(" " & c & " KITAP") OrElse t.Contains(" " & c & " SORU") Then
                Return c
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Copies the worksheet's UsedRange into rows that each have colCount entries. Row 0 is the
    ''' first used row, which is not necessarily sheet row 1.
    ''' </summary>
    Private Shared Function WorkbookCells(fileName As String, sheetName As String) As List(Of List(Of String))
        Dim app As Object = Nothing,
            wb As Object = Nothing,
            ws As Object = Nothing,
            result As New List(Of List(Of String))
        Try
            app = CreateObject("Excel.Application")
            CallByName(app, "Visible", CallType.Let, False)
            CallByName(app, "DisplayAlerts", CallType.Let, False)
            ' Workbooks.Open receives the path, UpdateLinks 0 and ReadOnly True, so the file is
            ' opened read-only without refreshing links.
            wb = CallByName(CallByName(app, "Workbooks", CallType.Get), "Open", CallType.Method, fileName, 0, True)
            Dim sheets = CallByName(wb, "Worksheets", CallType.Get)
            ' An empty or blank sheet name selects the first worksheet by its 1-based index.
            ws = If(String.IsNullOrWhiteSpace(sheetName),
                CallByName(sheets, "Item", CallType.Get, 1),
                CallByName(sheets, "Item", CallType.Get, sheetName))
            Dim used = CallByName(ws, "UsedRange", CallType.Get)
            Dim rowCount = Convert.ToInt32(CallByName(CallByName(used, "Rows", CallType.Get), "Count", CallType.Get))
            Dim colCount = Convert.ToInt32(CallByName(CallByName(used, "Columns", CallType.Get), "Count", CallType.Get))
            ' Rejects ranges over 100000 rows or 300 columns before any cell is read.
            If rowCount > 100000 OrElse colCount > 300 Then Throw New InvalidOperationException("Excel alanı beklenenden büyük.")
            Dim firstRow = Convert.ToInt32(CallByName(used, "Row", CallType.Get))
            Dim firstCol = Convert.ToInt32(CallByName(used, "Column", CallType.Get))
            Dim cells = CallByName(ws, "Cells", CallType.Get)
            For r = 0 To rowCount - 1
                Dim row As New List(Of String)
                For c = 0 To colCount - 1
                    ' Cell coordinates are 1-based sheet positions offset by the used range
                    ' origin. Each cell object is released right away rather than held across the
                    ' whole loop.
                    Dim cell = CallByName(cells, "Item", CallType.Get, r + firstRow, c + firstCol)
                    row.Add(TextValue(CallByName(cell, "Value2", CallType.Get)))
                    If Marshal.IsComObject(cell) Then Marshal.ReleaseComObject(cell)
                Next
                result.Add(row)
            Next
            Return result
        Finally
            If wb IsNot Nothing Then
                Try : CallByName(wb, "Close", CallType.Method, False) : Catch : End Try
                If Marshal.IsComObject(wb) Then Marshal.ReleaseComObject(wb)
            End If
            If ws IsNot Nothing AndAlso Marshal.IsComObject(ws) Then Marshal.ReleaseComObject(ws)
            If app IsNot Nothing Then
                Try : CallByName(app, "Quit", CallType.Method) : Catch : End Try
                If Marshal.IsComObject(app) Then Marshal.ReleaseComObject(app)
            End If
        End Try
    End Function

    ''' <summary>
    ''' An index of -1 or one past the row's end yields "", which is how an unselected optional
    ''' answer column reads as a blank answer.
    ''' </summary>
    Private Shared Function Col(row As List(Of String), index As Integer) As String
        Return If(index >= 0 AndAlso index < row.Count, row(index), "")
    End Function

    ''' <summary>
    ''' Returns the raw grid with the same size limits and cleanup as Preview's own read.
    ''' </summary>
    Public Shared Function ExcelBilgi(fileName As String, Optional sheetName As String = "") As List(Of List(Of String))
        Return WorkbookCells(fileName, sheetName)
    End Function

    ''' <summary>
    ''' Maps subject number to name for the exam, ordered by number, over a read-only connection; a
    ''' repeated number keeps the last name read.
    ''' </summary>
    Public Shared Function Dersler(examNo As String) As Dictionary(Of Integer, String)
        Dim result As New Dictionary(Of Integer, String)
        Dim dbPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
        Using con As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;Read Only=True;")
            con.Open()
            Using cmd As New SQLiteCommand("SELECT DersNo,DersAdi FROM SinavDersleri WHERE SinavNo=@s ORDER BY DersNo", con)
                cmd.Parameters.AddWithValue("@s", examNo.Trim())
                Using r = cmd.ExecuteReader()
                    Do While r.Read()
                        result(Convert.ToInt32(r("DersNo"))) = Convert.ToString(r("DersAdi"))
                    Loop
                End Using
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Fails fast by throwing when a file is missing, when the exam has no subjects or when the
    ''' sheet has fewer than two rows. Header and row problems are collected in Hatalar instead.
    ''' </summary>
    Public Shared Function Preview(excelFile As String, examNo As String, Optional sheetName As String = "", Optional columns As Dictionary(Of String, Integer) = Nothing, Optional courseMatches As Dictionary(Of String, Integer) = Nothing) As Onizleme
        Dim data As New Onizleme() With {.SinavNo = examNo.Trim()}
        If Not File.Exists(excelFile) Then Throw New FileNotFoundException("Excel dosyası bulunamadı.", excelFile)
        Dim dbPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
        If Not File.Exists(dbPath) Then Throw New FileNotFoundException("Sınav veritabanı bulunamadı.", dbPath)
        ' Keyed by the normalized subject name; two names that normalize to the same text keep
        ' only the number read last.
        Dim dersAdNo As New Dictionary(Of String, Integer)(StringComparer.CurrentCultureIgnoreCase)
        Using con As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;Read Only=True;")
            con.Open()
            Using cmd As New SQLiteCommand("SELECT DersNo,DersAdi,SoruSayisi FROM SinavDersleri WHERE SinavNo=@s", con)
                cmd.Parameters.AddWithValue("@s", examNo.Trim())
                Using r = cmd.ExecuteReader()
                    Do While r.Read()
                        Dim no = Convert.ToInt32(r("DersNo")), ad = Convert.ToString(r("DersAdi"))
                        dersAdNo(Normalize(ad)) = no
                        data.DersAdlari(no) = ad
                        data.DersSoruSayilari(no) = Convert.ToInt32(r("SoruSayisi"))
                    Loop
                End Using
            End Using
            Using cmd As New SQLiteCommand("SELECT DersNo,Kitapcik,Cevaplar FROM CevapAnahtarlari WHERE SinavNo=@s", con)
                cmd.Parameters.AddWithValue("@s", examNo.Trim())
                Using r = cmd.ExecuteReader()
                    Do While r.Read()
                        data.EskiCevaplar(Convert.ToString(r("DersNo")) & ":" & Convert.ToString(r("Kitapcik"))) = Convert.ToString(r("Cevaplar"))
                    Loop
                End Using
            End Using
        End Using
        ' An exam with no subjects throws before the workbook is opened.
        If dersAdNo.Count = 0 Then Throw New InvalidOperationException("Bu sınavda tanımlı ders bulunamadı.")
        Dim cellsData = WorkbookCells(excelFile, sheetName)
        If cellsData.Count < 2 Then Throw New InvalidOperationException("Excel başlığı veya veri satırları bulunamadı.")
        Dim header = cellsData(0)
        Dim dersCol = -1, konuCol = -1, cevapCol = -1
        Dim kitapcikCols As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        ' For the subject, topic and answer columns, a later matching header overwrites an earlier
        ' one. A header containing both DERS and KONU sets both columns. "Ders Soru No" is
        ' excluded from the subject column.
        For i = 0 To header.Count - 1
            Dim n = Normalize(header(i))
            If n.Contains("DERS") AndAlso Not n.Contains("SORU") Then dersCol = i
            If n.Contains("KONU") OrElse n.Contains("KAZANIM") Then konuCol = i
            If n.Contains("CEVAP") Then cevapCol = i
            Dim c = HeaderBook(header(i))
            If c <> "" Then
                ' A repeated letter is reported and the first column with that letter is kept.
                If kitapcikCols.ContainsKey(c) Then
                    data.Hatalar.Add(c & " kitapçığı sütunu birden fazla bulundu.")
                Else
                    kitapcikCols.Add(c, i)
                End If
            End If
        Next
        If dersCol < 0 Then data.Hatalar.Add("DERS başlığı bulunamadı.")
        If konuCol < 0 Then data.Hatalar.Add("KONU/KAZANIM başlığı bulunamadı.")
        If kitapcikCols.Count = 0 Then data.Hatalar.Add("Kitapçık soru no sütunu bulunamadı.")
        ' A caller-supplied map replaces all detected columns and discards the detection errors.
        ' It uses the keys DERS, KONU and CEVAP plus single letters; a value below 0 means
        ' unselected. The letter test is case-sensitive. The duplicate check covers every selected
        ' entry, letters included.
        If columns IsNot Nothing Then
            dersCol = If(columns.ContainsKey("DERS"), columns("DERS"), -1)
            konuCol = If(columns.ContainsKey("KONU"), columns("KONU"), -1)
            cevapCol = If(columns.ContainsKey("CEVAP"), columns("CEVAP"), -1)
            kitapcikCols.Clear()
            For Each item In columns
                If item.Key.Length = 1 AndAlso Harfler.Contains(item.Key) AndAlso item.Value >= 0 Then kitapcikCols(item.Key) = item.Value
            Next
            data.Hatalar.Clear()
            If dersCol < 0 Then data.Hatalar.Add("Ders sütununu seçiniz.")
            If konuCol < 0 Then data.Hatalar.Add("Konu sütununu seçiniz.")
            If kitapcikCols.Count = 0 Then data.Hatalar.Add("En az bir kitapçık soru no sütunu seçiniz.")
            Dim usedCols As New HashSet(Of Integer)
            For Each field In columns
                If field.Value >= 0 AndAlso Not usedCols.Add(field.Value) Then
                    data.Hatalar.Add("Aynı Excel sütunu birden fazla alana seçildi: " & field.Key)
                End If
            Next
        End If
        ' Any column error returns before rows are read, leaving Satirlar empty.
        If data.Hatalar.Count > 0 Then Return data
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' Starts at 1 to skip the header. In messages, i + 1 matches ExcelSatiri.
        For i = 1 To cellsData.Count - 1
            Dim row = cellsData(i)
            If row.TrueForAll(Function(x) x.Trim() = "") Then Continue For
            Dim dersAd = Col(row, dersCol), konu = Col(row, konuCol)
            ' Rows with both subject and topic blank are skipped silently, even if question
            ' numbers are filled.
            If dersAd = "" AndAlso konu = "" Then Continue For
            Dim dersNo = 0, courseMatched = False
            ' With a caller map, the raw name is tried first and then the normalized one, and rows
            ' that match neither are skipped silently at the next check. Without a map, only
            ' database names are used and a mismatch is an error.
            If courseMatches IsNot Nothing Then
                courseMatched = courseMatches.TryGetValue(dersAd, dersNo)
                If Not courseMatched Then courseMatched = courseMatches.TryGetValue(Normalize(dersAd), dersNo)
            Else
                courseMatched = dersAdNo.TryGetValue(Normalize(dersAd), dersNo)
            End If
            If courseMatches IsNot Nothing AndAlso Not courseMatched Then Continue For
            If Not courseMatched OrElse Not data.DersAdlari.ContainsKey(dersNo) Then
                data.Hatalar.Add("Excel " & (i + 1).ToString() & ": Ders eşleşmedi: " & dersAd)
                Continue For
            End If
            If konu = "" Then
                data.Hatalar.Add("Excel " & (i + 1).ToString() & ": Konu boş.")
                Continue For
            End If
            ' The answer is optional. If present it must be one letter A to E after uppercasing,
            ' so "b" is stored as "B".
            Dim cevap = Col(row, cevapCol).ToUpperInvariant()
            If cevap <> "" AndAlso (cevap.Length <> 1 OrElse "ABCDE".IndexOf(cevap, StringComparison.Ordinal) < 0) Then
                data.Hatalar.Add("Excel " & (i + 1).ToString() & ": Geçersiz cevap: " & cevap)
                Continue For
            End If
            Dim sy As New Satir() With {.ExcelSatiri = i + 1, .DersNo = dersNo, .DersAdi = data.DersAdlari(dersNo), .Konu = konu, .Cevap = cevap}
            ' A blank cell means the row has no question for that letter. A number must lie from 1
            ' to the subject's SoruSayisi, so with 40 questions "41" is an error. A repeated
            ' subject, letter and number is reported but still stored; the error alone makes the
            ' preview invalid.
            For Each bookItem In kitapcikCols
                Dim rawQ = Col(row, bookItem.Value)
                If rawQ = "" Then Continue For
                Dim q = 0
                If Not Integer.TryParse(rawQ, NumberStyles.Integer, CultureInfo.InvariantCulture, q) OrElse q < 1 OrElse q > data.DersSoruSayilari(dersNo) Then
                    data.Hatalar.Add("Excel " & (i + 1).ToString() & ": " & bookItem.Key & " soru numarası geçersiz: " & rawQ)
                Else
                    Dim key = dersNo.ToString() & ":" & bookItem.Key & ":" & q.ToString()
                    If Not seen.Add(key) Then data.Hatalar.Add("Excel " & (i + 1).ToString() & ": Aynı ders/kitapçık/soru iki kez tanımlandı: " & key)
                    sy.SoruNolari(bookItem.Key) = q
                End If
            Next
            ' Rows with no valid question number are neither added nor counted.
            If sy.SoruNolari.Count > 0 Then
                data.Satirlar.Add(sy)
                If Not data.DersSayilari.ContainsKey(dersNo) Then data.DersSayilari(dersNo) = 0
                data.DersSayilari(dersNo) += 1
            End If
        Next
        ' Summary lines are added even when row errors were found.
        data.Bilgiler.Add("Aktarılacak madde: " & data.Satirlar.Count.ToString())
        data.Bilgiler.Add("Kitapçıklar: " & String.Join(", ", New List(Of String)(kitapcikCols.Keys).ToArray()))
        Return data
    End Function

    ''' <summary>
    ''' Writes inside one transaction on a writable connection with foreign keys enforced. A failure
    ''' at any step rolls back every change made by the call.
    ''' </summary>
    Public Shared Sub Aktar(previewData As Onizleme)
        If previewData Is Nothing OrElse Not previewData.Gecerli Then Throw New InvalidOperationException("Önizleme hatalı; aktarım yapılmadı.")
        Dim dbPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
        Using con As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;Foreign Keys=True;")
            con.Open()
            Using tx = con.BeginTransaction()
                Try
                    Execute(con, tx, "CREATE TABLE IF NOT EXISTS KonuSozlugu (KonuID INTEGER PRIMARY KEY AUTOINCREMENT, SinavNo TEXT NOT NULL, DersNo INTEGER NOT NULL, KonuAdi TEXT NOT NULL, UNIQUE(SinavNo,DersNo,KonuAdi));")
                    Execute(con, tx, "CREATE TABLE IF NOT EXISTS KonuSoruEsleme (SinavNo TEXT NOT NULL, DersNo INTEGER NOT NULL, Kitapcik TEXT NOT NULL, SoruNo INTEGER NOT NULL, KonuID INTEGER NOT NULL, PRIMARY KEY(SinavNo,DersNo,Kitapcik,SoruNo), FOREIGN KEY(KonuID) REFERENCES KonuSozlugu(KonuID));")
                    Dim lessons As New HashSet(Of Integer)
                    For Each item In previewData.Satirlar
                        lessons.Add(item.DersNo)
                    Next
                    For Each lesson In lessons
                        ' Deletes only subjects present in the preview. A re-import replaces all
                        ' mappings for those subjects, including questions no longer listed, and
                        ' leaves other subjects untouched.
                        Using cmd As New SQLiteCommand("DELETE FROM KonuSoruEsleme WHERE SinavNo=@s AND DersNo=@d", con, tx)
                            cmd.Parameters.AddWithValue("@s", previewData.SinavNo)
                            cmd.Parameters.AddWithValue("@d", lesson)
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                    Dim answers As New Dictionary(Of String, Char())(StringComparer.OrdinalIgnoreCase)
                    For Each item In previewData.Satirlar
                        ' INSERT OR IGNORE followed by SELECT returns the topic id whether the
                        ' topic is new, came from an earlier row or came from an earlier import.
                        ' Topics are never deleted here.
                        Using cmd As New SQLiteCommand("INSERT OR IGNORE INTO KonuSozlugu(SinavNo,DersNo,KonuAdi) VALUES(@s,@d,@k)", con, tx)
                            cmd.Parameters.AddWithValue("@s", previewData.SinavNo) : cmd.Parameters.AddWithValue("@d", item.DersNo) : cmd.Parameters.AddWithValue("@k", item.Konu) : cmd.ExecuteNonQuery()
                        End Using
                        Dim konuId As Long
                        Using cmd As New SQLiteCommand("SELECT KonuID FROM KonuSozlugu WHERE SinavNo=@s AND DersNo=@d AND KonuAdi=@k", con, tx)
                            cmd.Parameters.AddWithValue("@s", previewData.SinavNo) : cmd.Parameters.AddWithValue("@d", item.DersNo) : cmd.Parameters.AddWithValue("@k", item.Konu) : konuId = Convert.ToInt64(cmd.ExecuteScalar())
                        End Using
                        For Each bookItem In item.SoruNolari
                            ' A plain INSERT throws on a repeated key and rolls everything back.
                            ' Earlier rows were deleted above, and Preview rejects repeats within
                            ' a preview.
                            Using cmd As New SQLiteCommand("INSERT INTO KonuSoruEsleme(SinavNo,DersNo,Kitapcik,SoruNo,KonuID) VALUES(@s,@d,@b,@q,@k)", con, tx)
                                cmd.Parameters.AddWithValue("@s", previewData.SinavNo) : cmd.Parameters.AddWithValue("@d", item.DersNo) : cmd.Parameters.AddWithValue("@b", bookItem.Key) : cmd.Parameters.AddWithValue("@q", bookItem.Value) : cmd.Parameters.AddWithValue("@k", konuId) : cmd.ExecuteNonQuery()
                            End Using
                            ' For each subject and letter key, the first answered row builds a
                            ' char array of length SoruSayisi from the stored string, padded with
                            ' spaces. For example, SoruSayisi 5 with stored "AB" gives "AB   "; an
                            ' answer C for question 4 then makes "AB C ". Stored characters beyond
                            ' SoruSayisi are dropped, and unanswered rows leave characters
                            ' unchanged.
                            If item.Cevap <> "" Then
                                Dim ak = item.DersNo.ToString() & ":" & bookItem.Key
                                If Not answers.ContainsKey(ak) Then
                                    Dim old = ""
                                    If Not previewData.EskiCevaplar.TryGetValue(ak, old) OrElse old Is Nothing Then old = String.Empty
                                    Dim sn = previewData.DersSoruSayilari(item.DersNo)
                                    Dim arr(sn - 1) As Char
                                    For i = 0 To sn - 1 : arr(i) = If(i < old.Length, old(i), " "c) : Next
                                    answers(ak) = arr
                                End If
                                answers(ak)(bookItem.Value - 1) = item.Cevap(0)
                            End If
                        Next
                    Next
                    ' Each key splits back into subject number and letter, and the whole string is
                    ' replaced. Keys with no answered row keep their previous CevapAnahtarlari
                    ' row. That table is not created here; Preview already queries it.
                    For Each answer In answers
                        Dim parts = answer.Key.Split(":"c)
                        Using cmd As New SQLiteCommand("INSERT OR REPLACE INTO CevapAnahtarlari(SinavNo,DersNo,Kitapcik,Cevaplar) VALUES(@s,@d,@b,@a)", con, tx)
                            cmd.Parameters.AddWithValue("@s", previewData.SinavNo) : cmd.Parameters.AddWithValue("@d", Integer.Parse(parts(0), CultureInfo.InvariantCulture)) : cmd.Parameters.AddWithValue("@b", parts(1)) : cmd.Parameters.AddWithValue("@a", New String(answer.Value)) : cmd.ExecuteNonQuery()
                        End Using
                    Next
                    tx.Commit()
                Catch
                    tx.Rollback() : Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs a statement that returns no rows inside the given transaction.
    ''' </summary>
    Private Shared Sub Execute(con As SQLiteConnection, tx As SQLiteTransaction, sql As String)
        Using cmd As New SQLiteCommand(sql, con, tx) : cmd.ExecuteNonQuery() : End Using
    End Sub
End Class
