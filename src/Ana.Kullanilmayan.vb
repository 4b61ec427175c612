Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets Demomu to 0 (licensed) or 1 (demo) from a machine code and a license file next to the
    ''' executable. The machine code is built from the volume serial of the application's drive. If
    ''' the file exists, it is checked against that code, its run counter is raised and it is
    ''' rewritten. If it is missing, a key is asked for through SifreAl and a new file is written.
    ''' Several failure paths end the whole program with End instead of returning.
    ''' </summary>
    Private Sub kullanilmayan()

        ' Digit lookup by value. The transforms below reduce their sums by tens before indexing,
        ' so they pick from the first ten entries.
        HexaOnluk = New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F"}

        Dim Disket, AnaDisket, Sifir, KarsiSifre, Yaz_KarsiSifre, Hesap, y_sifre, c_sifre, biyilonce As String
        Dim Com, HataSay As Integer
        Dim ort As String
        Dim ss As String
        Dim c8 As String

        AnaDisket = "C:\"
        Disket = "C"
        Sifir = "0000-0000"

        Dim FirstTarih As String
        Dim sysFirstTarih As Boolean

        Dim FSO
        Dim oDrive
        Dim n1, kk As String
        Dim aa, bb, cc, dd As String

        Dim Seri As Long

        Dim nd As String
        Dim tkontrol, st0 As String
        Dim sayi As String
        Dim YPT As String
        Dim enk, yeniay, yeniyil, sayikac, yenpt2 As String

        ' The FileSystemObject is late-bound. A drive that is not ready gives Seri = -1, which
        ' still yields a full code below.
        FSO = CreateObject("Scripting.FileSystemObject")
        oDrive = FSO.GetDrive(FSO.GetDriveName(System.AppDomain.CurrentDomain.BaseDirectory))
        If oDrive.IsReady Then
            Seri = oDrive.SerialNumber
        Else
            Seri = -1
        End If
        oDrive = Nothing
        FSO = Nothing

        bb = "         "
        cc = "         "
        ' A negative Long prints as 16 hex digits, so its last eight are used: -1 gives
        ' "FFFF-FFFF". Up to eight digits are split after the fourth, so "1A2B3C4D" gives
        ' "1A2B-3C4D". A short result is padded with zeros to nine characters, so "ABC" gives
        ' "ABC-00000".
        Sifre = Hex(Seri)

        If Len(Sifre) < 9 Then
            Sifre = Mid(Sifre, 1, 4) & "-" & Mid(Sifre, 5)
        Else
            Sifre = Mid(Sifre, 9, 4) & "-" & Mid(Sifre, 13)
        End If

        If Len(Sifre) < 9 Then
            For Com = Len(Sifre) + 1 To 9
                Sifre = Sifre & "0"
            Next
        End If

        ' Next year, month and day are joined without padding. The result reaches only cc in the
        ' key-entry branch.
        ort = Trim(CStr(Year(Now) + 1)) & Trim(CStr(Month(Now))) & Trim(CStr(Microsoft.VisualBasic.DateAndTime.Day(Now)))

        KarsiSifre = "" : Yaz_KarsiSifre = "" : Hesap = "" : y_sifre = ""
        FirstTarih = Format(Now, "dd.MM.yyyy")
        tkontrol = FirstTarih

        ' Any system date before the literal ends the program after the message.
        If Date.ParseExact(tkontrol, "dd.MM.yyyy", Nothing) < #6/28/2008# Then
            MsgBox("Sistem tarihini kontrol ediniz")
            End
        End If
        st0 = ""

        ' Every non-dot character of the dd.MM.yyyy text is a single digit, and Hex of one digit
        ' is that digit. The eight digits are then split 4-4, so the text "12.34.5678" would give
        ' "1234-5678".
        For Com = 1 To 10
            nd = Mid(tkontrol, Com, 1)
            If nd <> "." Then
                sayi = Val(nd)
                st0 = st0 & Hex(sayi)
            End If
        Next
        tkontrol = Mid(st0, 1, 4) & "-" & Mid(st0, 5)

        If Len(tkontrol) <> 9 Then
            Demomu = 1
            HataSay = 2
        Else
            For Com = 1 To Len(Sifre)
                ss = Mid(Sifre, Com, 1)
                c8 = Mid(tkontrol, Com, 1)

                If ss = "-" Or ss = " " Then
                    Yaz_KarsiSifre = Yaz_KarsiSifre & ss
                Else
                    ' Each serial hex digit is mixed with the date digit at the same position and
                    ' with the position itself, then reduced by ten at most twice. For example,
                    ' "A" at position 1 with date digit 3 gives 10 + 5 + 3 + 1 = 19, which becomes
                    ' 9. Dashes and spaces are copied unchanged.
                    X = Val("&H" & ss) + 5 + Val("&H" & c8) + Com
                    If X > 9 Then X = X - 10
                    If X > 9 Then X = X - 10
                    Yaz_KarsiSifre = Yaz_KarsiSifre + HexaOnluk(X)
                End If
            Next Com
            Sifre = Yaz_KarsiSifre
            If Len(Sifre) < 9 Then
                For Com = 1 To 9 - Len(Sifre)
                    Sifre = Sifre & "0"
                Next
            End If

            c_sifre = Sifre

            ' Sifre becomes the request code: date code, dash, transformed serial, then a prompt
            ' line. The key check later reads the transformed serial from characters 11 to 19 of
            ' Sifre.
            Sifre = tkontrol & "-" & Sifre & vbCrLf & "Lütfen Karşı Şifreyi giriniz"

            YPT = My.Application.Info.DirectoryPath & "\sys4104hok.dll"
            gecstr = "" : nd = ""

            yenpt2 = Space(10)
            enk = "  "
            yeniay = "  "
            yeniyil = "    "
            sayikac = "    "

            ' An existing license file is validated. Otherwise the key-entry branch runs.
            If Dir(YPT, FileAttribute.Normal) <> "" Then

                ' Only the first line of the file is read, using file number 11.
                FileOpen(11, YPT, OpenMode.Input)
                nd = LineInput(11)
                gecstr = nd
                FileClose(11)

                ' Day, month and year are stored one character each at scattered positions of the
                ' line. These positions must match the writes in both branches below, or a
                ' rewritten file will no longer validate.
                Mid(enk, 1, 1) = Mid(gecstr, 15, 1)
                Mid(enk, 2, 1) = Mid(gecstr, 37, 1)
                Mid(yeniay, 1, 1) = Mid(gecstr, 3, 1)
                Mid(yeniay, 2, 1) = Mid(gecstr, 49, 1)
                Mid(yeniyil, 1, 1) = Mid(gecstr, 149, 1)
                Mid(yeniyil, 2, 1) = Mid(gecstr, 58, 1)
                Mid(yeniyil, 3, 1) = Mid(gecstr, 128, 1)
                Mid(yeniyil, 4, 1) = Mid(gecstr, 202, 1)
                tkontrol = enk & yeniay & "-" & yeniyil

                ' The machine code is rebuilt exactly as above.
                kk = Hex(Seri)

                If Len(kk) < 9 Then kk = Mid(kk, 1, 4) & "-" & Mid(kk, 5) Else kk = Mid(kk, 9, 4) & "-" & Mid(kk, 13)

                If Len(kk) < 9 Then
                    For Com = Len(kk) + 1 To 9
                        kk = kk & "0"
                    Next
                End If

                If Len(tkontrol) <> 9 Then
                    Demomu = 1
                    HataSay = 2
                    GoTo kilit
                End If

                Yaz_KarsiSifre = ""

                ' This is the same transform as for the request code, but keyed with the date
                ' stored in the file. Its result therefore equals the stored serial part only on
                ' the machine the file was made for.
                For Com = 1 To Len(kk)
                    ss = Mid(kk, Com, 1)
                    c8 = Mid(tkontrol, Com, 1)

                    If ss = "-" Or ss = " " Then
                        Yaz_KarsiSifre = Yaz_KarsiSifre & ss
                    Else
                        X = Val("&H" & ss) + 5 + Val("&H" & c8) + Com
                        If X > 9 Then X = X - 10
                        If X > 9 Then X = X - 10
                        Yaz_KarsiSifre = Yaz_KarsiSifre + HexaOnluk(X)
                    End If
                Next Com
                c_sifre = Yaz_KarsiSifre

                ' Four scattered characters hold the run counter.
                Mid(sayikac, 1, 1) = Mid(gecstr, 150, 1)
                Mid(sayikac, 2, 1) = Mid(gecstr, 59, 1)
                Mid(sayikac, 3, 1) = Mid(gecstr, 129, 1)
                Mid(sayikac, 4, 1) = Mid(gecstr, 203, 1)

                ' The stored block has 18 characters: the serial part in 1 to 9, a dash at 10, and
                ' key characters in 11 to 18.
                KarsiSifre = Space(18)

                Mid(KarsiSifre, 1, 1) = Mid(gecstr, 315, 1)
                Mid(KarsiSifre, 2, 1) = Mid(gecstr, 337, 1)
                Mid(KarsiSifre, 3, 1) = Mid(gecstr, 303, 1)
                Mid(KarsiSifre, 4, 1) = Mid(gecstr, 349, 1)
                Mid(KarsiSifre, 5, 1) = "-"
                Mid(KarsiSifre, 6, 1) = Mid(gecstr, 449, 1)
                Mid(KarsiSifre, 7, 1) = Mid(gecstr, 358, 1)
                Mid(KarsiSifre, 8, 1) = Mid(gecstr, 428, 1)
                Mid(KarsiSifre, 9, 1) = Mid(gecstr, 502, 1)
                Mid(KarsiSifre, 10, 1) = "-"
                Mid(KarsiSifre, 11, 1) = Mid(gecstr, 151, 1)
                Mid(KarsiSifre, 12, 1) = Mid(gecstr, 60, 1)
                Mid(KarsiSifre, 13, 1) = Mid(gecstr, 130, 1)
                Mid(KarsiSifre, 14, 1) = Mid(gecstr, 204, 1)
                Mid(KarsiSifre, 15, 1) = Mid(gecstr, 351, 1)
                Mid(KarsiSifre, 16, 1) = Mid(gecstr, 260, 1)
                Mid(KarsiSifre, 17, 1) = Mid(gecstr, 330, 1)
                Mid(KarsiSifre, 18, 1) = Mid(gecstr, 404, 1)

                ' A serial part that does not match renames the file to .bozuk, replacing any
                ' older one, and ends the program.
                If c_sifre <> Mid(KarsiSifre, 1, 9) Then
                    MessageBox.Show("Lisans dosyası bozuk (farklı bilgisayar için alınmış). Lütfen yeni şifre alın")
                    If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\sys4104hok.bozuk") Then
                        Kill(My.Application.Info.DirectoryPath & "\sys4104hok.bozuk")
                    End If
                    System.IO.File.Move(YPT, My.Application.Info.DirectoryPath & "\sys4104hok.bozuk")
                    End
                End If
                ' With the date code in front, the layout is 1 to 9 date code, 20 a dash, 11 to 19
                ' serial part and 21 to 28 key. Sifre and tkontrol below slice that layout.
                KarsiSifre = enk + yeniay + "-" + yeniyil + "-" + KarsiSifre

                Yaz_KarsiSifre = ""
                Sifre = Mid(KarsiSifre, 1, 19)
                tkontrol = Mid(KarsiSifre, 21, 4) & "-" & Mid(KarsiSifre, 25)

                For Com = 1 To 9

                    ss = Mid(tkontrol, Com, 1)
                    c8 = Mid(Sifre, Com + 10, 1)

                    If ss = "-" Then
                        Yaz_KarsiSifre = Yaz_KarsiSifre & ss
                    Else
                        ' The key digit is reduced by its position and combined with the serial
                        ' digit at the same position. The sum is then wrapped into 0 to 9 by
                        ' adding or subtracting ten. For example, key 2 at position 1 with serial
                        ' 7 gives 2 - 1 + 5 + 7 = 13, which becomes 3.
                        X = Val("&H" & ss) - Com + 5 + Val("&H" & c8)
                        If X < 0 Then X = X + 10
                        If X < 0 Then X = X + 10

                        If X > 9 Then X = X - 10
                        If X > 9 Then X = X - 10

                        Yaz_KarsiSifre = Yaz_KarsiSifre + HexaOnluk(X)
                    End If
                Next

                ' A counter above 2000 ends the program without a message. A wrong decoded key
                ' renames the file and ends, just as a serial mismatch does.
                If Val(sayikac) > 2000 Then
                    End
                ElseIf Yaz_KarsiSifre <> "3947-2567" Then
                    MessageBox.Show("Lisans dosyası bozuk. Lütfen yeni şifre alın")
                    If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\sys4104hok.bozuk") Then
                        Kill(My.Application.Info.DirectoryPath & "\sys4104hok.bozuk")
                    End If
                    System.IO.File.Move(YPT, My.Application.Info.DirectoryPath & "\sys4104hok.bozuk")
                    End
                Else
                    Demomu = 0

                    Dim rasgele As Object
                    rasgele = New Random
                    ' Mid assignment cannot lengthen a string, so random digits are appended to
                    ' make every written position exist. Random.Next excludes its upper bound, so
                    ' only "0" to "8" are added.
                    For Com = 1 To 512
                        gecstr = gecstr + Chr(rasgele.next(48, 57))
                    Next Com

                    ' The counter goes up by one and is padded to four digits, so "0007" becomes
                    ' "0008".
                    sayikac = Trim(Str((Val(sayikac) + 1)))

                    Select Case Len(sayikac)
                        Case 1
                            sayikac = "000" & sayikac
                        Case 2
                            sayikac = "00" & sayikac
                        Case 3
                            sayikac = "0" & sayikac
                    End Select

                    Mid(gecstr, 15, 1) = Mid(enk, 1, 1)
                    Mid(gecstr, 37, 1) = Mid(enk, 2, 1)
                    Mid(gecstr, 3, 1) = Mid(yeniay, 1, 1)
                    Mid(gecstr, 49, 1) = Mid(yeniay, 2, 1)
                    Mid(gecstr, 149, 1) = Mid(yeniyil, 1, 1)
                    Mid(gecstr, 58, 1) = Mid(yeniyil, 2, 1)
                    Mid(gecstr, 128, 1) = Mid(yeniyil, 3, 1)
                    Mid(gecstr, 202, 1) = Mid(yeniyil, 4, 1)

                    Mid(gecstr, 150, 1) = Mid(sayikac, 1, 1)
                    Mid(gecstr, 59, 1) = Mid(sayikac, 2, 1)
                    Mid(gecstr, 129, 1) = Mid(sayikac, 3, 1)
                    Mid(gecstr, 203, 1) = Mid(sayikac, 4, 1)

                    ' The serial part skips its dash at character 15 and the key is taken from
                    ' characters 21 to 28, so each goes back to the positions it was read from.
                    Mid(gecstr, 315, 1) = Mid(KarsiSifre, 11, 1)
                    Mid(gecstr, 337, 1) = Mid(KarsiSifre, 12, 1)
                    Mid(gecstr, 303, 1) = Mid(KarsiSifre, 13, 1)
                    Mid(gecstr, 349, 1) = Mid(KarsiSifre, 14, 1)

                    Mid(gecstr, 449, 1) = Mid(KarsiSifre, 16, 1)
                    Mid(gecstr, 358, 1) = Mid(KarsiSifre, 17, 1)
                    Mid(gecstr, 428, 1) = Mid(KarsiSifre, 18, 1)
                    Mid(gecstr, 502, 1) = Mid(KarsiSifre, 19, 1)

                    Mid(gecstr, 151, 1) = Mid(KarsiSifre, 21, 1)
                    Mid(gecstr, 60, 1) = Mid(KarsiSifre, 22, 1)
                    Mid(gecstr, 130, 1) = Mid(KarsiSifre, 23, 1)
                    Mid(gecstr, 204, 1) = Mid(KarsiSifre, 24, 1)
                    Mid(gecstr, 351, 1) = Mid(KarsiSifre, 25, 1)
                    Mid(gecstr, 260, 1) = Mid(KarsiSifre, 26, 1)
                    Mid(gecstr, 330, 1) = Mid(KarsiSifre, 27, 1)
                    Mid(gecstr, 404, 1) = Mid(KarsiSifre, 28, 1)

                    FileOpen(11, YPT, OpenMode.Output)
                    PrintLine(11, gecstr)
                    FileClose(11)
                    ' The days left equal 365 minus the days since the stored date, rounded when
                    ' assigned to an Integer. Under 1 day shows the expiry text, and under 30 days
                    ' shows a countdown. Otherwise Label14 stays empty.
                    TarihiAl = enk & "." & yeniay & "." & yeniyil
                    Dim donen As TimeSpan
                    donen = Now - TarihiAl
                    Label14.Text = ""
                    Label14.Refresh()
                    Dim kontro As Integer
                    kontro = (365 - donen.TotalDays)
                    If kontro < 1 Then
                        Label14.Text = "Lisans süreniz ve yazılım destek hakkınız sona ermiştir. "
                        Label14.Refresh()
                        Label14.Visible = True
                    ElseIf kontro < 30 Then
                        Label14.Text = kontro.ToString & " gün. Lisans süreniz bitmek üzeredir."
                        Label14.Refresh()
                        Label14.Visible = True
                    End If
                End If
                Exit Sub

            Else

                ' With no license file, demo mode stays on unless the entered key passes.
                sysFirstTarih = True
                Demomu = 1
                Disket = ""
                Sifir = ""

                ' The entered key is read from GeriDonus after the dialog closes.
                Using Sfr As New SifreAl(Nothing)
                    Sfr.ShowDialog(Me)
                End Using
                c_sifre = Sifre
                tkontrol = GeriDonus

                ' A key that is not nine characters leaves demo mode on and returns without a
                ' message.
                If Len(tkontrol) <> 9 Then
                    Demomu = 1
                    HataSay = 1
                    Exit Sub
                End If
                st0 = ""
                ' This is the same decoding and check as for an existing file, applied to the
                ' typed key.
                For Com = 1 To 9
                    nd = Mid(tkontrol, Com, 1)
                    c8 = Mid(Sifre, Com + 10, 1)
                    If nd = "-" Then
                        st0 = st0 & nd
                    Else
                        X = Val("&H" & nd) - Com + 5 + Val("&H" & c8)
                        If X < 0 Then X = X + 10
                        If X < 0 Then X = X + 10

                        If X > 9 Then X = X - 10
                        If X > 9 Then X = X - 10

                        st0 = st0 + HexaOnluk(X)
                    End If
                Next
                dd = "     "
                cc = ort
                aa = "         "
                n1 = "         "

                ' On a match, bb joins the request code and the key. Its characters are then
                ' scattered into the file in the same layout the reading branch expects.
                If st0 = "3947-2567" Then
                    bb = c_sifre & tkontrol
                    aa = bb
                    n1 = cc
                    TarihiAl = FirstTarih
                    Demomu = 0
                Else
                    Demomu = 1
                    MsgBox("Karşı Şifre Yanlış" & vbCr & "Lütfen Satıcınızla görüşün")
                    HataSay = 0
                    Exit Sub
                End If
                Dim rasgele As Object
                rasgele = New Random
                For Com = 1 To 512
                    gecstr = gecstr + Chr(rasgele.next(48, 57))
                Next Com
                ' A new file starts its run counter at zero.
                sayikac = "0000"
                biyilonce = Mid(bb, 1, 4)
                biyilonce = Now.ToString("dd.MM.yyyy")
                Mid(gecstr, 15, 1) = Mid(bb, 1, 1)
                Mid(gecstr, 37, 1) = Mid(bb, 2, 1)
                Mid(gecstr, 3, 1) = Mid(bb, 3, 1)
                Mid(gecstr, 49, 1) = Mid(bb, 4, 1)
                Mid(gecstr, 149, 1) = Mid(bb, 6, 1)
                Mid(gecstr, 58, 1) = Mid(bb, 7, 1)
                Mid(gecstr, 128, 1) = Mid(bb, 8, 1)
                Mid(gecstr, 202, 1) = Mid(bb, 9, 1)
                Mid(gecstr, 150, 1) = Mid(sayikac, 1, 1)
                Mid(gecstr, 59, 1) = Mid(sayikac, 2, 1)
                Mid(gecstr, 129, 1) = Mid(sayikac, 3, 1)
                Mid(gecstr, 203, 1) = Mid(sayikac, 4, 1)
                Mid(gecstr, 315, 1) = Mid(bb, 11, 1)
                Mid(gecstr, 337, 1) = Mid(bb, 12, 1)
                Mid(gecstr, 303, 1) = Mid(bb, 13, 1)
                Mid(gecstr, 349, 1) = Mid(bb, 14, 1)
                Mid(gecstr, 449, 1) = Mid(bb, 16, 1)
                Mid(gecstr, 358, 1) = Mid(bb, 17, 1)
                Mid(gecstr, 428, 1) = Mid(bb, 18, 1)
                Mid(gecstr, 502, 1) = Mid(bb, 19, 1)
                Mid(gecstr, 151, 1) = Mid(bb, 20, 1)
                Mid(gecstr, 60, 1) = Mid(bb, 21, 1)
                Mid(gecstr, 130, 1) = Mid(bb, 22, 1)
                Mid(gecstr, 204, 1) = Mid(bb, 23, 1)
                Mid(gecstr, 351, 1) = Mid(bb, 25, 1)
                Mid(gecstr, 260, 1) = Mid(bb, 26, 1)
                Mid(gecstr, 330, 1) = Mid(bb, 27, 1)
                Mid(gecstr, 404, 1) = Mid(bb, 28, 1)
                ' The file is overwritten with the single padded line.
                FileOpen(11, YPT, OpenMode.Output)
                PrintLine(11, gecstr)
                FileClose(11)
                Exit Sub
            End If

        End If
' This is reached through GoTo when the stored date code is malformed, or when an early path falls
' through. Either way, demo mode stays on.
kilit:
        Demomu = 1

    End Sub

End Class
