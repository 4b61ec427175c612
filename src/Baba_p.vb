Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class Baba
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a machine-bound code from the serial number of the drive holding the application and
    ''' from today's date. If the license file next to the executable exists, it checks that file
    ''' and rewrites it. If not, it asks for a response code through SifreAl and, when the code is
    ''' accepted, creates the file. It reports its result only through shared state: Demomu (0
    ''' licensed, 1 demo), Derece, Sifre, TarihiAl, gecstr and Label14.
    ''' </summary>
    Private Sub kullanilmayan()
        Dim i As Integer, p As Integer, q As Integer
        Dim drvObj As Object, driv As Object, total As Long, totgb As Double, freeb As Double, drl As String
        Dim sLastRec As String
        Dim RTrim1 As String
        Dim Karshi As String
        Dim aa As String
        Dim bb As String
        Dim cc As String
        Dim _Tmp As Long
        Dim tr As String, Snr As String, Tarih As String
        Dim Tmp As Integer, Demo As Short
        Dim Derece As Integer, Tmp0 As Integer, KarsiTuru As String
        Dim htmp As String, htmp3 As String, htmp4 As String, Len1 As Integer, Len2 As Integer
        Dim Kodu_Cocuk As String, KarsiNik As String
        Dim DestekSuresi As Integer, Drm As Short, DrmK As String, KarsiTck As String
        Dim KodCocuk As String
        Dim dgb As String
        Dim gm As String
        Dim ga As String
        Dim gy As String
        Dim Nik As String
        Dim Txt As String
        Dim gSnr As String, Karsilik2 As String
        Dim Tarih2 As String, Tarih3 As String, Tarih4 As String, TarihTSet As String
        Dim xxcc As String
        Dim gdona As String
        Dim KarsiVarmi As Boolean
        Dim Rastgele As Object
        Dim tek As TimeSpan
        Dim trihsf As Integer
        Dim drv, dosyaadi As String
        ' Maps an index to a hex digit; the wrapping arithmetic below reduces each value to 0–9
        ' before it is used as an index.
        HexaOnluk = New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F"}
        drv = "C:\"
        DrmK = "C"
        KodCocuk = "0000-0000"
        'Aktif hd bilgisi alınıyor
        drvObj = CreateObject("Scripting.FileSystemObject")
        ' The serial is read only when the drive reports IsReady; otherwise -1 is used, whose Long
        ' hex form is sixteen F characters.
        driv = drvObj.GetDrive(drvObj.GetDriveName(System.AppDomain.CurrentDomain.BaseDirectory))
        With driv
            If .IsReady Then
                total = .SerialNumber
            Else
                total = -1
            End If
        End With
        driv = Nothing
        drvObj = Nothing
        cc = "         "
        bb = "         "
        ' Eight or fewer hex digits are split as the first four, a dash, then the rest, e.g.
        ' 1A2B3C4D becomes 1A2B-3C4D; a longer (negative) value uses only characters 9 onward, its
        ' low 32 bits.
        Sifre = Hex(total)
        If Len(Sifre) < 9 Then
            Sifre = Mid(Sifre, 1, 4) & "-" & Mid(Sifre, 5)
        Else
            Sifre = Mid(Sifre, 9, 4) & "-" & Mid(Sifre, 13)
        End If
        ' Short serials are right-padded with zeros to nine characters, e.g. ABC becomes ABC- and
        ' then ABC-00000.
        If Len(Sifre) < 9 Then
            For Tmp = Len(Sifre) + 1 To 9
                Sifre = Sifre & "0"
            Next
        End If
        '---------------
        Dim Versiyon1 As String, Versiyon As String, Versiyonuk As String
        ' Next year, month and day concatenated without zero padding; it ends up only in xxcc on
        ' the accepted-response path.
        Versiyon = Trim(CStr(Year(Now) + 1)) & Trim(CStr(Month(Now))) & Trim(CStr(DateAndTime.Day(Now)))
        dgb = ""
        Snr = ""
        gm = ""
        ga = ""
        '---------------------------------------------------
        tr = Format(Now, "dd.MM.yyyy")
        aa = tr
        ' A system clock earlier than the fixed date literal ends the application immediately.
        If Date.ParseExact(aa, "dd.MM.yyyy", Nothing) < #6/28/2008# Then
            MsgBox("Sistem tarihini kontrol ediniz")
            End
        End If
        cc = ""
        ' Each date digit maps to the same single hex digit, so cc is the eight digits of ddMMyyyy
        ' and aa becomes the date code in the form ddMM-yyyy.
        For Tmp = 1 To 10
            htmp = Mid(aa, Tmp, 1)
            If htmp <> "." Then
                htmp3 = Val(htmp)
                cc = cc + Hex(htmp3)

            End If
        Next
        aa = Mid(cc, 1, 4) & "-" & Mid(cc, 5)
        '-----------------------------------------------------
        If Len(aa) <> 9 Then
            Demomu = 1
            Derece = 2
            GoTo UYAR
        End If
        ' 1 ile alınan şifre çözülüp küçük snr ona eklenerek 
        ' karşı şifre üretiliyoruz
        For Tmp = 1 To Len(Sifre)
            htmp = Mid(Sifre, Tmp, 1)
            htmp3 = Mid(aa, Tmp, 1)
            If htmp = "-" Or htmp = " " Then
                Snr = Snr & htmp
            Else
                X = Val("&H" & htmp) + 5 + Val("&H" & htmp3) + Tmp
                If X > 9 Then X = X - 10
                If X > 9 Then X = X - 10
                Snr = Snr + HexaOnluk(X)
            End If
        Next
        Sifre = Snr
        If Len(Sifre) < 9 Then
            For Tmp = 1 To 9 - Len(Sifre)
                Sifre = Sifre & "0"
            Next
        End If
        ' Karshi keeps the machine code, which the existing-file check recomputes and compares.
        Karshi = Sifre
        '-------------------------------------------------------

        Sifre = aa & "-" & Sifre & vbCrLf & "Lütfen Karşı Şifreyi giriniz"
        dosyaadi = My.Application.Info.DirectoryPath & "\" & "sys4104hok.dll"
        gecstr = ""
        gSnr = ""
        Karsilik2 = Space(10)
        Tarih2 = "  "
        Tarih3 = "  "
        Tarih4 = "    "
        TarihTSet = "    "
        ' An existing license file is validated and refreshed; otherwise execution falls through
        ' to the interactive request below.
        If Dir$(dosyaadi, vbNormal) <> "" Then

            ' Only the first line is used. The data sits at fixed scattered character positions,
            ' and the remaining characters are filler.
            FileOpen(11, dosyaadi, OpenMode.Input, , OpenShare.Default)
            gSnr = LineInput(11)
            gecstr = gSnr
            FileClose(11)
            ' Reassembles the stored date code ddMM-yyyy from positions 15, 37, 3, 49, 149, 58,
            ' 128 and 202.
            Mid(Tarih2, 1, 1) = Mid(gecstr, 15, 1)
            Mid(Tarih2, 2, 1) = Mid(gecstr, 37, 1)
            Mid(Tarih3, 1, 1) = Mid(gecstr, 3, 1)
            Mid(Tarih3, 2, 1) = Mid(gecstr, 49, 1)
            Mid(Tarih4, 1, 1) = Mid(gecstr, 149, 1)
            Mid(Tarih4, 2, 1) = Mid(gecstr, 58, 1)
            Mid(Tarih4, 3, 1) = Mid(gecstr, 128, 1)
            Mid(Tarih4, 4, 1) = Mid(gecstr, 202, 1)
            aa = Tarih2 & Tarih3 & "-" & Tarih4
            ' Recomputes the serial part exactly as at the top, so the machine code can be
            ' regenerated with the stored date instead of today's.
            cc = Hex(total)
            If Len(cc) < 9 Then
                cc = Mid(cc, 1, 4) & "-" & Mid(cc, 5)
            Else
                cc = Mid(cc, 9, 4) & "-" & Mid(cc, 13)
            End If
            If Len(cc) < 9 Then
                For Tmp = Len(cc) + 1 To 9
                    cc = cc & "0"
                Next
            End If
            If Len(aa) <> 9 Then
                Demomu = 1
                Derece = 2
                GoTo UYAR
            End If
            ' 1 ile alınan şifre çözülüp küçük snr ona eklenerek 
            ' karşı şifre üretiliyoruz
            RTrim1 = ""
            ' Uses the same mixing formula as the first loop, but with the stored date code, so
            ' the result matches the stored machine code only on the same drive.
            For Tmp = 1 To Len(cc)
                htmp = Mid(cc, Tmp, 1)
                htmp3 = Mid(aa, Tmp, 1)
                If htmp = "-" Or htmp = " " Then
                    RTrim1 = RTrim1 & htmp
                Else
                    X = Val("&H" & htmp) + 5 + Val("&H" & htmp3) + Tmp
                    If X > 9 Then X = X - 10
                    If X > 9 Then X = X - 10
                    RTrim1 = RTrim1 + HexaOnluk(X)
                End If
            Next
            Karshi = RTrim1
            '-------------------------------------------------------
            Mid(TarihTSet, 1, 1) = Mid(gecstr, 150, 1)
            Mid(TarihTSet, 2, 1) = Mid(gecstr, 59, 1)
            Mid(TarihTSet, 3, 1) = Mid(gecstr, 129, 1)
            Mid(TarihTSet, 4, 1) = Mid(gecstr, 203, 1)
            ' Builds 18 characters: the stored machine code (four characters, dash, four), a dash,
            ' then the eight stored response characters.
            xxcc = Space(18)
            Mid(xxcc, 1, 1) = Mid(gecstr, 315, 1)
            Mid(xxcc, 2, 1) = Mid(gecstr, 337, 1)
            Mid(xxcc, 3, 1) = Mid(gecstr, 303, 1)
            Mid(xxcc, 4, 1) = Mid(gecstr, 349, 1)
            Mid(xxcc, 5, 1) = "-"
            Mid(xxcc, 6, 1) = Mid(gecstr, 449, 1)
            Mid(xxcc, 7, 1) = Mid(gecstr, 358, 1)
            Mid(xxcc, 8, 1) = Mid(gecstr, 428, 1)
            Mid(xxcc, 9, 1) = Mid(gecstr, 502, 1)
            Mid(xxcc, 10, 1) = "-"
            Mid(xxcc, 11, 1) = Mid(gecstr, 151, 1)
            Mid(xxcc, 12, 1) = Mid(gecstr, 60, 1)
            Mid(xxcc, 13, 1) = Mid(gecstr, 130, 1)
            Mid(xxcc, 14, 1) = Mid(gecstr, 204, 1)
            Mid(xxcc, 15, 1) = Mid(gecstr, 351, 1)
            Mid(xxcc, 16, 1) = Mid(gecstr, 260, 1)
            Mid(xxcc, 17, 1) = Mid(gecstr, 330, 1)
            Mid(xxcc, 18, 1) = Mid(gecstr, 404, 1)
            ' A mismatch means the file belongs to another machine. An older .bozuk file is
            ' deleted first, because File.Move throws when the destination exists. The license
            ' file is then renamed and the application ends.
            If Karshi <> Mid(xxcc, 1, 9) Then
                MessageBox.Show("Lisans dosyası bozuk (farklı bilgisayar için alınmış). Lütfen yeni şifre alın")
                If IO.File.Exists(My.Application.Info.DirectoryPath & "\" & "sys4104hok.bozuk") Then
                    Kill(My.Application.Info.DirectoryPath & "\" & "sys4104hok.bozuk")
                End If
                IO.File.Move(dosyaadi, My.Application.Info.DirectoryPath & "\" & "sys4104hok.bozuk")
                End
            End If
            ' xxcc becomes 28 characters: the date code at 1–9, the machine code at 11–19 and the
            ' response at 21–28.
            xxcc = Tarih2 & Tarih3 & "-" & Tarih4 & "-" & xxcc
            RTrim1 = ""

            ' Sifre is given the same first 19 characters as on the interactive path, so the
            ' shared decoding formula finds the machine code at Tmp+10.
            Sifre = Mid(xxcc, 1, 19)

            ' The eight response characters are reformatted as xxxx-xxxx, so the dash falls at
            ' position 5 as in typed input.
            aa = Mid(xxcc, 21, 4) & "-" & Mid(xxcc, 25)
            ' Decoding uses response digit - position + 5 + machine digit, folded into 0–9 by
            ' adding or subtracting 10 up to twice. For example, 7 at position 1 with machine
            ' digit 3 gives 7-1+5+3=14, then 4. The result must equal the fixed constant checked
            ' below.
            For Tmp = 1 To 9
                htmp = Mid(aa, Tmp, 1)
                htmp4 = Mid(Sifre, Tmp + 10, 1)
                If htmp = "-" Then
                    RTrim1 = RTrim1 & htmp
                Else
                    X = Val("&H" & htmp) - Tmp + 5 + Val("&H" & htmp4)
                    If X < 0 Then X = X + 10
                    If X < 0 Then X = X + 10
                    If X > 9 Then X = X - 10
                    If X > 9 Then X = X - 10
                    RTrim1 = RTrim1 & HexaOnluk(X)
                End If
            Next
            ' A counter above 2000 ends the application without a message.
            If Val(TarihTSet) > 2000 Then
                End
            ElseIf RTrim1 <> "3947-2567" Then
                MessageBox.Show("Lisans dosyası bozuk. Lütfen yeni şifre alın")
                If IO.File.Exists(My.Application.Info.DirectoryPath & "\" & "sys4104hok.bozuk") Then
                    Kill(My.Application.Info.DirectoryPath & "\" & "sys4104hok.bozuk")
                End If
                IO.File.Move(dosyaadi, My.Application.Info.DirectoryPath & "\" & "sys4104hok.bozuk")
                End
            Else
                ' Accepted: the file is rewritten with the counter incremented and left-padded to
                ' four digits, e.g. 41 becomes 42 and then 0042.
                Demomu = 0
                Rastgele = New Random()
                For Tmp = 1 To 512
                    ' Random filler is appended after the line that was read. The Mid statements
                    ' then write the date code, counter, machine code and response back to their
                    ' fixed positions.
                    gecstr = gecstr & Chr(Rastgele.next(48, 57))
                Next
                TarihTSet = Trim(Str(Val(TarihTSet) + 1))
                Select Case Len(TarihTSet)
                    Case 1
                        TarihTSet = "000" & TarihTSet
                    Case 2
                        TarihTSet = "00" & TarihTSet
                    Case 3
                        TarihTSet = "0" & TarihTSet
                End Select
                Mid(gecstr, 15, 1) = Mid(Tarih2, 1, 1)
                Mid(gecstr, 37, 1) = Mid(Tarih2, 2, 1)
                Mid(gecstr, 3, 1) = Mid(Tarih3, 1, 1)
                Mid(gecstr, 49, 1) = Mid(Tarih3, 2, 1)
                Mid(gecstr, 149, 1) = Mid(Tarih4, 1, 1)
                Mid(gecstr, 58, 1) = Mid(Tarih4, 2, 1)
                Mid(gecstr, 128, 1) = Mid(Tarih4, 3, 1)
                Mid(gecstr, 202, 1) = Mid(Tarih4, 4, 1)
                Mid(gecstr, 150, 1) = Mid(TarihTSet, 1, 1)
                Mid(gecstr, 59, 1) = Mid(TarihTSet, 2, 1)
                Mid(gecstr, 129, 1) = Mid(TarihTSet, 3, 1)
                Mid(gecstr, 203, 1) = Mid(TarihTSet, 4, 1)
                '--------------------------------------------
                Mid(gecstr, 315, 1) = Mid(xxcc, 11, 1)
                Mid(gecstr, 337, 1) = Mid(xxcc, 12, 1)
                Mid(gecstr, 303, 1) = Mid(xxcc, 13, 1)
                Mid(gecstr, 349, 1) = Mid(xxcc, 14, 1)
                Mid(gecstr, 449, 1) = Mid(xxcc, 16, 1)
                Mid(gecstr, 358, 1) = Mid(xxcc, 17, 1)
                Mid(gecstr, 428, 1) = Mid(xxcc, 18, 1)
                Mid(gecstr, 502, 1) = Mid(xxcc, 19, 1)
                Mid(gecstr, 151, 1) = Mid(xxcc, 21, 1)
                Mid(gecstr, 60, 1) = Mid(xxcc, 22, 1)
                Mid(gecstr, 130, 1) = Mid(xxcc, 23, 1)
                Mid(gecstr, 204, 1) = Mid(xxcc, 24, 1)
                Mid(gecstr, 351, 1) = Mid(xxcc, 25, 1)
                Mid(gecstr, 260, 1) = Mid(xxcc, 26, 1)
                Mid(gecstr, 330, 1) = Mid(xxcc, 27, 1)
                Mid(gecstr, 404, 1) = Mid(xxcc, 28, 1)
                '-----------------------------------------------
                FileOpen(11, dosyaadi, OpenMode.Output, , OpenShare.Default)
                PrintLine(11, gecstr)
                FileClose(11)
                ' Elapsed time is measured from the stored license date. trihsf is 365 minus the
                ' elapsed days, rounded to an integer; for example, 340 days elapsed leaves 25 and
                ' shows the warning.
                TarihiAl = Tarih2 & "." & Tarih3 & "." & Tarih4
                tek = Now - TarihiAl
                Label14.Text = ""
                Label14.Refresh()
                trihsf = (365 - (tek.TotalDays()))
                If (trihsf) < 1 Then
                    Label14.Text = "Lisans süreniz ve yazılım destek hakkınız sona ermiştir. "
                    Label14.Refresh()
                    Label14.Visible = True
                ElseIf trihsf < 30 Then
                    Label14.Text = trihsf.ToString & " gün. Lisans süreniz bitmek üzeredir."
                    Label14.Refresh()
                    Label14.Visible = True
                End If
            End If
            ' The existing-file path ends here, so the dialog below runs only when no license file
            ' was found.
            Exit Sub
        End If
        ' The run stays a demo unless the response entered in the dialog decodes correctly.
        KarsiVarmi = True
        Demomu = 1
        DrmK = ""
        KodCocuk = ""
        ' The dialog receives a callback that forwards its integer code to D with an empty string.
        Using m As New SifreAl(
                Function(kod As Integer) D(kod, String.Empty)
            )
            m.ShowDialog(Me)
        End Using
        ' The entered response is read from GeriDonus; any length other than nine keeps demo mode
        ' and sets Derece to 1.
        Karshi = Sifre
        aa = GeriDonus
        If Len(aa) <> 9 Then
            Demomu = 1
            Derece = 1
            Exit Sub
        End If
        ' 1 ile alınan şifre çözülüp küçük snr ona eklenerek 
        ' karşı şifre üretiliyoruz
        RTrim1 = ""
        ' Uses the same decoding formula as the existing-file check, so a response accepted here
        ' is also accepted when the saved file is read back.
        For Tmp = 1 To 9
            htmp = Mid(aa, Tmp, 1)
            htmp4 = Mid(Sifre, Tmp + 10, 1)
            If htmp = "-" Then
                RTrim1 = RTrim1 & htmp
            Else
                X = Val("&H" & htmp) - Tmp + 5 + Val("&H" & htmp4)
                If X < 0 Then X = X + 10
                If X < 0 Then X = X + 10
                If X > 9 Then X = X - 10
                If X > 9 Then X = X - 10
                RTrim1 = RTrim1 & HexaOnluk(X)
            End If
        Next
        Tarih = "     "
        bb = Versiyon
        gdona = "         "
        xxcc = "         "
        ' On acceptance, cc joins the prompt text and the response, and the license date becomes
        ' today's date from tr.
        If RTrim1 = "3947-2567" Then
            cc = Karshi & aa
            gdona = cc
            xxcc = bb
            TarihiAl = Date.ParseExact(tr, "dd.MM.yyyy", Nothing)
            Demomu = 0
        Else
            Demomu = 1
            ' A wrong response keeps demo mode, sets Derece to 0 and writes no file.
            MsgBox("Karşı Şifre Yanlış" & Chr(13) & "Lütfen Satıcınızla görüşün")
            Derece = 0
            Exit Sub
        End If
        Rastgele = New Random()
        For Tmp = 1 To 512
            gecstr = gecstr & Chr(Rastgele.next(48, 57))
        Next
        ' A new license starts with the counter at 0000.
        TarihTSet = "0000"
        Txt = Mid(cc, 1, 4)
        Txt = Now.ToString("dd.MM.yyyy") 'nesne ile bugünün tarihini alcaz
        ' Writes the date code, counter and machine code to the same positions the existing-file
        ' branch reads them from. Output mode creates or overwrites the file.
        Mid(gecstr, 15, 1) = Mid(cc, 1, 1)
        Mid(gecstr, 37, 1) = Mid(cc, 2, 1)
        Mid(gecstr, 3, 1) = Mid(cc, 3, 1)
        Mid(gecstr, 49, 1) = Mid(cc, 4, 1)
        Mid(gecstr, 149, 1) = Mid(cc, 6, 1)
        Mid(gecstr, 58, 1) = Mid(cc, 7, 1)
        Mid(gecstr, 128, 1) = Mid(cc, 8, 1)
        Mid(gecstr, 202, 1) = Mid(cc, 9, 1)
        Mid(gecstr, 150, 1) = Mid(TarihTSet, 1, 1)
        Mid(gecstr, 59, 1) = Mid(TarihTSet, 2, 1)
        Mid(gecstr, 129, 1) = Mid(TarihTSet, 3, 1)
        Mid(gecstr, 203, 1) = Mid(TarihTSet, 4, 1)
        Mid(gecstr, 315, 1) = Mid(cc, 11, 1)
        Mid(gecstr, 337, 1) = Mid(cc, 12, 1)
        Mid(gecstr, 303, 1) = Mid(cc, 13, 1)
        Mid(gecstr, 349, 1) = Mid(cc, 14, 1)
        Mid(gecstr, 449, 1) = Mid(cc, 16, 1)
        Mid(gecstr, 358, 1) = Mid(cc, 17, 1)
        Mid(gecstr, 428, 1) = Mid(cc, 18, 1)
        Mid(gecstr, 502, 1) = Mid(cc, 19, 1)
        Mid(gecstr, 151, 1) = Mid(cc, 20, 1)
        Mid(gecstr, 60, 1) = Mid(cc, 21, 1)
        Mid(gecstr, 130, 1) = Mid(cc, 22, 1)
        Mid(gecstr, 204, 1) = Mid(cc, 23, 1)
        Mid(gecstr, 351, 1) = Mid(cc, 25, 1)
        Mid(gecstr, 260, 1) = Mid(cc, 26, 1)
        Mid(gecstr, 330, 1) = Mid(cc, 27, 1)
        Mid(gecstr, 404, 1) = Mid(cc, 28, 1)
        FileOpen(11, dosyaadi, OpenMode.Output, , OpenShare.Default)
        PrintLine(11, gecstr)
        FileClose(11)
        Exit Sub
' Reached only through GoTo, when a date code does not have nine characters.
UYAR:
        Demomu = 1
    End Sub

End Class
