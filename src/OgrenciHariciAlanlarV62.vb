' Fills in external per-student fields for one exam's scanned rows, taking each value from a
' user-chosen Excel/CSV file or from the Ogrenciler table. Uygula reads the optical form's field
' layout and builds a dialog where the user picks the scanned field that holds the student number
' and a source column for each external field. It then matches scanned rows to source rows by that
' number and writes the results to OgrenciHariciAlanlar in one transaction, replacing the exam's
' earlier rows. Mappings are saved per form number in a small key=value file, read before the
' dialog and written only after a successful commit.
Option Strict On
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Has only shared members; the private constructor stops instances from being created.
''' </summary>
Public NotInheritable Class OgrenciHariciAlanlarV62
    Private Sub New()
    End Sub

    ''' <summary>
    ''' One external field of the form, built from an OptikFormAlanlari row whose AlanUzunlugu is -1
    ''' or -2.
    ''' </summary>
    Private NotInheritable Class Alan
        Public No As Integer
        Public Ad As String
        ''' <summary>
        ''' Holds that AlanUzunlugu value: -1 takes the value from the external file, -2 from the
        ''' Ogrenciler table.
        ''' </summary>
        Public Kaynak As Integer
    End Class

    ''' <summary>
    ''' Combo box item for a database column: the box shows the localized header, while the raw
    ''' column code is what gets compared, stored and used as a dictionary key.
    ''' </summary>
    Private NotInheritable Class DbSutunSecenek
        Public ReadOnly Kod As String

        Public Sub New(value As String)
            Kod = value
        End Sub

        Public Overrides Function ToString() As String
            Return GenelSinavOgrenciDil.SutunBasligi(Kod)
        End Function
    End Class

    ''' <summary>
    ''' Returns the number of rows written to OgrenciHariciAlanlar, or 0 when the form has no
    ''' external fields. Throws OperationCanceledException if the user cancels either the file
    ''' picker or the mapping dialog.
    ''' </summary>
    Public Shared Function Uygula(con As SQLiteConnection, exam As String, formNo As Integer, owner As IWin32Window) As Integer
        Dim anaDb As String = GenelSinavOptikDbV106.AnaDb
        Dim alanlar As New List(Of Alan)()
        Dim optikKeyAlanlari As New List(Of String)()

        Using optikCon As New SQLiteConnection("Data Source=" & anaDb & ";Version=3;Read Only=True;")
            optikCon.Open()
            Using cmd As New SQLiteCommand("SELECT AlanNo,AlanAdi,AlanUzunlugu FROM OptikFormAlanlari WHERE FormKodu=@form ORDER BY AlanNo", optikCon)
                cmd.Parameters.AddWithValue("@form", formNo.ToString(CultureInfo.InvariantCulture))
                Using r = cmd.ExecuteReader()
                    Do While r.Read()
                        Dim alanNo = Convert.ToInt32(r("AlanNo"))
                        Dim alanAdi = Convert.ToString(r("AlanAdi"))
                        Dim uzunluk = Convert.ToInt32(r("AlanUzunlugu"))
                        If uzunluk > 0 Then
                            ' Only fields with a positive length can be picked as the
                            ' student-number key. Each is labelled by its position among them, so
                            ' the third such field with AlanNo 7 named Numara becomes "ALAN03 - 7
                            ' - Numara". The first six characters of that label are later used as
                            ' the column name in TransferGecici.
                            optikKeyAlanlari.Add("ALAN" & (optikKeyAlanlari.Count + 1).ToString("00", CultureInfo.InvariantCulture) & " - " & alanNo.ToString(CultureInfo.InvariantCulture) & " - " & alanAdi)
                        End If
                        If uzunluk = -1 OrElse uzunluk = -2 Then
                            alanlar.Add(New Alan With {.No = alanNo, .Ad = alanAdi, .Kaynak = uzunluk})
                        End If
                    Loop
                End Using
            End Using
        End Using

        ' Returns before any dialog, database write or preference write when the form has no
        ' external fields.
        If alanlar.Count = 0 Then Return 0
        If optikKeyAlanlari.Count = 0 Then Throw New InvalidDataException("Öğrenci anahtarı için en az bir pozitif uzunluklu optik alan olmalıdır.")

        Dim excel As DataTable = Nothing
        ' The file picker appears only if at least one field reads from the external file, so the
        ' excel table stays Nothing otherwise.
        If alanlar.Exists(Function(a) a.Kaynak = -1) Then
            Using pick As New OpenFileDialog()
                pick.Filter = "Excel ve CSV|*.xlsx;*.xls;*.csv;*.txt|Excel|*.xlsx;*.xls|CSV|*.csv;*.txt"
                pick.Title = "Harici öğrenci veri dosyasını seçin"
                pick.CheckFileExists = True
                If pick.ShowDialog(owner) <> DialogResult.OK Then
                    Throw New OperationCanceledException("Harici veri dosyası seçilmedi.")
                End If
                excel = ExcelOku(pick.FileName)
            End Using
        End If

        Dim dbRows As New List(Of Dictionary(Of String, String))()
        Dim dbColumns As New List(Of String)()
        If alanlar.Exists(Function(a) a.Kaynak = -2) Then
            ' Columns are captured from the reader so the database key and field choices list
            ' exactly what the query returns. Each row becomes a map from column name to trimmed
            ' text, with NULL turned into an empty string.
            Using mc As New SQLiteCommand("SELECT Sec_Kod,Sec_Ad,Sec_Soyad,Sec_AdSoyad,Sec_Grup FROM Ogrenciler", con)
                Using r = mc.ExecuteReader()
                    For i = 0 To r.FieldCount - 1
                        dbColumns.Add(r.GetName(i))
                    Next
                    Do While r.Read()
                        Dim row As New Dictionary(Of String, String)(StringComparer.Ordinal)
                        For Each c In dbColumns
                            row(c) = If(r.IsDBNull(r.GetOrdinal(c)), "", Convert.ToString(r(c)).Trim())
                        Next
                        dbRows.Add(row)
                    Loop
                End Using
            End Using
        End If

        ' Saved preferences supply the initial selection of each combo box. Keys are OPTIK_KEY,
        ' EXCEL_KEY, DB_KEY and FIELD_<AlanNo>_<Kaynak>, so a field remembers a separate column
        ' for each source.
        Dim prefs = ReadPrefs(formNo)
        Dim mapping As New Dictionary(Of Integer, String)()
        Dim optikKeyName As String = ""
        Dim excelKeyName As String = ""
        Dim dbKeyName As String = ""

        Dim optikKeyBox As ComboBox = Nothing
        Dim excelKeyBox As ComboBox = Nothing
        Dim dbKeyBox As ComboBox = Nothing

        Using dlg As New Form()
            dlg.Text = "Harici Alan / Kaynak Sütun Eşleştirmesi"
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.Width = 785
            dlg.Height = 630
            dlg.MinimumSize = New Size(785, 440)
            dlg.Font = New Font("Segoe UI", 10.0F)

            Dim host As New Panel()
            host.Dock = DockStyle.Fill
            host.AutoScroll = True
            Dim buttons As New Panel()
            buttons.Dock = DockStyle.Bottom
            buttons.Height = 60
            dlg.Controls.Add(host)
            dlg.Controls.Add(buttons)

            Dim ok As New Button()
            ok.Text = "Eşleştir ve Devam Et"
            ok.Left = 470
            ok.Top = 10
            ok.Width = 170
            ok.Height = 36
            ok.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' With DialogResult None, clicking OK does not close the form by itself. The click
            ' handler closes it only after every box has a selection.
            ok.DialogResult = DialogResult.None

            Dim cancel As New Button()
            cancel.Text = "Vazgeç"
            cancel.Left = 650
            cancel.Top = 10
            cancel.Width = 95
            cancel.Height = 36
            cancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            cancel.DialogResult = DialogResult.Cancel

            buttons.Controls.Add(ok)
            buttons.Controls.Add(cancel)
            dlg.CancelButton = cancel

            ' Each Pick row is 52 pixels tall; y tracks the next free row, and the final y sizes
            ' the scrollable area.
            Dim y As Integer = 12
            Dim pKeyChoices As New List(Of String)(optikKeyAlanlari)
            optikKeyBox = Pick(host, "TXT içindeki öğrenci numarası alanı", pKeyChoices, If(prefs.ContainsKey("OPTIK_KEY"), prefs("OPTIK_KEY"), ""), y)
            y += 52

            If excel IsNot Nothing Then
                excelKeyBox = Pick(host, "Excel/CSV içindeki öğrenci numarası sütunu", excel.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName), If(prefs.ContainsKey("EXCEL_KEY"), prefs("EXCEL_KEY"), ""), y)
                y += 52
            End If

            If dbColumns.Count > 0 Then
                ' For the database key, Sec_Kod is preselected when nothing was saved.
                dbKeyBox = Pick(host, "Öğrenci numarası hangi alanla eşleşsin?", dbColumns, If(prefs.ContainsKey("DB_KEY"), prefs("DB_KEY"), "Sec_Kod"), y, True)
                y += 52
            End If

            Dim boxes As New Dictionary(Of Integer, ComboBox)()
            For Each alan In alanlar
                ' Kaynak is either -1 or -2 here, so non-database fields always get the external
                ' file's columns. The excel table is present whenever such a field exists.
                Dim sourceValues As IEnumerable(Of String) = If(alan.Kaynak <> -2, excel.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName), dbColumns)
                Dim optionKey = "FIELD_" & alan.No.ToString(CultureInfo.InvariantCulture) & "_" & alan.Kaynak.ToString(CultureInfo.InvariantCulture)
                Dim prev = If(prefs.ContainsKey(optionKey), prefs(optionKey), "")
                Dim b = Pick(host, alan.No.ToString() & " - " & alan.Ad & " (" & If(alan.Kaynak <> -2, "Excel/CSV", "Veritabanı") & ")", sourceValues, prev, y, alan.Kaynak = -2)
                boxes(alan.No) = b
                y += 52
            Next

            Dim note As New Label()
            note.Left = 14
            note.Top = y + 4
            note.Width = 700
            note.Height = 50
            note.Text = "Görünen alan adları seçili dilden alınır. Eşleştirmeler sonraki kullanım için hatırlanır."
            host.Controls.Add(note)
            host.AutoScrollMinSize = New Size(0, y + 70)

            AddHandler ok.Click,
                Sub()
                    If optikKeyBox.SelectedIndex < 0 OrElse
                       (excelKeyBox IsNot Nothing AndAlso excelKeyBox.SelectedIndex < 0) OrElse
                       (dbKeyBox IsNot Nothing AndAlso dbKeyBox.SelectedIndex < 0) OrElse
                       boxes.Values.Any(Function(c) c.SelectedIndex < 0) Then
                        MessageBox.Show(dlg, "Lütfen öğrenci numarası ve her harici alan için kaynak sütunu seçin.", "Eksik eşleştirme", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return
                    End If

                    ' Only the ALANnn prefix is kept for the SQL column, while the full label is
                    ' stored in the preferences so Pick can match it again next time.
                    optikKeyName = Convert.ToString(optikKeyBox.SelectedItem).Substring(0, 6)
                    excelKeyName = If(excelKeyBox Is Nothing, "", Convert.ToString(excelKeyBox?.SelectedItem))
                    ' SecilenKod returns the raw column code, not the localized text shown in the
                    ' box.
                    dbKeyName = SecilenKod(dbKeyBox)
                    prefs("OPTIK_KEY") = Convert.ToString(optikKeyBox.SelectedItem)
                    If excelKeyBox IsNot Nothing Then prefs("EXCEL_KEY") = excelKeyName
                    If dbKeyBox IsNot Nothing Then prefs("DB_KEY") = dbKeyName
                    For Each alan In alanlar
                        Dim selected = SecilenKod(boxes(alan.No))
                        mapping(alan.No) = selected
                        prefs("FIELD_" & alan.No.ToString(CultureInfo.InvariantCulture) & "_" & alan.Kaynak.ToString(CultureInfo.InvariantCulture)) = selected
                    Next

                    dlg.DialogResult = DialogResult.OK
                    dlg.Close()
                End Sub

            ' Closing the dialog any other way than the validated OK path ends the method through
            ' this exception, with nothing written.
            If dlg.ShowDialog(owner) <> DialogResult.OK Then
                Throw New OperationCanceledException("Harici alan eşleştirmesi iptal edildi.")
            End If
        End Using

        ' Blank keys are skipped, so rows without a student number are never matched. A repeated
        ' key aborts the whole run before anything is written.
        Dim excelByKey As New Dictionary(Of String, DataRow)(StringComparer.Ordinal)
        If excel IsNot Nothing Then
            For Each r As DataRow In excel.Rows
                ' Cells that are DBNull (for example, short CSV rows) convert to an empty string
                ' and are skipped as blank keys.
                Dim key = Convert.ToString(r(excelKeyName)).Trim()
                If key = "" Then Continue For
                If excelByKey.ContainsKey(key) Then Throw New InvalidDataException("Harici dosyada aynı öğrenci numarası birden fazla kez var: " & key)
                excelByKey.Add(key, r)
            Next
        End If

        Dim dbByKey As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.Ordinal)
        If dbColumns.Count > 0 Then
            For Each r In dbRows
                ' Database values were trimmed when loaded, so the key is compared as stored.
                Dim key = r(dbKeyName)
                If key = "" Then Continue For
                If dbByKey.ContainsKey(key) Then Throw New InvalidDataException("Ogrenciler tablosunda seçili anahtar sütununda tekrarlanan değer: " & key)
                dbByKey.Add(key, r)
            Next
        End If

        Dim output As New List(Of Tuple(Of Integer, Integer, String, String, Integer))()
        ' Keys are compared exactly and case-sensitively after trimming. A scanned number with no
        ' matching source row still produces output rows with an empty value.
        Using cmd As New SQLiteCommand("SELECT SatirNo," & optikKeyName & " AS No FROM TransferGecici WHERE SinavNo=@exam ORDER BY SatirNo", con)
            cmd.Parameters.AddWithValue("@exam", exam)
            Using r = cmd.ExecuteReader()
                Do While r.Read()
                    Dim satir = Convert.ToInt32(r("SatirNo"))
                    Dim no = Convert.ToString(r("No")).Trim()
                    ' Each scanned row produces one output row per external field; for example, 30
                    ' scanned rows and 2 fields give 60 rows and a return value of 60.
                    For Each alan In alanlar
                        Dim value = ""
                        If alan.Kaynak = -1 Then
                            Dim src As DataRow = Nothing
                            If excelByKey.TryGetValue(no, src) Then value = Convert.ToString(src(mapping(alan.No))).Trim()
                        Else
                            Dim rowByKey As Dictionary(Of String, String) = Nothing
                            If dbByKey.TryGetValue(no, rowByKey) Then value = rowByKey(mapping(alan.No))
                        End If
                        output.Add(Tuple.Create(satir, alan.No, alan.Ad, value, alan.Kaynak))
                    Next
                Loop
            End Using
        End Using

        ' Creating the table, deleting the exam's old rows and inserting the new ones share one
        ' transaction. On any failure the rollback keeps the previous rows for this exam and the
        ' exception propagates, so the preferences are not saved.
        Using tr = con.BeginTransaction()
            Try
                Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS OgrenciHariciAlanlar (SinavNo TEXT NOT NULL,SatirNo INTEGER NOT NULL,AlanNo INTEGER NOT NULL,AlanAdi TEXT NOT NULL,Deger TEXT NOT NULL,Kaynak INTEGER NOT NULL,PRIMARY KEY(SinavNo,SatirNo,AlanNo));", con, tr)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As New SQLiteCommand("DELETE FROM OgrenciHariciAlanlar WHERE SinavNo=@exam", con, tr)
                    cmd.Parameters.AddWithValue("@exam", exam)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As New SQLiteCommand("INSERT INTO OgrenciHariciAlanlar(SinavNo,SatirNo,AlanNo,AlanAdi,Deger,Kaynak) VALUES(@exam,@satir,@alan,@ad,@val,@kaynak)", con, tr)
                    cmd.Parameters.AddWithValue("@exam", exam)
                    ' Parameters are added once with placeholder values and then only their values
                    ' change for each row, so a single command serves every insert.
                    For Each n In New String() {"@satir", "@alan", "@ad", "@val", "@kaynak"}
                        cmd.Parameters.AddWithValue(n, "")
                    Next
                    For Each row As Tuple(Of Integer, Integer, String, String, Integer) In output
                        cmd.Parameters("@satir").Value = row.Item1
                        cmd.Parameters("@alan").Value = row.Item2
                        cmd.Parameters("@ad").Value = row.Item3
                        cmd.Parameters("@val").Value = row.Item4
                        cmd.Parameters("@kaynak").Value = row.Item5
                        cmd.ExecuteNonQuery()
                    Next
                End Using
                tr.Commit()
            Catch
                tr.Rollback()
                Throw
            End Try
        End Using

        ' Preferences are persisted only after the commit succeeds.
        WritePrefs(formNo, prefs)
        Return output.Count
    End Function

    ''' <summary>
    ''' Loads the first sheet of an Excel file, or a whole CSV/TXT file, into a DataTable whose
    ''' first row supplies the column names.
    ''' </summary>
    Private Shared Function ExcelOku(path As String) As DataTable
        Dim ext = IO.Path.GetExtension(path).ToLowerInvariant()
        If ext = ".csv" OrElse ext = ".txt" Then
            Dim t As New DataTable()
            Using p As New TextFieldParser(path, Encoding.UTF8, True)
                p.TextFieldType = FieldType.Delimited
                p.HasFieldsEnclosedInQuotes = True
                Dim line = IO.File.ReadLines(path).FirstOrDefault()
                ' For .txt files the delimiter is a tab. Otherwise it is a semicolon when the
                ' first line contains one, and a comma if not.
                p.SetDelimiters(If(ext = ".txt", vbTab, If(line IsNot Nothing AndAlso line.Contains(";"), ";", ",")))
                If p.EndOfData Then Return t

                Dim headers = p.ReadFields()
                For i = 0 To headers.Length - 1
                    Dim name = headers(i).Trim()
                    ' A blank or repeated header gets a name from its position, so a second "No"
                    ' column at index 3 becomes Kolon3.
                    If name = "" OrElse t.Columns.Contains(name) Then name = "Kolon" & i.ToString()
                    t.Columns.Add(name)
                Next

                Do While Not p.EndOfData
                    Dim row = p.ReadFields()
                    If row Is Nothing Then Continue Do
                    Dim item = t.NewRow()
                    ' Extra fields beyond the header count are dropped, and missing ones stay
                    ' DBNull.
                    For i = 0 To Math.Min(row.Length, t.Columns.Count) - 1
                        item(i) = row(i)
                    Next
                    t.Rows.Add(item)
                Loop
            End Using
            Return t
        End If

        If ext <> ".xlsx" AndAlso ext <> ".xls" Then
            Throw New InvalidDataException("Excel/CSV biçimi desteklenmiyor.")
        End If

        Dim headTemplate = If(ext = ".xls", "Provider=Microsoft.ACE.OLEDB.12.0;", "Provider=Microsoft.ACE.OLEDB.12.0;")
        ' HDR=YES treats the first row as headers. IMEX=1 makes the ACE provider read mixed-type
        ' columns as text.
        Dim extended = If(ext = ".xls", "Excel 8.0;HDR=YES;IMEX=1", "Excel 12.0 Xml;HDR=YES;IMEX=1")
        Using dbCon As New OleDbConnection(headTemplate & "Data Source=" & path & ";Extended Properties='" & extended & "';")
            dbCon.Open()
            Dim tables = dbCon.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)
            If tables Is Nothing Then Throw New InvalidDataException("Excel sayfası bulunamadı.")
            For Each tableRow As DataRow In tables.Rows
                Dim sheet = Convert.ToString(tableRow("TABLE_NAME"))
                ' Worksheets appear in the schema with a trailing $ (or $' when the name is
                ' quoted). Other entries, such as named ranges, are skipped, and the first
                ' worksheet listed is returned.
                If sheet.EndsWith("$", StringComparison.Ordinal) OrElse sheet.EndsWith("$'", StringComparison.Ordinal) Then
                    ' A closing bracket in the sheet name is doubled so it stays inside the
                    ' bracketed identifier.
                    Using da As New OleDbDataAdapter("SELECT * FROM [" & sheet.Replace("]", "]]") & "]", dbCon)
                        Dim t As New DataTable()
                        da.Fill(t)
                        Return t
                    End Using
                End If
            Next
        End Using
        Throw New InvalidDataException("Excel dosyasında çalışma sayfası bulunamadı.")
    End Function

    ''' <summary>
    ''' Each form number gets its own preferences file. The folder is created if it does not exist.
    ''' </summary>
    Private Shared Function ConfigPath(formNo As Integer) As String
        Dim dir = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3")
        IO.Directory.CreateDirectory(dir)
        Return IO.Path.Combine(dir, "HariciAlanEsleme_Form" & formNo.ToString(CultureInfo.InvariantCulture) & ".ini")
    End Function

    ''' <summary>
    ''' A value that is not valid Base64 is read as an empty string instead of failing the load.
    ''' </summary>
    Private Shared Function Decode(raw As String) As String
        Try
            Return Encoding.UTF8.GetString(Convert.FromBase64String(raw))
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Values are stored as Base64 so that = signs and line breaks in column names cannot break the
    ''' one-pair-per-line format.
    ''' </summary>
    Private Shared Function Encode(raw As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(If(raw, "")))
    End Function

    Private Shared Function ReadPrefs(formNo As Integer) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)(StringComparer.Ordinal)
        If IO.File.Exists(ConfigPath(formNo)) Then
            For Each line In IO.File.ReadAllLines(ConfigPath(formNo), Encoding.UTF8)
                ' Splitting at the first = only keeps Base64 padding, as in QQ==, inside the
                ' value. Lines without = are ignored.
                Dim p = line.Split(New Char() {"="c}, 2)
                If p.Length = 2 Then d(p(0)) = Decode(p(1))
            Next
        End If
        Return d
    End Function

    Private Shared Sub WritePrefs(formNo As Integer, prefs As Dictionary(Of String, String))
        Dim l As New List(Of String)()
        For Each kvp In prefs
            l.Add(kvp.Key & "=" & Encode(kvp.Value))
        Next
        Dim path = ConfigPath(formNo)
        ' The new content is written to a .tmp file first, so the existing file is replaced only
        ' after the full write has succeeded.
        IO.File.WriteAllLines(path & ".tmp", l.ToArray(), Encoding.UTF8)
        If IO.File.Exists(path) Then IO.File.Delete(path)
        IO.File.Move(path & ".tmp", path)
    End Sub

    Private Shared Function SecilenKod(cb As ComboBox) As String
        ' Returns an empty string for a missing box or no selection; database boxes give the raw
        ' code, and other boxes give the shown text.
        If cb Is Nothing OrElse cb.SelectedItem Is Nothing Then Return ""
        Dim s = TryCast(cb.SelectedItem, DbSutunSecenek)
        Return If(s IsNot Nothing, s.Kod, Convert.ToString(cb.SelectedItem))
    End Function

    ''' <summary>
    ''' Adds a label and a read-only drop-down at the given top offset. When dbChoices is set, items
    ''' are wrapped so they show localized headers but still match by code.
    ''' </summary>
    Private Shared Function Pick(parent As Control, caption As String, choices As IEnumerable(Of String), previous As String, top As Integer, Optional dbChoices As Boolean = False) As ComboBox
        Dim l As New Label()
        l.Left = 12
        l.Top = top + 4
        l.Width = 345
        l.Height = 38
        l.Text = caption
        l.AutoEllipsis = True

        Dim c As New ComboBox()
        c.Left = 364
        c.Top = top
        c.Width = 350
        c.DropDownStyle = ComboBoxStyle.DropDownList
        c.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        For Each item In choices
            If dbChoices Then
                c.Items.Add(New DbSutunSecenek(item))
            Else
                c.Items.Add(item)
            End If
        Next

        parent.Controls.Add(l)
        parent.Controls.Add(c)

        ' The previous value is matched by exact ordinal comparison on the code or text. If it is
        ' no longer among the choices, the box stays unselected and the OK check makes the user
        ' choose.
        If previous <> "" Then
            For i = 0 To c.Items.Count - 1
                Dim s = TryCast(c.Items(i), DbSutunSecenek)
                If String.Equals(If(s IsNot Nothing, s.Kod, Convert.ToString(c.Items(i))), previous, StringComparison.Ordinal) Then
                    c.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        Return c
    End Function

End Class
