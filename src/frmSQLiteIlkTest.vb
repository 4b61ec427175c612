' Runs a one-click round trip against a separate SQLite test file, leaving the Access files alone.
' The button handler creates the folder and the four linked tables, then upserts one exam, 50
' lessons of 500 questions, one answer key and one student's answers, all in a single transaction.
' A second connection then reads the rows back and compares them with what was written. The
' outcome, or the full exception, goes to the read-only log and a message box, and the button is
' re-enabled whatever happens.
Imports System.Data.SQLite
Imports System.IO
Imports System.Text

Public Class frmSQLiteIlkTest
    Inherits Form

    ''' <summary>
    ''' Starts the whole write-and-read-back test; it is disabled while a run is in progress.
    ''' </summary>
    Private ReadOnly btnTest As New Button

    ''' <summary>
    ''' Unwrapped, read-only log that Yaz appends to; it is cleared at the start of each run.
    ''' </summary>
    Private ReadOnly txtLog As New TextBox

    Public Sub New()
        Text = "Genel Sınav 3.xx - SQLite İlk Test"
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(850, 600)
        MinimumSize = New Size(650, 450)
        Font = New Font("Segoe UI", 11)

        btnTest.Text = "50 Ders / 500 Soru Testini Çalıştır"
        btnTest.Dock = DockStyle.Top
        btnTest.Height = 60
        btnTest.BackColor = Color.FromArgb(36, 99, 235)
        btnTest.ForeColor = Color.White
        btnTest.FlatStyle = FlatStyle.Flat
        btnTest.FlatAppearance.BorderSize = 0
        AddHandler btnTest.Click, AddressOf TestiCalistir

        txtLog.Multiline = True
        txtLog.ScrollBars = ScrollBars.Both
        txtLog.WordWrap = False
        txtLog.ReadOnly = True
        txtLog.Dock = DockStyle.Fill
        txtLog.Font = New Font("Consolas", 10)

        ' The Fill log is added before the Top button so that the button takes the top strip and
        ' the log fills the rest of the form.
        Controls.Add(txtLog)
        Controls.Add(btnTest)
    End Sub

    ''' <summary>
    ''' Appends one line to the log; an empty string gives a blank spacer line.
    ''' </summary>
    Private Sub Yaz(metin As String)
        txtLog.AppendText(metin & Environment.NewLine)
    End Sub

    Private Shared Sub SQLCalistir(db As SQLiteConnection, sql As String)
        Using cmd As New SQLiteCommand(sql, db)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub TestiCalistir(sender As Object, e As EventArgs)
        btnTest.Enabled = False
        txtLog.Clear()

        Try
            ' The test database sits under the user's local application data folder in
            ' GenelSinav3\SQLiteTest; CreateDirectory does nothing if the folder already exists.
            Dim klasor As String = Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                "GenelSinav3",
                "SQLiteTest")

            Directory.CreateDirectory(klasor)

            Dim dbYolu As String = Path.Combine(klasor, "sinav_test.db")

            Yaz("TEST DOSYASI: " & dbYolu)
            Yaz("Not: Mevcut sinav.accdb / sinavAsil.accdb dosyalarına dokunulmaz.")
            Yaz("")

            ' Each string is five letters repeated 100 times, giving 500 characters: the
            ' per-lesson question count and the longest value the Cevaplar CHECK allows. The two
            ' strings differ, so rows swapped between tables would fail the comparison.
            Dim anahtar As String = EnumerableRepeat("ABCDE", 100)
            Dim circerdas As String = EnumerableRepeat("EDCBA", 100)
            Dim sinavNo As String = "T001"

            Using db As New SQLiteConnection("Data Source=" & dbYolu & ";Version=3;")
                db.Open()

                ' SQLite leaves foreign key checks off by default and sets them per connection, so
                ' they must be switched on here, before the inserts, for the parent references to
                ' be enforced.
                SQLCalistir(db, "PRAGMA foreign_keys=ON;")

                ' IF NOT EXISTS and the ON CONFLICT upserts below let the test run again on an
                ' existing file without duplicate-key errors; later runs overwrite the same rows.
                SQLCalistir(db, "CREATE TABLE IF NOT EXISTS Sinavlar (SinavNo TEXT PRIMARY KEY, Aciklama TEXT NOT NULL);")
                SQLCalistir(db, "CREATE TABLE IF NOT EXISTS SinavDersleri (SinavNo TEXT NOT NULL, DersNo INTEGER NOT NULL CHECK(DersNo BETWEEN 1 AND 50), DersAdi TEXT NOT NULL, SoruSayisi INTEGER NOT NULL CHECK(SoruSayisi BETWEEN 0 AND 500), PRIMARY KEY(SinavNo,DersNo), FOREIGN KEY(SinavNo) REFERENCES Sinavlar(SinavNo));")
                SQLCalistir(db, "CREATE TABLE IF NOT EXISTS CevapAnahtarlari (SinavNo TEXT NOT NULL, DersNo INTEGER NOT NULL, Kitapcik TEXT NOT NULL, Cevaplar TEXT NOT NULL CHECK(length(Cevaplar)<=500), PRIMARY KEY(SinavNo,DersNo,Kitapcik), FOREIGN KEY(SinavNo,DersNo) REFERENCES SinavDersleri(SinavNo,DersNo));")
                SQLCalistir(db, "CREATE TABLE IF NOT EXISTS OgrenciCevaplari (SinavNo TEXT NOT NULL, OgrenciNo TEXT NOT NULL, DersNo INTEGER NOT NULL, Cevaplar TEXT NOT NULL CHECK(length(Cevaplar)<=500), PRIMARY KEY(SinavNo,OgrenciNo,DersNo), FOREIGN KEY(SinavNo,DersNo) REFERENCES SinavDersleri(SinavNo,DersNo));")

                ' All inserts share one transaction, so they are committed together at the end; if
                ' any of them throws, disposing the uncommitted transaction rolls the whole batch
                ' back.
                Using tran As SQLiteTransaction = db.BeginTransaction()

                    ' Parent rows go in first: the exam, then its lessons, then the rows that
                    ' point at a lesson, as the foreign keys require.
                    Using cmd As New SQLiteCommand(
                        "INSERT INTO Sinavlar (SinavNo,Aciklama) VALUES (@no,@ad) " &
                        "ON CONFLICT(SinavNo) DO UPDATE SET Aciklama=excluded.Aciklama;",
                        db, tran)

                        cmd.Parameters.AddWithValue("@no", sinavNo)
                        cmd.Parameters.AddWithValue("@ad", "SQLite 50 Ders Test Sınavı")
                        cmd.ExecuteNonQuery()
                    End Using

                    Using cmd As New SQLiteCommand(
                        "INSERT INTO SinavDersleri (SinavNo,DersNo,DersAdi,SoruSayisi) VALUES (@s,@d,@a,@n) " &
                        "ON CONFLICT(SinavNo,DersNo) DO UPDATE SET DersAdi=excluded.DersAdi,SoruSayisi=excluded.SoruSayisi;",
                        db, tran)

                        cmd.Parameters.AddWithValue("@s", sinavNo)

                        ' The typed parameters are created once and only their values change on
                        ' each pass, so one command serves all 50 lessons.
                        Dim pDers As SQLiteParameter = cmd.Parameters.Add("@d", DbType.Int32)
                        Dim pAd As SQLiteParameter = cmd.Parameters.Add("@a", DbType.String)
                        Dim pSayi As SQLiteParameter = cmd.Parameters.Add("@n", DbType.Int32)

                        For d As Integer = 1 To 50
                            pDers.Value = d
                            ' The two-digit format pads the name, e.g. d = 7 gives "Ders 07";
                            ' every lesson gets 500 questions, the upper bound of its CHECK.
                            pAd.Value = "Ders " & d.ToString("00")
                            pSayi.Value = 500
                            cmd.ExecuteNonQuery()
                        Next
                    End Using

                    ' Only lesson 1, booklet A gets a key; lesson 1 was inserted by the loop
                    ' above, so the composite foreign key is satisfied.
                    Using cmd As New SQLiteCommand(
                        "INSERT INTO CevapAnahtarlari (SinavNo,DersNo,Kitapcik,Cevaplar) VALUES (@s,1,'A',@cev) " &
                        "ON CONFLICT(SinavNo,DersNo,Kitapcik) DO UPDATE SET Cevaplar=excluded.Cevaplar;",
                        db, tran)

                        cmd.Parameters.AddWithValue("@s", sinavNo)
                        cmd.Parameters.AddWithValue("@cev", anahtar)
                        cmd.ExecuteNonQuery()
                    End Using

                    Using cmd As New SQLiteCommand(
                        "INSERT INTO OgrenciCevaplari (SinavNo,OgrenciNo,DersNo,Cevaplar) VALUES (@s,'OGR001',1,@cev) " &
                        "ON CONFLICT(SinavNo,OgrenciNo,DersNo) DO UPDATE SET Cevaplar=excluded.Cevaplar;",
                        db, tran)

                        cmd.Parameters.AddWithValue("@s", sinavNo)
                        cmd.Parameters.AddWithValue("@cev", circerdas)
                        cmd.ExecuteNonQuery()
                    End Using

                    tran.Commit()
                End Using
            End Using

            ' A fresh connection reads the values back after the writing one is closed, so the
            ' check sees what was stored in the file.
            Using db As New SQLiteConnection("Data Source=" & dbYolu & ";Version=3;")
                db.Open()

                Dim dersSayisi As Integer
                Dim cevapAnahtari As String
                Dim circerdasOkunan As String

                Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM SinavDersleri WHERE SinavNo=@s;", db)
                    cmd.Parameters.AddWithValue("@s", sinavNo)
                    ' The CHECK limits DersNo to 1 to 50 and the key is (SinavNo, DersNo), so the
                    ' count cannot exceed 50.
                    dersSayisi = Convert.ToInt32(cmd.ExecuteScalar())
                End Using

                Using cmd As New SQLiteCommand("SELECT Cevaplar FROM CevapAnahtarlari WHERE SinavNo=@s AND DersNo=1 AND Kitapcik='A';", db)
                    cmd.Parameters.AddWithValue("@s", sinavNo)
                    ' If no row matches, ExecuteScalar gives Nothing and Convert.ToString turns
                    ' that into an empty string, so the length lines below don't throw and the
                    ' comparison simply fails.
                    cevapAnahtari = Convert.ToString(cmd.ExecuteScalar())
                End Using

                Using cmd As New SQLiteCommand("SELECT Cevaplar FROM OgrenciCevaplari WHERE SinavNo=@s AND DersNo=1 AND OgrenciNo='OGR001';", db)
                    cmd.Parameters.AddWithValue("@s", sinavNo)
                    circerdasOkunan = Convert.ToString(cmd.ExecuteScalar())
                End Using

                Yaz("Ders sayısı          : " & dersSayisi)
                Yaz("Cevap anahtarı uzunluğu: " & cevapAnahtari.Length)
                Yaz("Öğrenci cevap uzunluğu: " & circerdasOkunan.Length)
                Yaz("")

                ' Success requires the exact lesson count and both 500-character strings to come
                ' back unchanged; the lengths above are only logged.
                If dersSayisi = 50 AndAlso
                   cevapAnahtari = anahtar AndAlso
                   circerdasOkunan = circerdas Then

                    Yaz("SONUÇ: BAŞARILI - 50 ders ve 500'er karakter eksiksiz kaydedildi/okundu.")
                    MessageBox.Show("SQLite ilk test başarılı!", "Genel Sınav", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Yaz("SONUÇ: BAŞARISIZ - okunan değerler beklenenlerle eşleşmedi.")
                    MessageBox.Show("SQLite testi başarısız. Logu incele.", "Genel Sınav", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End Using

        Catch ex As Exception
            ' The log gets the full exception text with its stack trace, while the message box
            ' shows only the message.
            Yaz("HATA: " & ex.ToString())
            MessageBox.Show(ex.Message, "SQLite test hatası", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs after success, failure and exceptions alike, so the button is never left
            ' disabled.
            btnTest.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Concatenates adet copies of parca, e.g. ("ABCDE", 100) gives 500 characters. The builder is
    ''' presized to the final length, and an adet of zero gives an empty string.
    ''' </summary>
    Private Shared Function EnumerableRepeat(parca As String, adet As Integer) As String
        Dim stb As New StringBuilder(parca.Length * adet)
        For i As Integer = 1 To adet
            stb.Append(parca)
        Next
        Return stb.ToString()
    End Function
End Class
