Imports System.Data.SQLite
Imports LanteLix

Public Class StartTests
    <Fact>
    Public Sub StartCreatesModernDatabaseWithLanguageTable()
        ' Constructing Baba alone, without showing it, must leave the database file at DbYolu.
        Using f As New Baba()
            Assert.True(File.Exists(GenelSinavDillerV97.DbYolu))
            Using cn As New SQLiteConnection("Data Source=" & GenelSinavDillerV97.DbYolu & ";Version=3;")
                cn.Open()
                Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM Diller WHERE Sec_Kod='001'", cn)
                    ' Only a lower bound on rows with Sec_Kod '001' is checked, so added rows
                    ' still pass.
                    Assert.True(Convert.ToInt32(cmd.ExecuteScalar()) >= 265)
                End Using
            End Using
        End Using
    End Sub
End Class
