' Builds a standalone WinForms screen that, on a button click, recreates a throwaway SQLite
' database under the user's local application data folder, fills it with five optical forms of 25
' fields each, then reopens it and checks what it reads back. The constructor lays out the button
' and a read-only results box, and TestiCalistir does all the work, reporting through Yaz.
' TestAlanAdi and TestAlanUzunlugu supply each field's name and length for the inserts, and the
' read-back checks expect their special cases. Writing happens in one transaction on one
' connection, and verification on a second connection opened after the first is closed.
Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' V4.2 optik form veri iskeleti icin bagimsiz SQLite test ekrani.
''' Asil uygulamadaki Access ve mevcut SQLite akisini degistirmez.
''' Yalnizca LocalApplicationData/GenelSinav3/SQLiteV42Test/optik_form_test.db dosyasini kullanir.
''' </summary>
Public Class frmOptikFormSQLiteTest

    Public Sub New()
        Text = "Genel Sinav 3.xx - Optik Form SQLite V4.2 Test"
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(850, 580)
        MinimumSize = New Size(650, 400)

        btnCalistir.Text = "5 Form x 25 Alan Testini Calistir"
        btnCalistir.Dock = DockStyle.Top
        btnCalistir.Height = 52
        btnCalistir.Font = New Font("Segoe UI", 11, FontStyle.Bold)
        AddHandler btnCalistir.Click, AddressOf TestiCalistir

        txtSonuc.Dock = DockStyle.Fill
        txtSonuc.Multiline = True
        txtSonuc.ReadOnly = True
        txtSonuc.ScrollBars = ScrollBars.Both
        txtSonuc.WordWrap = False
        txtSonuc.Font = New Font("Consolas", 10)

        ' Docking follows reverse add order: the button, added last, is docked first at the top,
        ' and the Fill textbox takes the space left below it.
        Controls.Add(txtSonuc)
        Controls.Add(btnCalistir)
    End Sub

    ''' <summary>
    ''' Every line of output, including error text, goes through here, so the results box is the
    ''' only report of a run.
    ''' </summary>
    Private Sub Yaz(satir As String)
        txtSonuc.AppendText(satir & Environment.NewLine)
    End Sub

    Private Shared Sub SqlCalistir(db As SQLiteConnection, sql As String)
        Using cmd As New SQLiteCommand(sql, db)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Form 1 has five named fields, and form 2's first field is "QR Kod"; every other pair falls
    ''' back to a two-digit label, e.g. (4, 7) gives "Alan 07" and (1, 6) drops out of the Select to
    ''' give "Alan 06".
    ''' </summary>
    Private Shared Function TestAlanAdi(formNo As Integer, alanNo As Integer) As String
        If formNo = 1 Then
            Select Case alanNo
                Case 1 : Return "No"
                Case 2 : Return "Ad Soyad"
                Case 3 : Return "Ana Bilim Dali"
                Case 4 : Return "Fakulte Kodu"
                Case 5 : Return "Kitapcik"
            End Select
        End If
        If formNo = 2 AndAlso alanNo = 1 Then Return "QR Kod"
        Return "Alan " & alanNo.ToString("00")
    End Function

    ''' <summary>
    ''' Mirrors TestAlanAdi for lengths: form 1 fields 1 to 5 get fixed lengths, form 2 field 1 gets
    ''' 60, and all others use the field number itself, so (3, 12) yields 12.
    ''' </summary>
    Private Shared Function TestAlanUzunlugu(formNo As Integer, alanNo As Integer) As Integer
        If formNo = 1 Then
            Select Case alanNo
                Case 1 : Return 16
                Case 2 : Return 24
                Case 3 : Return 1
                Case 4 : Return 3
                Case 5 : Return 1
            End Select
        End If
        If formNo = 2 AndAlso alanNo = 1 Then Return 60
        Return alanNo
    End Function

    Private Sub TestiCalistir(sender As Object, e As EventArgs)
        btnCalistir.Enabled = False
        txtSonuc.Clear()

        Try
            ' CreateDirectory does nothing if the folder already exists, and opening the
            ' connection creates the .db file when it is absent.
            Dim calisma As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV42Test")
            Directory.CreateDirectory(calisma)
            Dim dbPath As String = Path.Combine(calisma, "optik_form_test.db")

            Yaz("TEST DOSYASI: " & dbPath)
            Yaz("Access, SQLite V4 ve V4.1 dosyalarina dokunulmaz.")
            Yaz("")

            Dim connStr As String = "Data Source=" & dbPath & ";Version=3;"

            Using db As New SQLiteConnection(connStr)
                db.Open()
                ' SQLite enforces foreign keys per connection and has them off by default, so they
                ' are switched on before any writes; the second connection below only reads and
                ' does not set this.
                SqlCalistir(db, "PRAGMA foreign_keys = ON;")
                ' IF NOT EXISTS keeps a file from an earlier run usable; the CHECK constraints
                ' make an OzelAlanNo outside 0..25 or an AlanNo outside 1..25 fail its insert,
                ' which ends the run in the Catch.
                SqlCalistir(db, "CREATE TABLE IF NOT EXISTS OptikFormlar (FormKodu TEXT PRIMARY KEY NOT NULL, FormAdi TEXT NOT NULL, OzelAlanNo INTEGER NOT NULL DEFAULT 0 CHECK(OzelAlanNo BETWEEN 0 AND 25));")
                SqlCalistir(db, "CREATE TABLE IF NOT EXISTS OptikFormAlanlari (FormKodu TEXT NOT NULL, AlanNo INTEGER NOT NULL CHECK(AlanNo BETWEEN 1 AND 25), AlanAdi TEXT NOT NULL, AlanUzunlugu INTEGER NOT NULL, EkTanim TEXT NOT NULL DEFAULT '0', PRIMARY KEY(FormKodu, AlanNo), FOREIGN KEY(FormKodu) REFERENCES OptikFormlar(FormKodu));")

                Using tx As SQLiteTransaction = db.BeginTransaction()
                    ' Child rows go before parent rows because, with foreign keys on, deleting an
                    ' OptikFormlar row still referenced by OptikFormAlanlari would be rejected.
                    ' Emptying both tables makes the counts checked later exact.
                    Using cmd As New SQLiteCommand("DELETE FROM OptikFormAlanlari;", db, tx)
                        cmd.ExecuteNonQuery()
                    End Using
                    Using cmd As New SQLiteCommand("DELETE FROM OptikFormlar;", db, tx)
                        cmd.ExecuteNonQuery()
                    End Using

                    ' Both insert commands are built once with typed parameters, and only the
                    ' values change per row, so 5 form rows and 125 field rows reuse the same two
                    ' statements.
                    Using formCmd As New SQLiteCommand("INSERT INTO OptikFormlar(FormKodu,FormAdi,OzelAlanNo) VALUES (@k,@a,@o);", db, tx)
                        formCmd.Parameters.Add("@k", DbType.String)
                        formCmd.Parameters.Add("@a", DbType.String)
                        formCmd.Parameters.Add("@o", DbType.Int32)

                        Using alanCmd As New SQLiteCommand("INSERT INTO OptikFormAlanlari(FormKodu,AlanNo,AlanAdi,AlanUzunlugu,EkTanim) VALUES (@k,@n,@a,@u,@e);", db, tx)
                            alanCmd.Parameters.Add("@k", DbType.String)
                            alanCmd.Parameters.Add("@n", DbType.Int32)
                            alanCmd.Parameters.Add("@a", DbType.String)
                            alanCmd.Parameters.Add("@u", DbType.Int32)
                            alanCmd.Parameters.Add("@e", DbType.String)

                            For formNo As Integer = 1 To 5
                                formCmd.Parameters("@k").Value = formNo.ToString()
                                formCmd.Parameters("@a").Value = "Optik Form " & formNo.ToString()
                                ' Only form 3 gets a nonzero OzelAlanNo (7), which gives the
                                ' read-back a distinctive value to check; all other forms store 0.
                                formCmd.Parameters("@o").Value = If(formNo = 3, 7, 0)
                                formCmd.ExecuteNonQuery()

                                For alanNo As Integer = 1 To 25
                                    alanCmd.Parameters("@k").Value = formNo.ToString()
                                    alanCmd.Parameters("@n").Value = alanNo
                                    alanCmd.Parameters("@a").Value = TestAlanAdi(formNo, alanNo)
                                    alanCmd.Parameters("@u").Value = TestAlanUzunlugu(formNo, alanNo)
                                    ' EkTanim is "Tanim " plus the two-digit field number, so
                                    ' field 1 of any form stores "Tanim 01".
                                    alanCmd.Parameters("@e").Value = "Tanim " & alanNo.ToString("00")
                                    alanCmd.ExecuteNonQuery()
                                Next
                            Next
                        End Using
                    End Using

                    ' Nothing is saved until this commit; if any statement in the transaction
                    ' throws, the transaction is disposed uncommitted, so the deletes and inserts
                    ' are rolled back together.
                    tx.Commit()
                End Using
            End Using

            ' A fresh connection, opened after the writing one is closed, shows the data survived
            ' closing and reopening the file.
            Using db As New SQLiteConnection(connStr)
                db.Open()

                Dim formSayisi As Long
                Dim alanSayisi As Long
                Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM OptikFormlar;", db)
                    formSayisi = Convert.ToInt64(cmd.ExecuteScalar())
                End Using
                Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM OptikFormAlanlari;", db)
                    alanSayisi = Convert.ToInt64(cmd.ExecuteScalar())
                End Using

                ' The expected totals are 5 forms and 5 x 25 = 125 fields; each later check can
                ' only keep basarili true and never restore it.
                Dim basarili As Boolean = (formSayisi = 5 AndAlso alanSayisi = 125)

                Using cmd As New SQLiteCommand("SELECT FormAdi, OzelAlanNo FROM OptikFormlar WHERE FormKodu='3';", db)
                    Using rd As SQLiteDataReader = cmd.ExecuteReader()
                        ' Read() returns False when form 3 is missing, which fails the test; once
                        ' basarili is False, AndAlso skips both the Read call and the value
                        ' comparisons.
                        basarili = basarili AndAlso rd.Read()
                        If rd.HasRows Then
                            basarili = basarili AndAlso rd.GetString(0) = "Optik Form 3" AndAlso rd.GetInt32(1) = 7
                        End If
                    End Using
                End Using

                ' Form 2 field 1 is the special case from the helper functions: name "QR Kod",
                ' length 60 and extra definition "Tanim 01".
                Using cmd As New SQLiteCommand("SELECT AlanAdi, AlanUzunlugu, EkTanim FROM OptikFormAlanlari WHERE FormKodu='2' AND AlanNo=1;", db)
                    Using rd As SQLiteDataReader = cmd.ExecuteReader()
                        basarili = basarili AndAlso rd.Read()
                        If rd.HasRows Then
                            basarili = basarili AndAlso rd.GetString(0) = "QR Kod" AndAlso rd.GetInt32(1) = 60 AndAlso rd.GetString(2) = "Tanim 01"
                        End If
                    End Using
                End Using

                ' The query returns one row per form whose field count is not 25; when every form
                ' has exactly 25 there are no rows, ExecuteScalar returns Nothing, and that counts
                ' as a pass.
                Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM OptikFormAlanlari GROUP BY FormKodu HAVING COUNT(*) <> 25;", db)
                    Dim fark As Object = cmd.ExecuteScalar()
                    basarili = basarili AndAlso (fark Is Nothing OrElse fark Is DBNull.Value)
                End Using

                Yaz("Form sayisi           : " & formSayisi.ToString())
                Yaz("Toplam alan sayisi    : " & alanSayisi.ToString())
                ' These two lines are fixed labels naming the sampled rows, not values read from
                ' the database.
                Yaz("Alan30U ornegi        : Form 3 -> 7")
                Yaz("60 karakter QR ornegi : Form 2 / Alan 1")
                Yaz("")
                Yaz(If(basarili,
                       "SONUC: BASARILI - Kaydetme / kapatip acma / geri okuma dogrulandi.",
                       "SONUC: BASARISIZ - Kayitlar beklenen degerlerle uyusmuyor."))
            End Using

        Catch ex As Exception
            ' Any failure, from creating the directory through the checks, is shown as the full
            ' exception text in place of a result line.
            Yaz("HATA: " & ex.ToString())
        Finally
            btnCalistir.Enabled = True
        End Try
    End Sub
End Class
