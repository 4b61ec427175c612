Imports System.Reflection
Imports LanteLix
Imports Microsoft.Office.Interop.Access.Dao

' The legacy database jobs through Ana's and Module1's own DAO code, on the shipped sinav.accdb.
Public Class DaoTests
    Private Shared ReadOnly Sevk As New Object()

    ' A copy of the shipped sinav.accdb in a fresh folder, made the current folder as Ana does.
    Private Shared Function YeniKlasor() As String
        Dim kaynak = Path.Combine(Path.GetDirectoryName(GetType(DaoTests).Assembly.Location), "..", "..", "..", "..", "src", "bin", "Debug", "net48", "sinav.accdb")
        Dim klasor = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(klasor)
        File.Copy(kaynak, Path.Combine(klasor, "sinav.accdb"))
        Directory.SetCurrentDirectory(klasor)
        Module1.SinavDosyaAdi = "sinav.accdb"
        Return klasor
    End Function

    Private Shared Sub Cagir(f As Ana, ad As String, ParamArray args() As Object)
        GetType(Ana).GetMethod(ad, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Sub

    <Fact>
    Public Sub AnaStartRoutinesRunOnShippedDatabase()
        SyncLock Sevk
            YeniKlasor()
            Using f As New Ana()
                Cagir(f, "Sabit_Alan_Ekle")
                Cagir(f, "DilTablosuEkle")
                Dim db = Module1.AccessDatabaseEngine.OpenDatabase(Module1.SinavDosyaAdi)
                Try
                    db.TableDefs.Delete("OSSGENEL")
                Catch ex As Exception
                End Try
                Cagir(f, "CreateTableDefX", "OSSGENEL")
                db.OpenRecordset("ossgenel").Close()
                Cagir(f, "CreateKod004")
                Cagir(f, "CreateKod999")
                Cagir(f, "CevrimTablosuEkle")

                Assert.Equal(DataTypeEnum.dbBoolean, CType(db.TableDefs("sabit").Fields("coklu12").Type, DataTypeEnum))
                Assert.Contains("testkodu", db.TableDefs("Cevap").Indexes.Cast(Of Index).Select(Function(i) i.Name))
                Assert.Equal(102, db.OpenRecordset("Kod_002").Fields.Count)
                Dim kod4 = db.OpenRecordset("Kod_004")
                Assert.Equal(5, kod4.RecordCount)
                Assert.Equal("1", kod4.Fields("Sec_Kod").Value)
                Assert.True(db.OpenRecordset("select * from Diller where Sec_Kod='001'").RecordCount >= 264)
                Assert.Equal("OSSGENEL", db.TableDefs("ossgenel").Name, ignoreCase:=True)
                db.TableDefs("Kod_999").Fields("Yorum").Name.ToString()
                db.TableDefs("Cevrim").Fields("Sec_Kod").Name.ToString()
                db.Close()
            End Using
        End SyncLock
    End Sub
End Class
