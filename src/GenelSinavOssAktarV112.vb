' Imports exam result tables from Access files, read through DAO, into a SQLite database under
' local application data, using one SQLite transaction per call. Aktar normalizes the paths and
' ensures the schema. It then opens each file read-only, picks tables named "oss" plus four
' digits, and for each table writes a Sinavlar row, placeholder course rows, one result row per
' record, every raw field value, and per-course rows. _EskiSinavKaynaklari maps each (file, table)
' pair to an exam number, so importing the same table again reuses that number. Any exception
' escapes before Commit, so nothing from that call is kept. The return value is a text summary.
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Office.Interop.Access.Dao

Public NotInheritable Class GenelSinavOssAktarV112
    Private Sub New() : End Sub

    ''' <summary>
    ''' The database is never created here; Aktar fails if this file is missing.
    ''' </summary>
    Private Shared Function DbFile() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                            "GenelSinav3", "SQLiteV4", "sinav.db")
    End Function

    ''' <summary>
    ''' The name must be exactly seven characters, "oss" in any case, then four digits: "OSS2019"
    ''' matches, "oss19" and "oss2019a" do not.
    ''' </summary>
    Private Shared Function IsExamTable(name As String) As Boolean
        Return name IsNot Nothing AndAlso name.Length = 7 AndAlso
               name.StartsWith("oss", StringComparison.OrdinalIgnoreCase) AndAlso
               name.Substring(3).All(Function(ch As Char) Char.IsDigit(ch))
    End Function

    Private Shared Function Sql(c As SQLiteConnection, tr As SQLiteTransaction, statement As String, ParamArray items() As Object) As Integer
        Using q As New SQLiteCommand(statement, c, tr)
            For i = 0 To items.Length - 1
                q.Parameters.AddWithValue("@p" & i.ToString(CultureInfo.InvariantCulture), If(items(i), DBNull.Value))
            Next
            Return q.ExecuteNonQuery()
        End Using
    End Function

    Private Shared Function Scalar(c As SQLiteConnection, tr As SQLiteTransaction, statement As String, ParamArray items() As Object) As Object
        Using q As New SQLiteCommand(statement, c, tr)
            For i = 0 To items.Length - 1
                q.Parameters.AddWithValue("@p" & i.ToString(CultureInfo.InvariantCulture), If(items(i), DBNull.Value))
            Next
            Return q.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' A missing column raises a COMException or ArgumentException from DAO, which is turned into
    ''' DBNull like a null value. Callers can therefore ask for optional columns such as "OgrCev7"
    ''' without checking first.
    ''' </summary>
    Private Shared Function GetValue(rs As Recordset, name As String) As Object
        Try
            Dim current = rs.Fields(name).Value
            If current Is Nothing OrElse Convert.IsDBNull(current) Then Return DBNull.Value
            Return current
        Catch ex As COMException
            Return DBNull.Value
        Catch ex As ArgumentException
            Return DBNull.Value
        End Try
    End Function

    ''' <summary>
    ''' Null becomes an empty string, byte arrays become Base64, and everything else is formatted in
    ''' the invariant culture.
    ''' </summary>
    Private Shared Function AsText(v As Object) As String
        If v Is Nothing OrElse Convert.IsDBNull(v) Then Return ""
        If TypeOf v Is Byte() Then Return Convert.ToBase64String(DirectCast(v, Byte()))
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The invariant culture is tried first, then Turkish. "12.5" parses directly, while "12,5"
    ''' fails invariantly because Float allows no group separator, then gives 12.5 under tr-TR. Text
    ''' that parses under neither becomes NULL.
    ''' </summary>
    Private Shared Function AsNum(v As Object) As Object
        If v Is Nothing OrElse Convert.IsDBNull(v) Then Return DBNull.Value
        Dim d As Double
        If Double.TryParse(AsText(v), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        If Double.TryParse(AsText(v), NumberStyles.Any, CultureInfo.GetCultureInfo("tr-TR"), d) Then Return d
        Return DBNull.Value
    End Function

    ''' <summary>
    ''' Truncation goes toward zero, so 3.9 gives 3 and -2.7 gives -2. A value outside the Int32
    ''' range throws, which aborts the whole import.
    ''' </summary>
    Private Shared Function IntNum(v As Object) As Object
        Dim d = AsNum(v)
        If Convert.IsDBNull(d) Then Return DBNull.Value
        Return Convert.ToInt32(Math.Truncate(CDbl(d)))
    End Function

    Private Shared Sub EnsureSchema(c As SQLiteConnection, tr As SQLiteTransaction)
        Sql(c, tr, Baba.SonucTablolariSql)
        If Convert.ToInt32(Scalar(c, tr, "SELECT COUNT(*) FROM pragma_table_info('Sinavlar') WHERE name='DY'")) = 0 Then Sql(c, tr, "ALTER TABLE Sinavlar ADD COLUMN DY REAL NOT NULL DEFAULT 0")
        ' SinavNo is UNIQUE, so each exam number belongs to at most one source table.
        Sql(c, tr, "CREATE TABLE IF NOT EXISTS _EskiSinavKaynaklari (" &
            "KaynakDosya TEXT NOT NULL, EskiTablo TEXT NOT NULL, SinavNo TEXT NOT NULL UNIQUE, " &
            "KayitSayisi INTEGER NOT NULL DEFAULT 0, AktarimTarihi TEXT NOT NULL, PRIMARY KEY (KaynakDosya,EskiTablo))")
        ' Raw field rows are removed with their parent result row through ON DELETE CASCADE, which
        ' works because the connection turns foreign keys on.
        Sql(c, tr, "CREATE TABLE IF NOT EXISTS _EskiSinavAlanlari (" &
            "SinavNo TEXT NOT NULL, SatirNo INTEGER NOT NULL, AlanAdi TEXT NOT NULL, AlanDegeri TEXT, " &
            "AlanTipi INTEGER NOT NULL, BosDeger INTEGER NOT NULL, " &
            "PRIMARY KEY(SinavNo,SatirNo,AlanAdi), FOREIGN KEY(SinavNo,SatirNo) REFERENCES SinavOgrenciSonuclari(SinavNo,SatirNo) ON DELETE CASCADE)")
        Sql(c, tr, "CREATE INDEX IF NOT EXISTS IX_EskiSinavAlanlari_Alan ON _EskiSinavAlanlari(SinavNo,AlanAdi)")
    End Sub

    ''' <summary>
    ''' This returns the lowest free number from 0001 to 9999, so gaps are reused. Inside the open
    ''' transaction it sees numbers already inserted during this call.
    ''' </summary>
    Private Shared Function NewExamNo(c As SQLiteConnection, tr As SQLiteTransaction) As String
        For i = 1 To 9999
            Dim n = i.ToString("0000", CultureInfo.InvariantCulture)
            If Convert.ToInt32(Scalar(c, tr, "SELECT COUNT(*) FROM Sinavlar WHERE SinavNo=@p0", n)) = 0 Then Return n
        Next
        Throw New InvalidOperationException("Yeni sinav numarasi icin bos 4 haneli numara bulunamadi.")
    End Function

    Private Shared Function ExistingFields(rs As Recordset) As HashSet(Of String)
        Dim res As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To rs.Fields.Count - 1
            res.Add(Convert.ToString(rs.Fields(CObj(i)).Name))
        Next
        Return res
    End Function

    ''' <summary>
    ''' This returns the highest course index (1 to 12) with any recognized column, not a count.
    ''' Columns for courses 1 and 2 plus DersPuan5 give 5, so courses 3 and 4 get empty rows.
    ''' </summary>
    Private Shared Function LegacyCourses(fields As HashSet(Of String)) As Integer
        Dim n As Integer = 0
        For i = 1 To 12
            Dim hasCourse = fields.Contains("OgrCev" & i) OrElse fields.Contains("Dogru" & i) OrElse fields.Contains("DersDog" & i)
            Dim hasNet = fields.Contains("DersPuan" & i)
            If hasCourse OrElse hasNet Then n = i
        Next
        Return n
    End Function

    Public Shared Function Aktar(files As IEnumerable(Of String)) As String
        If files Is Nothing Then Throw New ArgumentNullException(NameOf(files))
        ' Full, case-insensitive paths make a file given twice in different forms import once, and
        ' keep the _EskiSinavKaynaklari keys consistent between runs.
        Dim selected = files.Where(Function(p) Not String.IsNullOrWhiteSpace(p)).Select(Function(p) Path.GetFullPath(p)).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
        If selected.Count = 0 Then Throw New InvalidOperationException("Secili Access dosyasi yok.")
        Dim db = DbFile()
        If Not File.Exists(db) Then Throw New FileNotFoundException("Ana SQLite bulunamadi", db)
        Dim report As New StringBuilder()
        Dim students As Integer = 0, exams As Integer = 0, lines As Integer = 0
        Using c As New SQLiteConnection("Data Source=" & db & ";Version=3;Foreign Keys=True;")
            c.Open()
            Using tr = c.BeginTransaction()
                EnsureSchema(c, tr)
                For Each accessFile In selected
                ' A missing file throws partway through, which also discards the tables already
                ' imported from earlier files.
                If Not File.Exists(accessFile) Then Throw New FileNotFoundException("Access dosyasi yok", accessFile)
                Dim engine As DBEngine = New DBEngine()
                Dim db1 As Database = Nothing
                Try
                    ' The arguments are exclusive = False and read-only = True.
                    db1 = engine.OpenDatabase(accessFile, False, True)
                    Dim tables As New List(Of String)
                    For Each tdef As TableDef In db1.TableDefs
                        Dim nm = Convert.ToString(tdef.Name)
                        If IsExamTable(nm) Then tables.Add(nm)
                    Next
                    ' Sorting makes new exam numbers follow table-name order.
                    tables.Sort(StringComparer.OrdinalIgnoreCase)
                    For Each tableName In tables
                        Dim rs As Recordset = Nothing
                        Try
                            rs = db1.OpenRecordset("SELECT * FROM [" & tableName & "]")
                            Dim fields = ExistingFields(rs)
                            Dim n = LegacyCourses(fields)
                            If n = 0 Then Throw New InvalidDataException(tableName & " tablosunda taninan ders sutunlari bulunamadi.")
                            Dim oldNo = Scalar(c, tr, "SELECT SinavNo FROM _EskiSinavKaynaklari WHERE KaynakDosya=@p0 AND EskiTablo=@p1", accessFile, tableName)
                            ' If this pair was imported before, its number is reused and its old
                            ' Sinavlar row is deleted before it is inserted again.
                            Dim sinavNo As String = If(oldNo IsNot Nothing AndAlso Not Convert.IsDBNull(oldNo), AsText(oldNo), NewExamNo(c, tr))
                            If oldNo IsNot Nothing AndAlso Not Convert.IsDBNull(oldNo) Then Sql(c, tr, "DELETE FROM Sinavlar WHERE SinavNo=@p0", sinavNo)
                            ' The date is empty, SinavTipi is "ESKI", and the course count is n;
                            ' the flag columns get fixed values.
                            Sql(c, tr, "INSERT INTO Sinavlar(SinavNo,Tarih,Aciklama,SinavTipi,DersSayisi,KitapcikDikkateAlma,AyriPuan,Cevrim,DY) " &
                                       "VALUES(@p0,@p1,@p2,@p3,@p4,1,0,0,0)",
                                sinavNo, "", "[ESKI AKTARIM] " & tableName & " (" & Path.GetFileName(accessFile) & ")", "ESKI", n)
                            For i = 1 To n
                                ' Zero questions and the text coefficients '1' and '0' are
                                ' placeholders, as the closing message notes.
                                Sql(c, tr, "INSERT INTO SinavDersleri(SinavNo,DersNo,DersAdi,SoruSayisi,DogruKatsayisi,YanlisKatsayisi,CokluCevap) VALUES(@p0,@p1,@p2,0,'1','0',0)",
                                    sinavNo, i, "[ESKI] Ders " & i)
                            Next
                            ' The 1-based record position serves as both SatirNo and
                            ' KaynakSatirNo.
                            Dim studentIndex As Integer = 0
                            While Not rs.EOF
                                studentIndex += 1
                                Dim kitapcik = AsText(GetValue(rs, "E_KT"))
                                Dim ogrNo = AsText(GetValue(rs, "Alan02"))
                                ' Totals come from fixed column names (E_KT, Alan02, TDogru,
                                ' TYanlis, Alan24, tt); a missing column gives "" or NULL. Blank
                                ' and cancelled totals are left NULL.
                                Sql(c, tr, "INSERT INTO SinavOgrenciSonuclari(SinavNo,SatirNo,KaynakSatirNo,FormNo,Kitapcik,HamKayit,OgrenciNo,ToplamDogru,ToplamYanlis,ToplamBos,ToplamIptal,ToplamNet,ToplamPuan) " &
                                           "VALUES(@p0,@p1,@p2,0,@p3,'',@p4,@p5,@p6,NULL,NULL,@p7,@p8)",
                                    sinavNo, studentIndex, studentIndex, kitapcik, ogrNo, AsNum(GetValue(rs, "TDogru")), AsNum(GetValue(rs, "TYanlis")), AsNum(GetValue(rs, "Alan24")), AsNum(GetValue(rs, "tt")))
                                ' Every field is stored, including the ones mapped above, with its
                                ' DAO type code and a null flag, so a null stays distinct from
                                ' empty text.
                                For fIdx = 0 To rs.Fields.Count - 1
                                    Dim f = rs.Fields(CObj(fIdx))
                                    Dim current = f.Value
                                    Dim isNullValue = current Is Nothing OrElse Convert.IsDBNull(current)
                                    Dim fieldType = Convert.ToInt32(f.Type)
                                    Sql(c, tr, "INSERT INTO _EskiSinavAlanlari(SinavNo,SatirNo,AlanAdi,AlanDegeri,AlanTipi,BosDeger) VALUES(@p0,@p1,@p2,@p3,@p4,@p5)",
                                        sinavNo, studentIndex, Convert.ToString(f.Name), If(isNullValue, CObj(DBNull.Value), AsText(current)), fieldType, If(isNullValue, 1, 0))
                                Next
                                ' Each record gets one row per course from 1 to n, and lines
                                ' counts them all for the summary.
                                For courseNo = 1 To n
                                    Sql(c, tr, "INSERT INTO SinavOgrenciDersSonuclari(SinavNo,SatirNo,DersNo,Kitapcik,OgrenciCevap,DogruCevap,Dogru,Yanlis,Bos,Iptal,Net,Puan) " &
                                               "VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,NULL,NULL,@p8,@p9)",
                                        sinavNo, studentIndex, courseNo, kitapcik,
                                        AsText(GetValue(rs, "OgrCev" & courseNo)), AsText(GetValue(rs, "Dogru" & courseNo)),
                                        IntNum(GetValue(rs, "DersDog" & courseNo)), IntNum(GetValue(rs, "DersYan" & courseNo)),
                                        AsNum(GetValue(rs, "DersNet" & courseNo)), AsNum(GetValue(rs, "DersPuan" & courseNo)))
                                    lines += 1
                                Next
                                rs.MoveNext()
                            End While
                            ' Keyed on (file, table), this replaces the earlier mapping and
                            ' records the student count and the local import time.
                            Sql(c, tr, "INSERT OR REPLACE INTO _EskiSinavKaynaklari(KaynakDosya,EskiTablo,SinavNo,KayitSayisi,AktarimTarihi) VALUES(@p0,@p1,@p2,@p3,@p4)",
                                accessFile, tableName, sinavNo, studentIndex, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture))
                            report.AppendLine(Path.GetFileName(accessFile) & " / " & tableName & " -> " & sinavNo & ": " & studentIndex & " ogrenci, " & n & " ders")
                            exams += 1 : students += studentIndex
                        Finally
                            If rs IsNot Nothing Then rs.Close()
                        End Try
                    Next
                Finally
                    If db1 IsNot Nothing Then db1.Close()
                End Try
                Next
                tr.Commit()
            End Using
        End Using
        ' The counts cover only committed work, because any exception leaves the function before
        ' this line.
        Dim msg = "Aktarilan sinav: " & exams & Environment.NewLine & "Ogrenci: " & students & Environment.NewLine & "Ders satiri: " & lines & Environment.NewLine & Environment.NewLine & report.ToString() & Environment.NewLine & "NOT: Ders adlari ve sinav sabitleri gecici tanimdir. Orijinal Access alanlari _EskiSinavAlanlari icinde saklandi."
        Return msg
    End Function

End Class
