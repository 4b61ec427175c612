' Creates two optical-form tables in the main SQLite database and, at most once, copies their rows
' from an older standalone database file. Hazirla creates the schema idempotently, then stops
' early unless the old file exists, the main OptikFormAlanlari table is empty, and the old file
' has both tables with at least one field row. Before copying, it writes a one-time backup copy of
' the main database next to it. It then attaches the old file and copies inside a transaction,
' rolling back when the copied field-row count differs from the source count. A Finally block
' detaches the old file.
Imports System.Data.SQLite
Imports System.IO

Public NotInheritable Class GenelSinavOptikDbV106
    Private Sub New() : End Sub

    Public Shared ReadOnly Property AnaDb As String
        Get
            Return GenelSinavDillerV97.DbYolu
        End Get
    End Property

    Public Shared Sub Hazirla()
        Dim anaYol = AnaDb
        ' The old database lives at a fixed path under local application data and is only read,
        ' never changed.
        Dim eskiYol = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                   "GenelSinav3", "SQLiteV46Pilot", "optik_form_v46.db")
        ' The folder must exist before SQLite can create the main file; CreateDirectory does
        ' nothing if it is already there.
        Directory.CreateDirectory(Path.GetDirectoryName(anaYol))

        Using anaCn As New SQLiteConnection("Data Source=" & anaYol & ";Version=3;")
            anaCn.Open()
            ' IF NOT EXISTS makes repeated calls harmless. Because of the composite key and the
            ' CHECK on AlanNo, a form can hold at most 25 fields, numbered 1 to 25.
            Using cmd As New SQLiteCommand("CREATE TABLE IF NOT EXISTS OptikFormlar (FormKodu TEXT PRIMARY KEY NOT NULL, FormAdi TEXT NOT NULL, " &
                                           "OzelAlanNo INTEGER NOT NULL DEFAULT 0 CHECK(OzelAlanNo BETWEEN 0 AND 25));" &
                                           "CREATE TABLE IF NOT EXISTS OptikFormAlanlari (FormKodu TEXT NOT NULL, AlanNo INTEGER NOT NULL CHECK(AlanNo BETWEEN 1 AND 25), " &
                                           "AlanAdi TEXT NOT NULL, AlanUzunlugu INTEGER NOT NULL, EkTanim TEXT NOT NULL DEFAULT '0', " &
                                           "PRIMARY KEY(FormKodu,AlanNo), FOREIGN KEY(FormKodu) REFERENCES OptikFormlar(FormKodu));", anaCn)
                cmd.ExecuteNonQuery()
            End Using

            If Not File.Exists(eskiYol) Then Return

            Dim mevcutSatir As Long
            Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM OptikFormAlanlari", anaCn)
                mevcutSatir = Convert.ToInt64(cmd.ExecuteScalar())
            End Using
            ' The gate looks only at the field table, so the copy still runs if forms exist
            ' without fields; INSERT OR IGNORE then keeps the existing forms.
            If mevcutSatir > 0 Then Return

            Dim kaynakSatir As Long = 0
            Using eskiCn As New SQLiteConnection("Data Source=" & eskiYol & ";Version=3;Read Only=True;")
                eskiCn.Open()
                Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM sqlite_master WHERE type='table' AND name IN ('OptikFormlar','OptikFormAlanlari')", eskiCn)
                    ' A malformed old file raises an error, but the main schema created above
                    ' stays in place.
                    If Convert.ToInt32(cmd.ExecuteScalar()) <> 2 Then
                        Throw New InvalidDataException("Eski optik veritabaninda gerekli iki tablo bulunamadi.")
                    End If
                End Using
                Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM OptikFormAlanlari", eskiCn)
                    kaynakSatir = Convert.ToInt64(cmd.ExecuteScalar())
                End Using
            End Using
            If kaynakSatir = 0 Then Return

            ' The backup is made only if none exists, so later runs keep the first snapshot; -1
            ' pages copies the whole database in one step.
            Dim backupFile = anaYol & ".optik-oncesi.bak"
            If Not File.Exists(backupFile) Then
                Using backupCn As New SQLiteConnection("Data Source=" & backupFile & ";Version=3;")
                    backupCn.Open()
                    anaCn.BackupDatabase(backupCn, "main", "main", -1, Nothing, 0)
                End Using
            End If

            Using attach As New SQLiteCommand("ATTACH DATABASE @file AS eskioptik", anaCn)
                attach.Parameters.AddWithValue("@file", eskiYol)
                attach.ExecuteNonQuery()
            End Using
            Try
                Using tr = anaCn.BeginTransaction()
                    Try
                        ' OR IGNORE also skips rows that break a CHECK or key, such as an AlanNo
                        ' of 30, and the count check below catches that.
                        Using cmd As New SQLiteCommand("INSERT OR IGNORE INTO OptikFormlar(FormKodu,FormAdi,OzelAlanNo) SELECT FormKodu,FormAdi,OzelAlanNo FROM eskioptik.OptikFormlar;" &
                                                       "INSERT OR IGNORE INTO OptikFormAlanlari(FormKodu,AlanNo,AlanAdi,AlanUzunlugu,EkTanim) SELECT FormKodu,AlanNo,AlanAdi,AlanUzunlugu,EkTanim FROM eskioptik.OptikFormAlanlari;", anaCn, tr)
                            cmd.ExecuteNonQuery()
                        End Using
                        Dim aktarilan As Long
                        Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM OptikFormAlanlari", anaCn, tr)
                            aktarilan = Convert.ToInt64(cmd.ExecuteScalar())
                        End Using
                        ' The target table was empty, so a full copy gives equal counts: 40 source
                        ' rows must give 40 rows, otherwise everything is undone.
                        If aktarilan <> kaynakSatir Then
                            Throw New InvalidDataException("Optik alan satir sayisi eslesmedi; aktarim iptal edildi.")
                        End If
                        tr.Commit()
                    Catch
                        tr.Rollback()
                        Throw
                    End Try
                End Using
            Finally
                ' The transaction's Using block ends before this point, so DETACH runs with no
                ' transaction open, which SQLite requires.
                Using detach As New SQLiteCommand("DETACH DATABASE eskioptik", anaCn)
                    detach.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub
End Class
