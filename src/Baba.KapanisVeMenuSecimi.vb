' Runs the main form's theme picture cycling, menu highlighting, external tool launch and close
' handling. Each theme step walks the file list from the current index, shows the first image that
' loads and hides the picture box if none do. The closed handler stops the timer and releases the
' shown image. Selecting a menu button first removes the dynamically added operations panel,
' unless the sample button is chosen, then recolors the fixed button set. Closing is cancelled
' when an open child form refuses to close.
Partial Public Class Baba
    Inherits Form

    ' ===== Aktif Tema =====

    Private Sub TemaSonrakiResim()
        If temaResim Is Nothing OrElse temaDosyalari.Length = 0 Then Exit Sub

        ' Each file is tried at most once, starting after the current one; with 3 files and index
        ' 2 the order is 0, 1, 2.
        For i As Integer = 0 To temaDosyalari.Length - 1
            temaIndex = (temaIndex + 1) Mod temaDosyalari.Length
            Try
                Dim yeniGoruntu As Image
                ' The decoded image is copied into a new Bitmap so both streams can be closed and
                ' the file is not held open.
                Using fs As New System.IO.FileStream(temaDosyalari(temaIndex),
                                                    System.IO.FileMode.Open,
                                                    System.IO.FileAccess.Read,
                                                    System.IO.FileShare.ReadWrite)
                    Using ms As Image = Image.FromStream(fs)
                        yeniGoruntu = New Bitmap(ms)
                    End Using
                End Using

                Dim eski = temaResim.Image
                temaResim.Image = yeniGoruntu
                temaResim.BackColor = temaArka
                temaResim.Visible = True
                temaResim.BringToFront()

                ' The old image is disposed only after the new one is assigned, so the box never
                ' holds a disposed image.
                If eski IsNot Nothing Then eski.Dispose()
            Catch ex As Exception
                Debug.WriteLine("Tema resmi atlandi: " & ex.Message)
                ' The failing file is skipped, and the next pass advances the index again.
                Continue For
            End Try

            Exit Sub
        Next

        ' Reached only when every file failed to load.
        TemaResminiKapat()
    End Sub

    Private Sub TemaResminiKapat()
        If temaResim Is Nothing Then Exit Sub
        Dim eski = temaResim.Image
        temaResim.Image = Nothing
        temaResim.Visible = False
        If eski IsNot Nothing Then eski.Dispose()

        lblWelcome.Visible = False
    End Sub

    Private Sub TemaKapat(sender As Object, e As FormClosedEventArgs)
        temaSaat.Stop() : temaSaat.Dispose()
        ' Only the image currently shown is disposed here; earlier ones were released as they were
        ' replaced.
        If temaResim IsNot Nothing AndAlso temaResim.Image IsNot Nothing Then
            temaResim.Image.Dispose()
            temaResim.Image = Nothing
        End If
    End Sub

    Private Sub IslemlerPaneliniKapat(active As Button)
        If ReferenceEquals(active, btnOrnek) Then Exit Sub

        ' ToArray takes a snapshot so removing controls does not disturb the enumeration.
        For Each ctrl As Control In pnlHost.Controls.Cast(Of Control)().ToArray()
            If ctrl.Name = "pnlIslemlerV48" Then
                pnlHost.Controls.Remove(ctrl)
                ctrl.Dispose()
            End If
        Next
    End Sub

    Private Sub SelectMenu(active As Button)
        IslemlerPaneliniKapat(active)
        For Each b In {btnAnaSayfa, btnOptik, btnGenelSabitler, btnSabitler,
                   btnKonuMadde, btnSekOku, btnTransfer, btnOgrenciler, btnOrnek, btnKodMatik}
            ' Only the active button gets the lighter blue; every other listed button is reset to
            ' the darker one.
            b.BackColor = If(ReferenceEquals(b, active),
                             Color.FromArgb(36, 105, 206),
                             Color.FromArgb(30, 59, 100))
        Next
    End Sub

    Private Sub btnSekOku_Click(sender As Object, e As EventArgs) Handles btnSekOku.Click
        Dim exePath As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SekOku.exe")
        If Not System.IO.File.Exists(exePath) Then
            MessageBox.Show("SekOku.exe - " & D(158, "Dosya bulunamadı") & vbCrLf & exePath, D(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Try
            ' The process starts through the shell with the application folder as its working
            ' directory.
            Dim psi As New System.Diagnostics.ProcessStartInfo(exePath) With {
                .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory,
                .UseShellExecute = True
            }
            System.Diagnostics.Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("SekOku.exe: " & ex.Message, D(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnKapat_Click(sender As Object, e As EventArgs) Handles btnKapat.Click
        Me.Close()
    End Sub

    Private Sub Baba_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If currentChild IsNot Nothing Then
            ' Cancelling keeps the main form open while the child refuses to close.
            If Not CloseCurrentChild() Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private ReadOnly Property Label14 As System.Windows.Forms.Label
        Get
            Return lblLisansUyari
        End Get
    End Property
End Class
