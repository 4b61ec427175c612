' Copies data from Access databases, read through DAO, into the application's SQLite database,
' each import running inside one SQLite transaction so that a failure leaves the SQLite data
' unchanged. GenelSinavEskiKodArsiviV103 takes only the newest of the chosen files and archives
' tables Kod_001 to Kod_004 cell by cell into two generic tables, after clearing the whole
' archive. GenelSinavEskiVtV101 walks every given file in order, adding students it has not seen
' and replacing tables Kod_101 to Kod_104 with the contents of the last file whose copy of each
' table has codes. Both classes open each Access file read-only and close every DAO recordset and
' database in Finally blocks, even when a step throws.
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Microsoft.Office.Interop.Access
Imports Microsoft.Office.Interop.Access.Dao

Public NotInheritable Class GenelSinavEskiKodArsiviV103
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns a readable report; it throws before touching SQLite if no usable path is given or if
    ''' a listed file does not exist.
    ''' </summary>
    Public Shared Function Aktar(dosyalar As IEnumerable(Of String)) As String
        Dim secilenDosyalar As New List(Of String)()
        For Each kaynak As String In dosyalar
            ' Blank entries are skipped, and paths are made full and compared case-insensitively,
            ' so the same file listed twice in different forms is counted once.
            If Not String.IsNullOrWhiteSpace(kaynak) Then
                If Not File.Exists(kaynak) Then Throw New FileNotFoundException("Kaynak dosya bulunamadi", kaynak)
                Dim yol As String = Path.GetFullPath(kaynak)
                If Not secilenDosyalar.Exists(Function(x) String.Equals(x, yol, StringComparison.OrdinalIgnoreCase)) Then secilenDosyalar.Add(yol)
            End If
        Next
        If secilenDosyalar.Count = 0 Then Throw New InvalidOperationException("Aktarilacak ACCDB dosyasi secilmedi.")
        ' Sorts newest creation time first, with ties broken by path, so index 0 is the single
        ' source used. For example, files created at 10:00 and 12:00 UTC put the 12:00 file first.
        secilenDosyalar.Sort(Function(a As String, b As String)
                                 Dim fark As Integer = Date.Compare(File.GetCreationTimeUtc(b), File.GetCreationTimeUtc(a))
                                 If fark <> 0 Then Return fark
                                 Return String.Compare(a, b, StringComparison.OrdinalIgnoreCase)
                             End Function)
        Dim kaynakDosya As String = secilenDosyalar(0)
        ' Local creation time is read here only for display in the report; the sort above used UTC
        ' times.
        Dim kaynakTarih As Date = File.GetCreationTime(kaynakDosya)
        Dim rapor As New StringBuilder(), toplam As Integer = 0
        Using cn As New SQLiteConnection("Data Source=" & GenelSinavDillerV97.DbYolu & ";Version=3;")
            cn.Open()
            Using tr As SQLiteTransaction = cn.BeginTransaction()
                Try
                    Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS EskiKodArsivSatir (KaynakDosya TEXT NOT NULL, TabloAdi TEXT NOT NULL, SatirNo INTEGER NOT NULL, PRIMARY KEY(KaynakDosya,TabloAdi,SatirNo));CREATE TABLE IF NOT EXISTS EskiKodArsivHucre (KaynakDosya TEXT NOT NULL, TabloAdi TEXT NOT NULL, SatirNo INTEGER NOT NULL, SutunSira INTEGER NOT NULL, SutunAdi TEXT NOT NULL, VeriTuru INTEGER NOT NULL, BosMu INTEGER NOT NULL, Deger TEXT, PRIMARY KEY(KaynakDosya,TabloAdi,SatirNo,SutunSira));", cn, tr)
                        cmd.ExecuteNonQuery()
                    End Using
                    ' Clears the entire archive, not just rows from this source, so after a commit
                    ' it holds only the chosen file's data.
                    Using cmd As New SQLiteCommand("DELETE FROM EskiKodArsivHucre;DELETE FROM EskiKodArsivSatir;", cn, tr)
                        cmd.ExecuteNonQuery()
                    End Using
                    Dim db As Database = Nothing
                    Try
                        ' The DAO arguments open the file non-exclusively and read-only.
                        db = New DBEngine().OpenDatabase(kaynakDosya, False, True)
                        For sira As Integer = 1 To 4
                            ' Table names are padded to three digits, so 1 gives Kod_001 and 4
                            ' gives Kod_004.
                            Dim tabloAdi As String = "Kod_" & sira.ToString("000", CultureInfo.InvariantCulture)
                            ' A missing table is reported but does not fail the import; the other
                            ' tables still transfer.
                            If Not HasTable(db, tabloAdi) Then
                                rapor.AppendLine(tabloAdi & ": Kaynak dosyada yok, aktarilmadi.")
                            Else
                                Dim adet As Integer = TransferTable(db, cn, tr, kaynakDosya, tabloAdi)
                                toplam += adet
                                rapor.AppendLine(tabloAdi & ": " & adet.ToString() & " satir")
                            End If
                        Next
                    Finally
                        If db IsNot Nothing Then db.Close()
                    End Try
                    ' Committed only after the DAO database is closed and every table has
                    ' transferred; any exception rolls back the clearing and all inserts.
                    tr.Commit()
                Catch
                    tr.Rollback()
                    Throw
                End Try
            End Using
        End Using
        Return "Kod_001-004 tek kaynak aktarimi tamamlandi." & Environment.NewLine & "Secilen kaynak: " & Path.GetFileName(kaynakDosya) & Environment.NewLine & "Dosya olusturma: " & kaynakTarih.ToString("dd.MM.yyyy HH:mm", CultureInfo.CurrentCulture) & Environment.NewLine & "Secili dosya sayisi: " & secilenDosyalar.Count.ToString() & "; kullanilan: 1" & Environment.NewLine & "Toplam " & toplam.ToString() & " satir." & Environment.NewLine & rapor.ToString() & "Canli optik form ve liste tanimlari degistirilmedi."
    End Function

    ''' <summary>
    ''' Scans TableDefs linearly with a case-insensitive name match, so the Access table need not
    ''' match the casing used here.
    ''' </summary>
    Private Shared Function HasTable(db As Database, tableName As String) As Boolean
        For i As Integer = 0 To db.TableDefs.Count - 1
            If String.Equals(Convert.ToString(db.TableDefs(i).Name), tableName, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Writes one EskiKodArsivSatir row per source record and one EskiKodArsivHucre row per field
    ''' of that record, returning the number of records copied. Rows are numbered from 1 in
    ''' recordset read order, and cells are numbered from 0 in field order.
    ''' </summary>
    Private Shared Function TransferTable(db As Database, cn As SQLiteConnection, tr As SQLiteTransaction, source As String, tableName As String) As Integer
        ' Removes earlier rows for this file and table so a rerun cannot collide with the
        ' composite primary keys.
        Using cmd As New SQLiteCommand("DELETE FROM EskiKodArsivHucre WHERE KaynakDosya=@p AND TabloAdi=@t;DELETE FROM EskiKodArsivSatir WHERE KaynakDosya=@p AND TabloAdi=@t;", cn, tr)
            cmd.Parameters.AddWithValue("@p", Path.GetFullPath(source))
            cmd.Parameters.AddWithValue("@t", tableName)
            cmd.ExecuteNonQuery()
        End Using
        Dim rs As Recordset = Nothing, toplam As Integer = 0
        Try
            ' The table name goes between brackets in the SQL text; it comes from the fixed Kod_
            ' names built by the caller.
            rs = db.OpenRecordset("SELECT * FROM [" & tableName & "]")
            Using rowCmd As New SQLiteCommand("INSERT INTO EskiKodArsivSatir(KaynakDosya,TabloAdi,SatirNo) VALUES(@p,@t,@r)", cn, tr)
                Using fieldCmd As New SQLiteCommand("INSERT INTO EskiKodArsivHucre(KaynakDosya,TabloAdi,SatirNo,SutunSira,SutunAdi,VeriTuru,BosMu,Deger) VALUES(@p,@t,@r,@i,@n,@v,@b,@d)", cn, tr)
                    ' Both commands are prepared once with typed parameters and only their values
                    ' change per row, avoiding a new command for each record or cell.
                    rowCmd.Parameters.Add("@p", System.Data.DbType.String)
                    rowCmd.Parameters.Add("@t", System.Data.DbType.String)
                    rowCmd.Parameters.Add("@r", System.Data.DbType.Int32)
                    For Each parametreAdi As String In {"@p", "@t", "@n", "@d"}
                        fieldCmd.Parameters.Add(parametreAdi, System.Data.DbType.String)
                    Next
                    For Each parametreAdi As String In {"@r", "@i", "@v", "@b"}
                        fieldCmd.Parameters.Add(parametreAdi, System.Data.DbType.Int32)
                    Next
                    Do While Not rs.EOF
                        toplam += 1
                        rowCmd.Parameters("@p").Value = Path.GetFullPath(source)
                        rowCmd.Parameters("@t").Value = tableName
                        rowCmd.Parameters("@r").Value = toplam
                        rowCmd.ExecuteNonQuery()

                        For fieldIndex As Integer = 0 To rs.Fields.Count - 1
                            Dim recordsetField As Field = rs.Fields(fieldIndex)
                            Dim rawValue As Object = recordsetField.Value
                            ' Null is taken to mean either a DBNull value or Nothing from the
                            ' field.
                            Dim isNull As Boolean = rawValue Is Nothing OrElse Convert.IsDBNull(rawValue)
                            Dim valueText As String = Nothing
                            If Not isNull Then
                                ' Every value is stored as text: byte arrays become Base64, dates
                                ' use the round-trip "o" format, and anything else is converted
                                ' with the invariant culture, so numbers use a dot as the decimal
                                ' separator whatever the machine's locale.
                                If TypeOf rawValue Is Byte() Then
                                    valueText = Convert.ToBase64String(DirectCast(rawValue, Byte()))
                                ElseIf TypeOf rawValue Is Date Then
                                    valueText = DirectCast(rawValue, Date).ToString("o", CultureInfo.InvariantCulture)
                                Else
                                    valueText = Convert.ToString(rawValue, CultureInfo.InvariantCulture)
                                End If
                            End If

                            fieldCmd.Parameters("@p").Value = Path.GetFullPath(source)
                            fieldCmd.Parameters("@t").Value = tableName
                            fieldCmd.Parameters("@r").Value = toplam
                            fieldCmd.Parameters("@i").Value = fieldIndex
                            fieldCmd.Parameters("@n").Value = Convert.ToString(recordsetField.Name)
                            ' The DAO field type code is stored as an integer alongside the text,
                            ' so the original type is known when the text is read back.
                            fieldCmd.Parameters("@v").Value = Convert.ToInt32(recordsetField.Type)
                            ' BosMu records null separately from the text, so a null value and an
                            ' empty string remain distinguishable in the archive.
                            fieldCmd.Parameters("@b").Value = If(isNull, 1, 0)
                            fieldCmd.Parameters("@d").Value = If(isNull, DirectCast(DBNull.Value, Object), valueText)
                            fieldCmd.ExecuteNonQuery()
                        Next

                        rs.MoveNext()
                    Loop
                End Using
            End Using
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
        Return toplam
    End Function

End Class

''' <summary>
''' Merges students and code tables from several Access files into fixed SQLite tables.
''' </summary>
Public NotInheritable Class GenelSinavEskiVtV101
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Files are processed in the order given. A missing file or a missing expected column throws
    ''' and rolls back the work from all files, including the ones processed earlier.
    ''' </summary>
    Public Shared Function OrtakTablolariAktar(dosyalar As IEnumerable(Of String)) As String
        Dim rapor As New StringBuilder()
        Dim yeniOgrenci As Integer = 0
        Dim kodKaynaklari As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Using cn As New SQLiteConnection("Data Source=" & GenelSinavDillerV97.DbYolu & ";Version=3;")
            cn.Open()
            Using tr As SQLiteTransaction = cn.BeginTransaction()
                Try
                    Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS Ogrenciler (Sec_Kod TEXT NOT NULL PRIMARY KEY, Sec_Ad TEXT, Sec_Soyad TEXT, Sec_AdSoyad TEXT, Sec_Grup TEXT)", cn, tr)
                        cmd.ExecuteNonQuery()
                    End Using
                    For i As Integer = 101 To 104
                        ' Sec_Kod uses binary collation, matching the ordinal comparison
                        ' ReplaceCodes uses when it gathers codes, so codes differing only by case
                        ' stay distinct.
                        Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS Kod_" & i.ToString() & " (Sec_Kod TEXT PRIMARY KEY COLLATE BINARY NOT NULL, Sec_Ad TEXT NOT NULL DEFAULT '')", cn, tr)
                            cmd.ExecuteNonQuery()
                        End Using
                    Next

                    For Each kaynak As String In dosyalar
                        Dim db As Dao.Database = Nothing
                        Try
                            If Not File.Exists(kaynak) Then Throw New FileNotFoundException("Access dosyasi yok", kaynak)
                            db = New Dao.DBEngine().OpenDatabase(kaynak, False, True)
                            Dim dosyaYeniOgrenci As Integer = 0
                            dosyaYeniOgrenci += ImportStudents(db, cn, tr)
                            rapor.AppendLine(IO.Path.GetFileName(kaynak) & " : " & dosyaYeniOgrenci.ToString() & " yeni ogrenci")
                            yeniOgrenci += dosyaYeniOgrenci
                            For i As Integer = 101 To 104
                                Dim tableName As String = "Kod_" & i.ToString()
                                ' A result of -1 means the file lacks the table or it holds no
                                ' usable codes; the SQLite table is then left as the previous file
                                ' set it. Because a later file with data replaces the whole table,
                                ' the last file with data for a table decides its contents.
                                Dim importedCount As Integer = ReplaceCodes(db, cn, tr, tableName)
                                If importedCount >= 0 Then
                                    kodKaynaklari(tableName) = IO.Path.GetFileName(kaynak)
                                    rapor.AppendLine("    " & tableName & " : " & importedCount.ToString() & " kod, kaynak: " & IO.Path.GetFileName(kaynak))
                                End If
                            Next
                        Finally
                            If db IsNot Nothing Then db.Close()
                        End Try
                    Next
                    tr.Commit()
                Catch
                    tr.Rollback()
                    Throw
                End Try
            End Using
        End Using

        Dim sonuc As New StringBuilder()
        sonuc.AppendLine("Aktarim tamamlandi. Yeni ogrenci: " & yeniOgrenci.ToString())
        sonuc.AppendLine("Kod tablolari: son dolu kaynak kazanir. Dosya sirasi ekrandaki siradir.")
        sonuc.Append(rapor.ToString())
        Return sonuc.ToString()
    End Function

    Private Shared Function HasTable(db As Dao.Database, tableName As String) As Boolean
        For i As Integer = 0 To db.TableDefs.Count - 1
            If String.Equals(Convert.ToString(db.TableDefs(i).Name), tableName, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns an empty string for null values. DAO reports an unknown field name as a
    ''' COMException, which is rethrown as InvalidDataException naming the field.
    ''' </summary>
    Private Shared Function FieldValue(rs As Dao.Recordset, name As String) As String
        Try
            Dim value As Object = rs.Fields(name).Value
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        Catch ex As Runtime.InteropServices.COMException
            Throw New InvalidDataException("Eski tabloda beklenen alan bulunamadi: " & name, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the count of students actually added. INSERT OR IGNORE affects 0 rows when Sec_Kod
    ''' already exists, so a student already present keeps its existing name and group, and
    ''' duplicates within one file are counted once.
    ''' </summary>
    Private Shared Function ImportStudents(db As Dao.Database, cn As SQLiteConnection, tr As SQLiteTransaction) As Integer
        If Not HasTable(db, "Ogrenciler") Then Return 0
        Dim rs As Dao.Recordset = Nothing
        Dim sayi As Integer = 0
        Try
            rs = db.OpenRecordset("SELECT * FROM [Ogrenciler]")
            Using cmd As New SQLiteCommand("INSERT OR IGNORE INTO Ogrenciler (Sec_Kod,Sec_Ad,Sec_Soyad,Sec_AdSoyad,Sec_Grup) VALUES (@k,@a,@s,@t,@g)", cn, tr)
                cmd.Parameters.Add("@k", System.Data.DbType.String)
                cmd.Parameters.Add("@a", System.Data.DbType.String)
                cmd.Parameters.Add("@s", System.Data.DbType.String)
                cmd.Parameters.Add("@t", System.Data.DbType.String)
                cmd.Parameters.Add("@g", System.Data.DbType.String)
                Do While Not rs.EOF
                    Dim kod As String = FieldValue(rs, "Sec_Kod")
                    ' Rows with an empty or null code are skipped because Sec_Kod is the primary
                    ' key.
                    If kod.Length > 0 Then
                        cmd.Parameters("@k").Value = kod
                        cmd.Parameters("@a").Value = FieldValue(rs, "Sec_Ad")
                        cmd.Parameters("@s").Value = FieldValue(rs, "Sec_Soyad")
                        cmd.Parameters("@t").Value = FieldValue(rs, "Sec_AdSoyad")
                        cmd.Parameters("@g").Value = FieldValue(rs, "Sec_Grup")
                        sayi += cmd.ExecuteNonQuery()
                    End If
                    rs.MoveNext()
                Loop
            End Using
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
        Return sayi
    End Function

    ''' <summary>
    ''' All codes are read into memory before the SQLite table is touched, so a failure while
    ''' reading cannot leave the table half cleared.
    ''' </summary>
    Private Shared Function ReplaceCodes(db As Dao.Database, cn As SQLiteConnection, tr As SQLiteTransaction, tableName As String) As Integer
        If Not HasTable(db, tableName) Then Return -1
        Dim rs As Dao.Recordset = Nothing
        Dim values As New Dictionary(Of String, String)(StringComparer.Ordinal)
        Try
            rs = db.OpenRecordset("SELECT * FROM [" & tableName & "]")
            Do While Not rs.EOF
                Dim kod As String = FieldValue(rs, "Sec_Kod")
                ' A code repeated in the source keeps its last Sec_Ad. For example, rows A1/"x"
                ' then A1/"y" insert A1 once with "y".
                If kod.Length > 0 Then values(kod) = FieldValue(rs, "Sec_Ad")
                rs.MoveNext()
            Loop
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
        ' An empty source table counts as absent, so it never wipes codes loaded from an earlier
        ' file.
        If values.Count = 0 Then Return -1
        ' The whole table is emptied and refilled, so codes present only in earlier files are
        ' dropped.
        Using cmd As New SQLiteCommand("DELETE FROM [" & tableName & "]", cn, tr)
            cmd.ExecuteNonQuery()
        End Using
        Using cmd As New SQLiteCommand("INSERT INTO [" & tableName & "] (Sec_Kod,Sec_Ad) VALUES (@k,@a)", cn, tr)
            cmd.Parameters.Add("@k", System.Data.DbType.String)
            cmd.Parameters.Add("@a", System.Data.DbType.String)
            For Each item As KeyValuePair(Of String, String) In values
                cmd.Parameters("@k").Value = item.Key
                cmd.Parameters("@a").Value = item.Value
                cmd.ExecuteNonQuery()
            Next
        End Using
        Return values.Count
    End Function
End Class
