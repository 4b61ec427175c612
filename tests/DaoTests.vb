Imports System.Reflection
Imports LanteLix
Imports Microsoft.Office.Interop.Access.Dao

' The legacy database jobs through Ana's and Module1's own DAO code, on the shipped database.
Public Class DaoTests
    ' A copy of the shipped empty database (sinavbos.accdb: sinav.accdb as built, which runs change)
    ' in a fresh folder, made the current folder as Ana does.
    Private Shared Function YeniKlasor() As String
        ' The template sits four folders above the test binaries, in the main project's output.
        ' Each test gets a fresh copy in a random folder, so no test's writes reach another's.
        Dim kaynak = Path.Combine(Path.GetDirectoryName(GetType(DaoTests).Assembly.Location), "..", "..", "..", "..", "src", "bin", "Debug", "net48", "sinavbos.accdb")
        Dim klasor = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(klasor)
        File.Copy(kaynak, Path.Combine(klasor, "sinav.accdb"))
        ' The database name set below is relative, so the current folder decides which file is
        ' opened.
        Directory.SetCurrentDirectory(klasor)
        Module1.SinavDosyaAdi = "sinav.accdb"
        Return klasor
    End Function

    Private Shared Sub Cagir(f As Ana, ad As String, ParamArray args() As Object)
        ' Ana's start routines are not public, so reflection reaches them and passes the given
        ' arguments.
        GetType(Ana).GetMethod(ad, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Sub

    <Fact>
    Public Sub AnaStartRoutinesRunOnShippedDatabase()
        YeniKlasor()
        Using f As New Ana()
            Cagir(f, "Sabit_Alan_Ekle")
            Cagir(f, "DilTablosuEkle")
            Dim db = Module1.AccessDatabaseEngine.OpenDatabase(Module1.SinavDosyaAdi)
            Try
                ' Dropped first so that CreateTableDefX always builds OSSGENEL anew. The error
                ' raised when the table is absent is ignored.
                db.TableDefs.Delete("OSSGENEL")
            Catch ex As Exception
            End Try
            Cagir(f, "CreateTableDefX", "OSSGENEL")
            ' Opening the table in lower case checks that table names match regardless of case.
            db.OpenRecordset("ossgenel").Close()
            Cagir(f, "CreateKod004")
            Cagir(f, "CreateKod999")
            Cagir(f, "CevrimTablosuEkle")

            ' Each check pins what one start routine adds. sabit gets coklu12 as a Boolean and
            ' Cevap the testkodu index. Kod_002 has 102 fields, Kod_004 five rows starting at code
            ' 1, and Diller at least 264 rows for language 001.
            Assert.Equal(DataTypeEnum.dbBoolean, CType(db.TableDefs("sabit").Fields("coklu12").Type, DataTypeEnum))
            Assert.Contains("testkodu", db.TableDefs("Cevap").Indexes.Cast(Of Index).Select(Function(i) i.Name))
            Assert.Equal(102, db.OpenRecordset("Kod_002").Fields.Count)
            Dim kod4 = db.OpenRecordset("Kod_004")
            Assert.Equal(5, kod4.RecordCount)
            Assert.Equal("1", kod4.Fields("Sec_Kod").Value)
            Assert.True(db.OpenRecordset("select * from Diller where Sec_Kod='001'").RecordCount >= 264)
            Assert.Equal("OSSGENEL", db.TableDefs("ossgenel").Name, ignoreCase:=True)
            ' These two reads pass only if the routines added the Yorum and Sec_Kod fields; the
            ' names themselves are thrown away.
            db.TableDefs("Kod_999").Fields("Yorum").Name.ToString()
            db.TableDefs("Cevrim").Fields("Sec_Kod").Name.ToString()
            db.Close()
        End Using
    End Sub

    Private Shared Sub Ekle(db As Database, tablo As String, ParamArray ad_deger() As Object)
        Dim rs = db.OpenRecordset(tablo)
        rs.AddNew()
        ' Arguments alternate field name and value, so they are taken in pairs between AddNew and
        ' Update.
        For i = 0 To ad_deger.Length - 1 Step 2
            rs.Fields(ad_deger(i)).Value = ad_deger(i + 1)
        Next
        rs.Update()
    End Sub

    ' Module1.Kod_Kar: Index "Sec_Kod" puts rows in key order, Seek matches text without regard
    ' to case, NoMatch gives "".
    <Fact>
    Public Sub KodKarSeeksCodeTableCaseInsensitively()
        YeniKlasor()
        Dim db = Module1.AccessDatabaseEngine.OpenDatabase(Module1.SinavDosyaAdi)
        ' Inserted out of key order and in mixed case, so the lookups below depend on the index
        ' and on case-blind matching.
        Ekle(db, "Kod_102", "Sec_Kod", "b2", "Sec_Ad", "Sube B")
        Ekle(db, "Kod_102", "Sec_Kod", "A1", "Sec_Ad", "Sube A")
        Assert.Equal("Sube A", Module1.Kod_Kar("Kod_102", "a1"))
        Assert.Equal("Sube B", Module1.Kod_Kar("Kod_102", "B2"))
        ' A code with no row gives an empty string rather than an error.
        Assert.Equal("", Module1.Kod_Kar("Kod_102", "C3"))
        db.Close()
    End Sub

    ' frmKopyala copies an exam's constants, answer key and point table to the current exam:
    ' AddNew on the first copy, Edit on the next; old point rows are deleted row by row.
    <Fact>
    Public Sub KopyalaCopiesExamRowsThenEditsThem()
        YeniKlasor()
        Dim db = Module1.AccessDatabaseEngine.OpenDatabase(Module1.SinavDosyaAdi)
        ' Exam 0001 is the source: B is 3, Kat1 is 1.5 and Ders1 is Mat.
        Ekle(db, "sabit", "S_NO", "0001", "B", 3, "Kat1", 1.5, "Ders1", "Mat")
        Ekle(db, "Cevap", "S_No", "0001", "Sozel01_A", "ABCDE")
        Ekle(db, "PuanTablo", "s_no", "0001", "A", 1, "Puan", 2.5)
        Ekle(db, "PuanTablo", "s_no", "0001", "A", 2, "Puan", 4)
        ' A leftover point row of the target exam 0002, which the copy must delete.
        Ekle(db, "PuanTablo", "s_no", "0002", "A", 9, "Puan", 1)
        Module1.SinavNo = "0002"
        ' Two rounds. After each copy the source's B is raised to 4, so the second copy must
        ' overwrite the existing 0002 row: B reads 3 and then 4 while the row count stays 1.
        For kez = 1 To 2
            Using f As New frmKopyala()
                f.Combo12.Text = "0001 - deneme"
                f.CheckBox1.Checked = True
                f.CheckBox2.Checked = True
                f.CheckBox3.Checked = True
                GetType(frmKopyala).GetMethod("Command44_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, EventArgs.Empty})
            End Using
            Dim sabit = db.OpenRecordset("select * from sabit where S_NO='0002'")
            Assert.Equal(1, sabit.RecordCount)
            Assert.Equal(CShort(2 + kez), sabit.Fields("B").Value)
            Assert.Equal(1.5F, sabit.Fields("Kat1").Value)
            Assert.Equal("Mat", sabit.Fields("Ders1").Value)
            Dim rs = db.OpenRecordset("sabit")
            rs.Index = "S_NO"
            rs.Seek("=", "0001")
            rs.Edit()
            rs.Fields("B").Value = 4
            rs.Update(UpdateTypeEnum.dbUpdateRegular, False)
        Next
        Dim cevap = db.OpenRecordset("select * from Cevap where S_No='0002'")
        Assert.Equal("ABCDE", cevap.Fields("Sozel01_A").Value)
        ' Answer fields left unset on the source arrive in the copy as a single space.
        Assert.Equal(" ", cevap.Fields("Sozel01_B").Value)
        Dim puan = db.OpenRecordset("PuanTablo")
        puan.Index = "A"
        ' Index A of PuanTablo seeks on exam and question, so this finds question 2 of exam 0002.
        puan.Seek("=", "0002", 2)
        Assert.False(puan.NoMatch)
        Assert.Equal(4.0F, puan.Fields("Puan").Value)
        puan.Seek("=", "0002", 9)
        Assert.True(puan.NoMatch)
        ' Only the two copied rows remain; the leftover question 9 is gone.
        Assert.Equal(2, db.OpenRecordset("select * from PuanTablo where s_no='0002'").RecordCount)
        db.Close()
    End Sub

    ' Ana's exam delete (Button1): Seek on sabit and Cevap, Delete there, delete loop on the
    ' exam's PuanTablo rows and drop of its oss table; other exams stay.
    <Fact>
    Public Sub AnaDeletesChosenExamRows()
        YeniKlasor()
        Dim db = Module1.AccessDatabaseEngine.OpenDatabase(Module1.SinavDosyaAdi)
        For Each no In {"0001", "0002"}
            Ekle(db, "sabit", "S_NO", no)
            Ekle(db, "Cevap", "S_No", no)
            Ekle(db, "PuanTablo", "s_no", no, "A", 1)
            Ekle(db, "PuanTablo", "s_no", no, "A", 2)
        Next
        Using f As New Ana()
            Cagir(f, "CreateTableDefX", "oss0002")
            ' Button1_Click works through Ana's database and recordset fields. Here reflection
            ' fills them with the test database.
            Dim alan = Function(ad As String) GetType(Ana).GetField(ad, BindingFlags.NonPublic Or BindingFlags.Instance)
            alan("dbsOss").SetValue(f, db)
            alan("rsSabit").SetValue(f, db.OpenRecordset("sabit"))
            alan("rsCevap").SetValue(f, db.OpenRecordset("Cevap"))
            Module1.SinavNo = Nothing
            ' The list entry carries the exam number before " - ". Selecting it makes 0002 the
            ' exam to delete.
            f.List4.Items.Add("0002 - deneme")
            f.List4.SelectedIndex = 0
            Cagir(f, "Button1_Click", f, EventArgs.Empty)
        End Using
        For Each t In {"sabit", "Cevap", "PuanTablo"}
            ' PuanTablo keeps the exam number in its second field, the other tables in their
            ' first. After ordering, the first row left in each must belong to 0001.
            Assert.Equal("0001", db.OpenRecordset("select * from " & t & " order by 1").Fields(If(t = "PuanTablo", 1, 0)).Value)
            ' One row per table is left for 0001, and two in PuanTablo.
            Assert.Equal(If(t = "PuanTablo", 2, 1), db.OpenRecordset(t).RecordCount)
        Next
        ' The deleted exam's own oss table is dropped with it.
        Assert.DoesNotContain("oss0002", db.TableDefs.Cast(Of TableDef).Select(Function(t) t.Name))
        db.Close()
    End Sub
End Class
