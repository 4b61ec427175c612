' Reads archived legacy optical-form definitions from the SQLite database and writes forms
' numbered 1 to 5 into the form and form-field tables. ReadForms checks the archive and builds
' each form as 25 name/length pairs. Onizleme only reads and reports them. Uygula first copies the
' whole database to a backup file, then upserts everything in one transaction. Both entry points
' call ReadForms first, so a bad archive throws before any backup or write.
Option Strict On
Option Explicit On

Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Text

Public NotInheritable Class GenelSinavKod001V107
    Private Sub New()
    End Sub

    ''' <summary>
    ''' One archived form: its number plus exactly 25 (name, length) pairs in field order, with
    ''' field 1 at index 0.
    ''' </summary>
    Private NotInheritable Class LegacyForm
        Public Property Id As Integer
        Public Property Fields As List(Of KeyValuePair(Of String, Integer))
    End Class

    Private Shared Function ReadForms(cn As SQLiteConnection) As List(Of LegacyForm)
        ' Without the cell table there is nothing to read, so this stops early and tells the user
        ' to run the archive import first.
        Using check As New SQLiteCommand("SELECT COUNT(*) FROM sqlite_master WHERE type='table' AND name='EskiKodArsivHucre'", cn)
            If Convert.ToInt32(check.ExecuteScalar(), CultureInfo.InvariantCulture) = 0 Then _
                Throw New InvalidDataException("Kod_001 arsivi bulunamadi. Once Kod_001-004 Aktar yapin.")
        End Using

        Dim sourceFile As String = Nothing
        ' Cells from only one source file are used, even if the archive holds several for this
        ' table.
        Using q As New SQLiteCommand("SELECT KaynakDosya FROM EskiKodArsivSatir WHERE TabloAdi='Kod_001' GROUP BY KaynakDosya LIMIT 1", cn)
            Dim o = q.ExecuteScalar()
            If o IsNot Nothing AndAlso Not Convert.IsDBNull(o) Then sourceFile = Convert.ToString(o, CultureInfo.InvariantCulture)
        End Using
        If String.IsNullOrWhiteSpace(sourceFile) Then Throw New InvalidDataException("Arsivde Kod_001 kaydi bulunmadi.")

        ' Keyed by archive row number so forms come out in row order; each inner map goes from
        ' column index to cell text.
        Dim rows As New SortedDictionary(Of Integer, Dictionary(Of Integer, String))
        Using q As New SQLiteCommand("SELECT SatirNo,SutunSira,BosMu,Deger FROM EskiKodArsivHucre WHERE TabloAdi='Kod_001' AND KaynakDosya=@p ORDER BY SatirNo,SutunSira", cn)
            q.Parameters.AddWithValue("@p", sourceFile)
            Using r = q.ExecuteReader()
                Do While r.Read()
                    Dim sn = r.GetInt32(0), sq = r.GetInt32(1)
                    If Not rows.ContainsKey(sn) Then rows.Add(sn, New Dictionary(Of Integer, String))
                    ' A cell marked empty (nonzero BosMu) or holding NULL becomes "", so blank and
                    ' absent cells look the same to Cell.
                    rows(sn)(sq) = If(r.GetInt32(2) = 0 AndAlso Not r.IsDBNull(3), r.GetString(3), "")
                Loop
            End Using
        End Using

        Dim forms As New List(Of LegacyForm)
        Dim ids As New HashSet(Of Integer)
        For Each row In rows
            ' Column 0 holds the form number; rows where it is not an integer from 1 to 5 (such as
            ' header rows) are skipped silently, but a repeated number throws.
            Dim rawId = Cell(row.Value, 0).Trim()
            Dim formId As Integer
            If Not Integer.TryParse(rawId, NumberStyles.Integer, CultureInfo.InvariantCulture, formId) Then Continue For
            If formId < 1 OrElse formId > 5 Then Continue For
            If Not ids.Add(formId) Then Throw New InvalidDataException("Kod_001: " & formId.ToString() & " numarali form birden fazla kez bulunuyor.")

            Dim f As New LegacyForm() With {.Id = formId, .Fields = New List(Of KeyValuePair(Of String, Integer))}
            ' Field i takes its name from column 2i-1 and its length from column 2i, so field 1
            ' uses columns 1 and 2 and field 25 uses columns 49 and 50. An empty length cell means
            ' 0, and names are kept untrimmed.
            For i As Integer = 1 To 25
                Dim name = Cell(row.Value, 2 * i - 1)
                Dim rawLen = Cell(row.Value, 2 * i).Trim()
                Dim len As Integer = 0
                If rawLen <> "" AndAlso Not Integer.TryParse(rawLen, NumberStyles.Integer, CultureInfo.InvariantCulture, len) Then _
                    Throw New InvalidDataException("Form " & formId.ToString() & " alan " & i.ToString() & " uzunlugu gecersiz: " & rawLen)
                If len < -2 OrElse len > 500 Then _
                    Throw New InvalidDataException("Form " & formId.ToString() & " alan " & i.ToString() & " uzunlugu -2..500 disinda.")
                f.Fields.Add(New KeyValuePair(Of String, Integer)(name, len))
            Next
            forms.Add(f)
        Next
        ' Throwing here means callers never go on to preview or apply an empty set.
        If forms.Count = 0 Then Throw New InvalidDataException("Kod_001 arsivinde 1..5 arasi optik form bulunamadi.")
        Return forms
    End Function

    ''' <summary>
    ''' Returns "" for a missing column or a null value, so callers can Trim and compare without
    ''' null checks.
    ''' </summary>
    Private Shared Function Cell(values As Dictionary(Of Integer, String), col As Integer) As String
        Dim v As String = Nothing
        If values.TryGetValue(col, v) Then Return If(v, "")
        Return ""
    End Function

    ''' <summary>
    ''' Opens read-only. A field counts as active when its length is nonzero, so negative lengths
    ''' count too: lengths 10, 0, -1 with the rest 0 give 2 active fields.
    ''' </summary>
    Public Shared Function Onizleme() As String
        Using cn As New SQLiteConnection("Data Source=" & GenelSinavDillerV97.DbYolu & ";Version=3;Read Only=True;")
            cn.Open()
            Dim forms = ReadForms(cn)
            Dim s As New StringBuilder("Kod_001 aktarim onizlemesi" & Environment.NewLine)
            For Each f In forms
                Dim active = 0
                For Each field In f.Fields
                    If field.Value <> 0 Then active += 1
                Next
                s.AppendLine("Form " & f.Id.ToString() & ": 25 alan, " & active.ToString() & " aktif alan")
            Next
            s.AppendLine("Yalniz bu formlar guncellenecek. Diger formlar korunacak.")
            s.AppendLine("Kod_003 ve EkTanim degerleri degistirilmeyecek.")
            Return s.ToString()
        End Using
    End Function

    Public Shared Function Uygula() As String
        Dim dbPath = GenelSinavDillerV97.DbYolu
        ' Checked first because a SQLite connection to a missing path would create a new empty
        ' database instead of failing.
        If Not File.Exists(dbPath) Then Throw New FileNotFoundException("Ana SQLite veritabani bulunamadi.", dbPath)

        Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
            cn.Open()
            Dim forms = ReadForms(cn)

            ' The backup name is stamped to the second; if that file already exists, a GUID name
            ' is used instead.
            Dim backupPath = dbPath & ".kod001-oncesi-" & DateTime.Now.ToString("yyyyMMdd-HHmmss", CultureInfo.InvariantCulture) & ".bak"
            If File.Exists(backupPath) Then backupPath = dbPath & ".kod001-oncesi-" & Guid.NewGuid().ToString("N") & ".bak"
            Using backup As New SQLiteConnection("Data Source=" & backupPath & ";Version=3;")
                backup.Open()
                ' A page count of -1 copies the whole main database in one step, so the backup
                ' holds the state before import.
                cn.BackupDatabase(backup, "main", "main", -1, Nothing, 0)
            End Using

            Using tr = cn.BeginTransaction()
                Try
                    ' Creates both tables only when they are absent; the AlanNo CHECK matches the
                    ' fixed 25 fields per form.
                    Using q As New SQLiteCommand("CREATE TABLE IF NOT EXISTS OptikFormlar (FormKodu TEXT PRIMARY KEY NOT NULL, FormAdi TEXT NOT NULL, OzelAlanNo INTEGER NOT NULL DEFAULT 0 CHECK(OzelAlanNo BETWEEN 0 AND 25));" & _
                        "CREATE TABLE IF NOT EXISTS OptikFormAlanlari (FormKodu TEXT NOT NULL, AlanNo INTEGER NOT NULL CHECK(AlanNo BETWEEN 1 AND 25), AlanAdi TEXT NOT NULL, AlanUzunlugu INTEGER NOT NULL, EkTanim TEXT NOT NULL DEFAULT '0', PRIMARY KEY(FormKodu,AlanNo), FOREIGN KEY(FormKodu) REFERENCES OptikFormlar(FormKodu));", cn, tr)
                        q.ExecuteNonQuery()
                    End Using

                    For Each f In forms
                        Dim key = f.Id.ToString(CultureInfo.InvariantCulture)
                        ' OR IGNORE leaves an existing form row unchanged, including its name and
                        ' OzelAlanNo; only new forms get "FORM n" and 0.
                        Using q As New SQLiteCommand("INSERT OR IGNORE INTO OptikFormlar(FormKodu,FormAdi,OzelAlanNo) VALUES(@k,@a,0)", cn, tr)
                            q.Parameters.AddWithValue("@k", key)
                            q.Parameters.AddWithValue("@a", "FORM " & key)
                            q.ExecuteNonQuery()
                        End Using
                        For i As Integer = 1 To 25
                            Dim f2 = f.Fields(i - 1)
                            ' On conflict only the name and length change, so EkTanim keeps its
                            ' value on existing rows and gets '0' only on new ones; forms missing
                            ' from the archive are never touched.
                            Using q As New SQLiteCommand("INSERT INTO OptikFormAlanlari(FormKodu,AlanNo,AlanAdi,AlanUzunlugu,EkTanim) VALUES(@k,@n,@a,@u,'0') ON CONFLICT(FormKodu,AlanNo) DO UPDATE SET AlanAdi=excluded.AlanAdi,AlanUzunlugu=excluded.AlanUzunlugu", cn, tr)
                                q.Parameters.AddWithValue("@k", key)
                                q.Parameters.AddWithValue("@n", i)
                                q.Parameters.AddWithValue("@a", f2.Key)
                                q.Parameters.AddWithValue("@u", f2.Value)
                                q.ExecuteNonQuery()
                            End Using
                        Next
                    Next
                    tr.Commit()
                Catch
                    ' Any failure undoes every insert and update from this run and rethrows; the
                    ' backup file is already written and stays on disk.
                    tr.Rollback()
                    Throw
                End Try
            End Using

            Return forms.Count.ToString(CultureInfo.InvariantCulture) & " optik form ana SQLite veritabanina uygulandi." & Environment.NewLine & _
                   "Yedek: " & backupPath & Environment.NewLine & _
                   "Kod_003 baglantilari ve EkTanim degerleri korunmustur."
        End Using
    End Function
End Class
