Imports System.Data.SQLite
Imports System.Reflection
Imports LanteLix

' The legacy Access import of frmEskiVtAktarModern (its five stages in TransferAll's order) on a
' small legacy file written through the DAO stand-in by Ana's own start routines.
Public Class EskiVtAktarTests
    <Fact>
    Public Sub FiveStagesBringLegacyRowsIntoModernDatabase()
        ' Same template as in the DAO tests, copied under a new name into a random folder.
        Dim kaynak = Path.Combine(Path.GetDirectoryName(GetType(EskiVtAktarTests).Assembly.Location), "..", "..", "..", "..", "src", "bin", "Debug", "net48", "sinavbos.accdb")
        Dim klasor = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(klasor)
        Dim dosya = Path.Combine(klasor, "eski.accdb")
        File.Copy(kaynak, dosya)
        ' A full path is given here, so the current folder plays no part.
        Module1.SinavDosyaAdi = dosya
        Using f As New Ana()
            ' The start routines add the legacy tables and fields. CreateTableDefX then makes the
            ' oss table of exam 7.
            For Each ad In {"Sabit_Alan_Ekle", "DilTablosuEkle"}
                GetType(Ana).GetMethod(ad, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
            Next
            GetType(Ana).GetMethod("CreateTableDefX", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {"oss0007"})
        End Using
        Dim db = Module1.AccessDatabaseEngine.OpenDatabase(dosya)
        Dim rs = db.OpenRecordset("Kod_001")
        ' Row 1 of Kod_001 describes the legacy optical form: field 1 is a six-character student
        ' number and field 2 a twenty-character name.
        rs.Index = "Sec_Kod" : rs.Seek("=", "1") : rs.Edit()
        rs.Fields("Alan01").Value = "Ogrenci No"
        rs.Fields("Alan01U").Value = "6"
        rs.Fields("Alan02").Value = "Adi Soyadi"
        rs.Fields("Alan02U").Value = "20"
        rs.Update()
        rs = db.OpenRecordset("Kod_101")
        rs.AddNew()
        rs.Fields("Sec_Kod").Value = "5A"
        rs.Fields("Sec_Ad").Value = "Sinif 5A"
        rs.Update()
        rs = db.OpenRecordset("Ogrenciler")
        rs.AddNew()
        rs.Fields("Sec_Kod").Value = "101"
        rs.Fields("Sec_AdSoyad").Value = "Ali Veli"
        rs.Update()
        rs = db.OpenRecordset("oss0007")
        ' Three students numbered 101 to 103, all on booklet A, with 11 to 13 right in lesson 1
        ' and a net of 7,5.
        For i = 1 To 3
            rs.AddNew()
            rs.Fields("Alan02").Value = "10" & i
            rs.Fields("E_KT").Value = "A"
            rs.Fields("DersDog1").Value = 10 + i
            rs.Fields("DersYan1").Value = 2
            rs.Fields("tt").Value = 55.5
            rs.Fields("Alan24").Value = "7,5"
            rs.Update()
        Next
        db.Close()

        Dim yollar As New List(Of String) From {dosya}
        ' Inspection must find no file with an error text before anything is merged.
        Assert.Empty(GenelSinavDillerV97.DosyalariIncele(yollar).Where(Function(x) x.Hata.Length > 0))
        GenelSinavDillerV97.DosyalardanBirlestir(yollar, Nothing)
        GenelSinavEskiVtV101.OrtakTablolariAktar(yollar)
        GenelSinavEskiKodArsiviV103.Aktar(yollar)
        ' The stages run in this order. The exam picker's load sits between the code stage and the
        ' oss stage.
        GenelSinavKod001V107.Uygula()
        ' The exam picker shown at start makes Sinavlar, which the last stage fills.
        Using s As New frmSinavSecModern()
            GetType(frmSinavSecModern).GetMethod("FormLoaded", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(s, New Object() {s, EventArgs.Empty})
        End Using
        GenelSinavOssAktarV112.Aktar(yollar)

        Using cn As New SQLiteConnection("Data Source=" & GenelSinavDillerV97.DbYolu & ";Version=3;")
            cn.Open()
            Dim say = Function(sql As String) Convert.ToInt32(New SQLiteCommand(sql, cn).ExecuteScalar())
            Assert.Equal(1, say("SELECT COUNT(*) FROM Kod_101 WHERE Sec_Kod='5A' AND Sec_Ad='Sinif 5A'"))
            Assert.Equal(1, say("SELECT COUNT(*) FROM Ogrenciler WHERE Sec_Kod='101'"))
            Assert.Equal(1, say("SELECT COUNT(*) FROM OptikFormAlanlari WHERE AlanAdi='Adi Soyadi'"))
            ' The new exam number is found through the source file path recorded at import.
            Dim sinav = "(SELECT SinavNo FROM _EskiSinavKaynaklari WHERE KaynakDosya='" & dosya & "')"
            Assert.Equal(3, say("SELECT COUNT(*) FROM SinavOgrenciSonuclari WHERE SinavNo=" & sinav))
            ' Row 2 is the second student added, with 10 + 2 = 12 right, so imported rows keep
            ' their legacy order.
            Assert.Equal(12, say("SELECT Dogru FROM SinavOgrenciDersSonuclari WHERE SatirNo=2 AND DersNo=1 AND SinavNo=" & sinav))
            ' Ana keeps nets as text with the decimal comma.
            Assert.Equal(7.5, New SQLiteCommand("SELECT ToplamNet FROM SinavOgrenciSonuclari WHERE SatirNo=1 AND SinavNo=" & sinav, cn).ExecuteScalar())
        End Using
    End Sub
End Class
