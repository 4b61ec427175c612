' Holds application-wide shared state (exam settings, colours, language strings, licence fields)
' and helper routines that read or update it and the main form Ana. CheckIt and CheckItYeni read a
' licence key string and take a licence date from its leading characters. They compare that date
' with the build date constant and today, writing warnings to Ana.Label14. They then transform the
' serial number of the drive the program runs from and return -1 only when that result, combined
' with the key's tail, equals a fixed pattern. The other helpers convert Turkish letters to and
' from a single-byte form, parse Turkish-formatted numbers, look up codes in DAO tables of
' SinavDosyaAdi, rotate theme images on Ana and fill DilKarsiligi with English labels; most use On
' Error Resume Next, so failures fall through silently.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.SQLite
Imports System.Drawing.Drawing2D 'Grafik
Imports System.Drawing
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic

Module Module1
    ''' <summary>
    ''' One DAO engine is created when the module loads and shared by Kod_Kar and Kod_Kar1, each of
    ''' which opens and closes its own Database object on it.
    ''' </summary>
    Public AccessDatabaseEngine As Microsoft.Office.Interop.Access.Dao.DBEngine = New Microsoft.Office.Interop.Access.Dao.DBEngine
    ''' <summary>
    ''' ANSI Win32 call that writes the system directory into the caller's preallocated string and
    ''' returns the number of characters written; GetSysDir supplies the buffer.
    ''' </summary>
    Public Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpbuffer As String, ByVal nSize As Integer) As Integer
    Public Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpbuffer As String, ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' Only LogoVar, OzelListe10 and OzelListeKat take the Boolean type here; Dersimiz is an Object
    ''' array with bounds 0..6 by 0..30, so it has 7 x 31 slots.
    ''' </summary>
    Public Dersimiz(6, 30) As Object, LogoVar, OzelListe10, OzelListeKat As Boolean
    Public AlTarih(4) As String
    Public BarajOlsun As Double
    Public Bucuklu, IsimDosyadan, YuzPuan, NetlerEksi As Boolean
    Public Sartimiz, CevMsg As String
    Public SinavNo As Object
    Public IndexAdi As Object, Dersane_Adi, SinavTarihi As String
    Public IndexAdi1 As Object
    Public IlkKagit As Short
    Public Yapamayanlar As Short
    ''' <summary>
    ''' Takes handles as Integer; the SRC raster-operation constants below are the values meant for
    ''' its dwRop argument.
    ''' </summary>
    Public Declare Function BitBlt Lib "GDI32" (ByVal hDestDC As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal XSrc As Integer, ByVal YSrc As Integer, ByVal dwRop As Integer) As Integer
    Public Const TWIPS As Short = 1
    Public Const PIXELS As Short = 3
    Public Const RES_INFO As Short = 2
    Public Const MINIMIZED As Short = 1
    Public Const SRCCOPY = &HCC0020 '  (DWORD) dest = source
    Public Const SRCERASE = &H440328 '  (DWORD) dest = source And (Not dest)
    Public Const SRCINVERT = &H660046 '  (DWORD) dest = source Xor dest
    Public Const SRCAND = &H8800C6 '  (DWORD) dest = source And dest '
    Public Declare Function GetDesktopWindow Lib "User32" () As Integer
    Public Declare Function GetDC Lib "User32" (ByVal hWnd As Integer) As Integer
    Public Declare Function ReleaseDC Lib "User32" (ByVal hWnd As Integer, ByVal hDC As Integer) As Integer
    ''' <summary>
    ''' ANSI volume query; the serial number comes back through the ByRef lpVolumeSerialNumber, and
    ''' the name buffers must be preallocated by the caller, as rgbGetVolumeInformationRDI does.
    ''' </summary>
    Public Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer
    ''' <summary>
    ''' CheckIt and CheckItYeni set NesOzel to the first nine characters of the processed key, a
    ''' dash, then its last nine characters.
    ''' </summary>
    Public NesOzel, Uzanti As String
    Friend DosyaAdi As String
    ''' <summary>
    ''' Build date of this program; a licence date more than 365 days before it makes CheckIt and
    ''' CheckItYeni ask for a new key.
    ''' </summary>
    Public Const YapimTarihi As Date = #4/20/2025#
    Public DbsKarakter, OgrKarakter, SBSorDBS, CryBayrak As Short
    ''' <summary>
    ''' Licence start date read from the key by CheckIt and CheckItYeni; the days-remaining
    ''' countdown on Ana.Label14 is measured from it.
    ''' </summary>
    Public TarihiAl As Date
    Public Ders1, Ders6 As String
    Public Ders4, Ders2, Ders3, Ders5, Ders10, Ders8, Ders7, Ders9 As Object
    Public Ders11 As Object
    Public Ders12 As String
    Public SaySoru As Integer
    Public AyriAyri As Boolean
    Public CevrimKullanilsin As Boolean
    Public CarR As String
    Public Formulu, DSozSoru, SayisalB, SayisalA, SozelA As String
    Public SozelB, SozelC, SayisalC, SayisalD, SozelD As String
    Public SozelE, SayisalE, SozelF, SozelG, SozelH As String
    Public HerKitapAyri As Boolean
    Public KontrolBm As Object
    Public Demomu As Short
    Public ExcelDosyaAdi As String
    Public Sayacimsi As Integer
    Public ToplamDersSay As Integer
    Public BirinciRenk As Integer
    Public IkinciRenk As Integer
    Public IndexDizi As String
    Public HangiRenk As Integer
    Public Nereden As String
    Public ArkaKirmizi As Single
    Public ArkaYesil As Single
    Public ArkaMavi As Single
    Public OnRenk As Single
    Public Temasi As String
    Public OnKirmizi As Integer
    Public OnYesil As Integer
    Public OnMavi As Integer
    Public TamSayiOlsun As Boolean
    Public TemaKullanilsin As Boolean
    ''' <summary>
    ''' Position of the theme image SilYukle showed last, counted from 1 in folder order; 0 makes
    ''' the next call show the first file.
    ''' </summary>
    Public ResimSayaci As Integer
    Public KurumAdi, TopluSinavNo As String
    Public KullanilanDil As String
    ''' <summary>
    ''' Bounds 0..56, so 57 colour slots.
    ''' </summary>
    Public renkler(56) As Color
    ''' <summary>
    ''' Bounds 0..1500; dilkarsiligisub fills only indices 1 to 265, leaving index 0 and everything
    ''' above 265 as they were.
    ''' </summary>
    Public DilKarsiligi(1500) As String
    Public IsimlerDosyadan As Boolean = False
    Public DosAdisi As String
    Public Sifre As String
    Public GeriDonus As String
    Public Coklumu As Integer
    Public GenelBayrak As Boolean = False
    Public SinavTipNo, AktarKullanici, xAciklama As String
    Public DilAnadan As Boolean
    Public utfmi As Boolean
    Public ResimKlasor As String
    Public KitapcikDikkateAlinmasin As Boolean
    ''' <summary>
    ''' Path of the Access database that Kod_Kar and Kod_Kar1 open on every call, so it must be set
    ''' before either is used.
    ''' </summary>
    Public SinavDosyaAdi As String
    ''' <summary>
    ''' Returns the Windows system directory, or an empty string if the API call fails, because a
    ''' failed call returns 0 and Left then takes no characters.
    ''' </summary>
    Public Function GetSysDir() As String
        On Error Resume Next
        Dim sDir As String, lRet As Short
        'create a buffer
        sDir = Space(256)
        ' Passing 255 for a 256-character buffer leaves room for the terminating null; on success
        ' the return value is the path length without that null.
        lRet = GetSystemDirectory(sDir, 255)

        ' Left cuts off the unused space padding, so the result holds only the path.
        GetSysDir = Left(sDir, lRet)
    End Function
    'Windows Dizininin dizinini verir
    Public Function GetWinDir() As String
        ' Same buffer pattern as GetSysDir, but for the Windows directory; failure yields an empty
        ' string.
        On Error Resume Next
        Dim sDir As String, lRet As Short
        'create a buffer:
        sDir = Space(256)
        lRet = GetWindowsDirectory(sDir, 255)

        GetWinDir = Left(sDir, lRet)
    End Function
    ''' <summary>
    ''' Checks a licence key (gelen) against this machine and returns -1 on a match and 0 otherwise.
    ''' It returns 2 when the licence is over a year older than the build and the user clicks OK;
    ''' Cancel ends the whole process through End. gelen2 is a second key that is processed only
    ''' when it is non-empty and differs from gelen.
    ''' </summary>
    Public Function CheckIt(ByRef gelen As String, ByRef gelen2 As String) As Integer
        On Error Resume Next
        Dim sonuc0, sonuc1, sonuc2 As Integer
        Dim sonuc3, sonuc4 As Integer
        Dim tamam, demosira, muhuri, numara As String
        Dim gelenUp, gelenDown, gecen1, UpPart, DownPart, altNes As String
        Dim gelenUp2, gelenDown2, gecen2, UpPart2, DownPart2 As String
        Dim kopyaUp, kopyaDown As String
        Dim sirasi, mevcut, std, max As String
        Dim Sektor1, sektor2, sektor3, aday, BirSayi, IkiSayi, katsayi, b As String
        Dim SistemDizini, SistemSurucu, IslemSistemSurucu, NumaraSurucu As String
        Dim sNum As String = ""
        Dim c As Integer
        Dim st, gecen As String
        Dim sc As Short
        Dim GENEL3 As Integer
        Dim DiskNumber As String
        Dim VolumeSerialNumber As Long
        Dim lpMaximumComponentLength As Integer
        Dim lpFileSystemFlags As Integer
        Dim lpFileSystemNameBuffer As String
        Dim dizi() As String
        Dim myMask As String
        dizi = New String() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F"}
        Dim Mesaj As String

        Dim katsayisi As String = ""
        Dim cevir As Date
        Dim RSPM As Integer
        ' Every character is shifted down by 30 code points before any parsing, e.g. "O" (79)
        ' becomes "1" (49).
        c = Len(gelen)
        For RSPM = 1 To c
            katsayisi = katsayisi + Chr(Asc(Mid(gelen, RSPM, 1)) - 30)
        Next
        ' gecen, the last nine processed characters, is the part finally checked against the
        ' machine-derived value.
        gecen = Right(katsayisi, 9)
        ' sonuc1 ends as the position of the second dash, or 0 when the key holds fewer than two;
        ' it is later used as a Mid offset.
        sonuc1 = InStr(katsayisi, "-")
        sonuc1 = InStr(sonuc1 + 1, katsayisi, "-")
        ' sonuc2 is the first place the tail appears, capped at 20; with an empty key it is 0, Mid
        ' then fails on a length of -1 and On Error Resume Next leaves mevcut unset.
        sonuc2 = InStr(katsayisi, gecen)
        If sonuc2 > 20 Then sonuc2 = 20
        mevcut = Mid(katsayisi, 1, sonuc2 - 1)
        std = Left(katsayisi, 9)
        NesOzel = std + "-" + gecen
        ' A fallback date is assigned first, so TarihiAl still holds a value when the key has two
        ' characters or fewer and the date part is skipped.
        TarihiAl = "01.01.2001"
        If Len(std) > 2 Then
            ' The date string is the first two characters of std, a dash, then its remaining
            ' seven; the String-to-Date conversion follows the current culture, and if it fails
            ' the fallback date stays.
            TarihiAl = Mid(std, 1, 2) & "-" & Mid(std, 3)
        Else
            ' Keys too short to hold a date skip both date checks and the label update.
            GoTo 12
        End If
        max = Mid(mevcut, sonuc1 + 1)
        SistemDizini = "C:\"
        SistemSurucu = ""
        NumaraSurucu = ""
        Dim sonKullanmaGunu As TimeSpan = YapimTarihi - TarihiAl
        Dim Mesaj1 As String = "Bu sürümü bilgisayarınızda kullanmak için yeni şifre almanız gerekir" + Chr(13)
        Mesaj1 = Mesaj1 + "Yeni şifre almak için Tamam tıklayınız. Eski sürüm için İptal tıklayınız" + Chr(13) + Chr(13)
        Mesaj1 = Mesaj1 + "Hatırlatma: Lisans kaydı için yazılımı 'Yönetici olarak çalıştırmalısınız'"
        ' A plain integer string parses as a number of days, so this is a span of 365 days.
        Dim YuzYetmisBes As TimeSpan = TimeSpan.Parse("365")
        ' A licence dated more than a year before the build date either returns 2 (OK) or
        ' terminates the program (Cancel); nothing later runs in either case.
        If sonKullanmaGunu > YuzYetmisBes Then
            If MsgBox(Mesaj1, vbOKCancel) = vbOK Then
                Return 2
            Else
                End
            End If
        End If
        Dim gecenGun As TimeSpan = Now - TarihiAl
        Ana.Label14.Text = ""
        Ana.Label14.Refresh()
        ' TotalDays is fractional and the Integer assignment rounds it, e.g. 340.2 days elapsed
        ' gives 24.8, stored as 25, which then shows the under-30-day warning.
        Dim KalanGun As Integer = 365 - gecenGun.TotalDays
        ' Below 1 day shows the expiry text; 1 to 29 days shows the countdown; 30 or more leaves
        ' the label empty.
        If KalanGun < 1 Then
            Ana.Label14.Text = "Lisans süreniz ve yazılım destek hakkınız sona ermiştir. "
            Ana.Label14.Refresh()
            Ana.Label14.Visible = True
        Else
            If KalanGun < 30 Then
                Ana.Label14.Text = KalanGun.ToString & " gün. Lisans süreniz bitmek üzeredir."
                Ana.Label14.Refresh()
                Ana.Label14.Visible = True
            End If
        End If
12:     If (gelen2 = "") Or (gelen2 = gelen) Then GoTo 13
        tamam = ""
        katsayisi = ""
        Dim axp As Integer
        ' The second key gets the same minus-30 character shift as the first.
        c = Len(gelen2)
        For axp = 1 To c
            katsayisi = katsayisi + Chr(Asc(Mid(gelen2, axp, 1)) - 30)
        Next
        ' Unlike the first key, the tail taken from the second key is eight characters long.
        b = Right(katsayisi, 8)
        sonuc3 = InStr(katsayisi, "-")
        sonuc3 = InStr(sonuc3 + 1, katsayisi, "-")
        sonuc4 = InStr(katsayisi, b)
        If sonuc4 < 2 Then
            demosira = " "
        Else
            demosira = Mid(katsayisi, 1, sonuc4 - 1)
        End If
        demosira = Mid(katsayisi, 1, sonuc4 - 1)
        sirasi = Left(katsayisi, 9)
        muhuri = sirasi + "-" + b
        numara = Mid(demosira, sonuc1 + 1)
        gelenUp = ""
        gelenDown = ""
        ' Each character of the second key other than a dash or space is treated as a hex digit
        ' and combined with the std digit at the same position; Val of a non-hex character gives
        ' 0.
        For GENEL3 = 1 To Len(katsayisi)
            gelenDown = Mid(katsayisi, GENEL3, 1)
            gecen1 = Mid(std, GENEL3, 1)
            If (gelenDown = "-") Or (gelenDown = " ") Then
                gelenUp = gelenUp & gelenDown
            Else
                ' Example: digit "A" (10) at position 2 with std digit "3" gives 10 + 5 + 3 + 2 =
                ' 20, and one subtraction of 16 leaves 4, so "4" is appended.
                sc = Val("&H" & gelenDown) + 5 + Val("&H" & gecen1) + GENEL3
                ' Two subtractions bring sums up to 47 back into the 0..15 range of dizi.
                If sc > 15 Then sc = sc - 16
                If sc > 15 Then sc = sc - 16
                tamam = tamam & dizi(sc)
            End If
        Next GENEL3
        altNes = tamam

13:     SistemDizini = "C:\"
        SistemSurucu = "C"
        NumaraSurucu = "0000-0000"
        Dim oFSO, myDrive
        ' FileSystemObject is used late-bound to find the drive holding the program's base
        ' directory; a drive that is not ready gets a serial of -1.
        oFSO = CreateObject("Scripting.FileSystemObject")
        myDrive = oFSO.GetDrive(oFSO.GetDriveName(System.AppDomain.CurrentDomain.BaseDirectory))

        If myDrive.IsReady Then
            VolumeSerialNumber = myDrive.SerialNumber
        Else
            VolumeSerialNumber = -1
        End If
        myDrive = Nothing
        oFSO = Nothing

        ' A serial of up to eight hex digits is split as the first four, a dash, then the rest,
        ' e.g. "1A2B3C4D" becomes "1A2B-3C4D". A negative value gives 16 hex digits with leading
        ' F's, so the else branch takes digits 9 to 16 instead; -1 becomes "FFFF-FFFF".
        numara = Hex(VolumeSerialNumber)
        If Len(numara) < 9 Then
            numara = Mid(numara, 1, 4) + "-" + Mid(numara, 5)
        Else
            numara = Mid(numara, 9, 4) + "-" + Mid(numara, 13)
        End If


        ' Caps the serial text at the nine characters of the "XXXX-XXXX" form.
        If Len(numara) > 9 Then numara = Mid(numara, 1, 9)
        gelenUp = ""
        ' The serial digits go through the same mod-16 mixing with std as the second key, with the
        ' dash passed through unchanged.
        For GENEL3 = 1 To Len(numara)
            gelenDown = Mid(numara, GENEL3, 1)
            gecen1 = Mid(std, GENEL3, 1)
            If (gelenDown = "-") Or (gelenDown = " ") Then
                gelenUp = gelenUp + gelenDown
            Else
                sc = Val("&H" & gelenDown) + 5 + Val("&H" & gecen1) + GENEL3
                If sc > 15 Then sc = sc - 16
                If sc > 15 Then sc = sc - 16
                gelenUp = gelenUp + dizi(sc)
            End If
        Next GENEL3
        numara = gelenUp

        ' After this, characters 11 to 19 of numara are the mixed serial digits, which the next
        ' loop reads at offset GENEL3 + 10.
        numara = std + "-" + numara

        gelenUp = ""
        ' Each of the nine tail characters has its position subtracted and 5 plus the matching
        ' mixed-serial digit added; the checks bring the sum into 0..15, and a dash passes
        ' through.
        For GENEL3 = 1 To 9
            gelenDown = Mid(gecen, GENEL3, 1)
            gecen1 = Mid(numara, GENEL3 + 10, 1)
            If gelenDown = "-" Then
                gelenUp = gelenUp + gelenDown
            Else
                ' Example: tail digit "2" at position 3 with serial digit "1" gives 2 - 3 + 5 + 1
                ' = 5, so "5" is appended.
                sc = Val("&H" & gelenDown) - GENEL3 + 5 + Val("&H" & gecen1)
                If sc < 0 Then sc = sc + 16
                If sc < 0 Then sc = sc + 16
                If sc > 15 Then sc = sc - 16
                If sc > 15 Then sc = sc - 16
                gelenUp = gelenUp + dizi(sc)
            End If
        Next GENEL3
        ' Only an exact match of the computed nine characters with this fixed pattern returns -1,
        ' which VB also treats as True.
        If gelenUp = "3947-2567" Then
            Return -1
        Else
            Return 0
        End If
    End Function
    'Yeni tarih şifreleme kullanılacağı zaman
    Public Function CheckItYeni(ByRef gelen As String, ByRef gelen2 As String) As Integer
        ' Same flow and return values as CheckIt, but the key is read without the minus-30
        ' character shift and all digit mixing is done modulo 10. As a result every computed
        ' character is a decimal digit, not a hex one.
        On Error Resume Next
        Dim tamam, demosira, muhuri, numara As String
        Dim gelenUp, gelenDown, gecen1, UpPart, DownPart, altNes As String
        Dim gelenUp2, gelenDown2, gecen2, UpPart2, DownPart2 As String
        Dim kopyaUp, kopyaDown As String
        Dim sirasi, mevcut, std, max As String
        Dim Sektor1, sektor2, sektor3, aday, BirSayi, IkiSayi, katsayi, b As String
        Dim SistemDizini, SistemSurucu, IslemSistemSurucu, NumaraSurucu As String
        Dim sNum As String = ""
        Dim c, sonuc0, sonuc1, sonuc2 As Integer
        Dim sonuc3, sonuc4, GENEL3 As Integer
        Dim st, gecen As String
        Dim sc As Short
        Dim DiskNumber As String
        Dim VolumeSerialNumber As Long
        Dim lpMaximumComponentLength As Integer
        Dim lpFileSystemFlags As Integer
        Dim lpFileSystemNameBuffer As String
        Dim MyMask As String
        Dim dizi() As String
        dizi = New String() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F"}
        Dim Mesaj As String

        gecen = ""
        ' The key is used as typed, so the date and tail come straight from its visible
        ' characters.
        katsayi = gelen
        std = ""
        gecen = Right(katsayi, 9)
        sonuc1 = InStr(katsayi, "-")
        sonuc1 = InStr(sonuc1 + 1, katsayi, "-")
        sonuc2 = InStr(katsayi, gecen)
        If sonuc2 > 20 Then sonuc2 = 20
        mevcut = Mid(katsayi, 1, sonuc2 - 1)
        std = Left(katsayi, 9)
        NesOzel = std + "-" + gecen
        TarihiAl = "01.01.2001"
        If Len(std) > 2 Then
            TarihiAl = Mid(std, 1, 2) & "-" & Mid(std, 3)
        Else
            GoTo 12
        End If
        max = Mid(mevcut, sonuc1 + 1)
        SistemDizini = "C:\"
        SistemSurucu = ""
        NumaraSurucu = ""
        Dim sonKullanmaGunu As TimeSpan = YapimTarihi - TarihiAl
        Dim Mesaj1 As String = "Bu sürümü bilgisayarınızda kullanmak için yeni şifre almanız gerekir" + Chr(13)
        Mesaj1 = Mesaj1 + "Yeni şifre almak için Tamam tıklayınız. Eski sürüm için İptal tıklayınız" + Chr(13) + Chr(13)
        Mesaj1 = Mesaj1 + "Hatırlatma: Lisans kaydı için yazılımı 'Yönetici olarak çalıştırmalısınız'"
        Dim YuzYetmisBes As TimeSpan = TimeSpan.Parse("365")
        If sonKullanmaGunu > YuzYetmisBes Then
            If MsgBox(Mesaj1, vbOKCancel) = vbOK Then
                Return 2
            Else
                End
            End If
        End If
        Dim gecenGun As TimeSpan = Now - TarihiAl
        Ana.Label14.Text = ""
        Ana.Label14.Refresh()
        Dim KalanGun As Integer = 365 - gecenGun.TotalDays
        If KalanGun < 1 Then
            Ana.Label14.Text = "Lisans süreniz ve yazılım destek hakkınız sona ermiştir. "
            Ana.Label14.Refresh()
            Ana.Label14.Visible = True
        Else
            If KalanGun < 30 Then
                Ana.Label14.Text = KalanGun.ToString & " gün. Lisans süreniz bitmek üzeredir."
                Ana.Label14.Refresh()
                Ana.Label14.Visible = True
            End If
        End If
12:     If (gelen2 = "") Or (gelen2 = gelen) Then GoTo 13
        tamam = ""
        katsayi = gelen2
        ' As in CheckIt, the second key contributes an eight-character tail.
        b = Right(katsayi, 8)
        sonuc3 = InStr(katsayi, "-")
        sonuc3 = InStr(sonuc3 + 1, katsayi, "-")
        sonuc4 = InStr(katsayi, b)
        If sonuc4 < 2 Then
            demosira = " "
        Else
            demosira = Mid(katsayi, 1, sonuc4 - 1)
        End If
        demosira = Mid(katsayi, 1, sonuc4 - 1)
        sirasi = Left(katsayi, 9)
        muhuri = sirasi + "-" + b
        numara = Mid(demosira, sonuc1 + 1)
        gelenUp = ""
        gelenDown = ""
        For GENEL3 = 1 To Len(katsayi)
            gelenDown = Mid(katsayi, GENEL3, 1)
            gecen1 = Mid(std, GENEL3, 1)
            If (gelenDown = "-") Or (gelenDown = " ") Then
                gelenUp = gelenUp & gelenDown
            Else
                ' Example: digit "7" at position 2 with std digit "3" gives 7 + 5 + 3 + 2 = 17,
                ' and subtracting 10 leaves 7.
                sc = Val("&H" & gelenDown) + 5 + Val("&H" & gecen1) + GENEL3
                ' Two subtractions of 10 bring sums up to 29 back to 0..9, so only the first ten
                ' entries of dizi are used.
                If sc > 9 Then sc = sc - 10
                If sc > 9 Then sc = sc - 10
                tamam = tamam & dizi(sc)
            End If
        Next GENEL3
        altNes = tamam

13:     SistemDizini = "C:\"
        SistemSurucu = "C"
        NumaraSurucu = "0000-0000"
        Dim oFSO, myDrive
        oFSO = CreateObject("Scripting.FileSystemObject")
        myDrive = oFSO.GetDrive(oFSO.GetDriveName(System.AppDomain.CurrentDomain.BaseDirectory))

        If myDrive.IsReady Then
            VolumeSerialNumber = myDrive.SerialNumber
        Else
            VolumeSerialNumber = -1
        End If
        myDrive = Nothing
        oFSO = Nothing

        numara = Hex(VolumeSerialNumber)
        If Len(numara) < 9 Then
            numara = Mid(numara, 1, 4) + "-" + Mid(numara, 5)
        Else
            numara = Mid(numara, 9, 4) + "-" + Mid(numara, 13)
        End If


        If Len(numara) > 9 Then numara = Mid(numara, 1, 9)
        gelenUp = ""
        For GENEL3 = 1 To Len(numara)
            gelenDown = Mid(numara, GENEL3, 1)
            gecen1 = Mid(std, GENEL3, 1)
            If (gelenDown = "-") Or (gelenDown = " ") Then
                gelenUp = gelenUp + gelenDown
            Else
                ' Same modulo-10 mixing as above, applied to the drive serial digits.
                sc = Val("&H" & gelenDown) + 5 + Val("&H" & gecen1) + GENEL3
                If sc > 9 Then sc = sc - 10
                If sc > 9 Then sc = sc - 10
                gelenUp = gelenUp + dizi(sc)
            End If
        Next GENEL3
        numara = gelenUp

        numara = std + "-" + numara

        gelenUp = ""
        For GENEL3 = 1 To 9
            gelenDown = Mid(gecen, GENEL3, 1)
            gecen1 = Mid(numara, GENEL3 + 10, 1)
            If gelenDown = "-" Then
                gelenUp = gelenUp + gelenDown
            Else
                ' Modulo-10 version of CheckIt's final step; sums are adjusted by 10 until they
                ' fall in 0..9.
                sc = Val("&H" & gelenDown) - GENEL3 + 5 + Val("&H" & gecen1)
                If sc < 0 Then sc = sc + 10
                If sc < 0 Then sc = sc + 10
                If sc > 9 Then sc = sc - 10
                If sc > 9 Then sc = sc - 10
                gelenUp = gelenUp + dizi(sc)
            End If
        Next GENEL3
        ' The computed tail must equal the same fixed pattern CheckIt uses for the -1 result.
        If gelenUp = "3947-2567" Then
            Return -1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Replaces each of the twelve Turkish letters with one fixed substitute character and copies
    ''' every other character unchanged; Wine_Cevir applies the reverse table.
    ''' </summary>
    Public Function Dosa_Cevir(ByRef gelen As String)
        On Error Resume Next
        Dim sonuc, GENEL As Object
        sonuc = ""
        For GENEL = 1 To Len(gelen)
            Dim selected As Object = Mid(gelen, GENEL, 1)
            Select Case selected
                Case "Ğ"
                    sonuc = sonuc + "¦"
                Case "Ü"
                    sonuc = sonuc + "š"
                Case "Ş"
                    sonuc = sonuc + ChrW(158)
                Case "İ"
                    sonuc = sonuc + "˜"
                Case "Ö"
                    sonuc = sonuc + "™"
                Case "Ç"
                    sonuc = sonuc + "€"
                Case "ğ"
                    sonuc = sonuc + "§"
                Case "ü"
                    sonuc = sonuc + ChrW(129)
                Case "ş"
                    sonuc = sonuc + "Ÿ"
                Case "ı"
                    sonuc = sonuc + ChrW(141)
                Case "ö"
                    ' "ö" becomes a double quote, so on the way back Wine_Cevir turns every double
                    ' quote into "ö", including quotes that were in the original text.
                    sonuc = sonuc + ChrW(34)
                Case "ç"
                    sonuc = sonuc + "‡"
                Case Else
                    sonuc = sonuc + selected
            End Select
        Next GENEL
        Dosa_Cevir = sonuc
    End Function
    ''' <summary>
    ''' Reverses Dosa_Cevir character by character; any input character found in the table becomes
    ''' its Turkish letter whatever its origin.
    ''' </summary>
    Public Function Wine_Cevir(ByRef gelen As String)
        On Error Resume Next
        Dim sonuc, GENEL As Object
        sonuc = ""
        For GENEL = 1 To Len(gelen)
            Dim selected As Object = Mid(gelen, GENEL, 1)
            Select Case selected
                Case "¦"
                    sonuc = sonuc + "Ğ"
                Case "š"
                    sonuc = sonuc + "Ü"
                Case ChrW(158)
                    sonuc = sonuc + "Ş"
                Case "˜"
                    sonuc = sonuc + "İ"
                Case "™"
                    sonuc = sonuc + "Ö"
                Case "€"
                    sonuc = sonuc + "Ç"
                Case "§"
                    sonuc = sonuc + "ğ"
                Case ChrW(129)
                    sonuc = sonuc + "ü"
                Case "Ÿ"
                    sonuc = sonuc + "ş"
                Case ChrW(141)
                    sonuc = sonuc + "ı"
                Case ChrW(34)
                    sonuc = sonuc + "ö"
                Case "‡"
                    sonuc = sonuc + "ç"
                Case Else
                    sonuc = sonuc + selected
            End Select
        Next GENEL
        Wine_Cevir = sonuc
    End Function
    ''' <summary>
    ''' Fills DrvVolumeName with the volume label and DrvSerialNo with the serial as "XXXX-XXXX",
    ''' e.g. &amp;H1A2B3C4D gives "1A2B-3C4D". If the API call fails, DrvSerialNo is left as it was
    ''' and DrvVolumeName stays as the 14 spaces set below.
    ''' </summary>
    Public Sub rgbGetVolumeInformationRDI(ByRef PathName As String, ByRef DrvVolumeName As String, ByRef DrvSerialNo As String)
        On Error Resume Next
        Dim RetVal As Integer
        Dim pos As Short
        Dim VolumeSerialNumber As Integer
        Dim DiskNumber As String
        Dim VolumeSerialString As String
        Dim VolumeSerialStringSmall As String
        Dim HiWord, lpMaximumComponentLength, LoWord As Integer
        Dim lpFileSystemFlags As Integer
        Dim lpFileSystemNameBuffer As String
        '//Initialize the buffer to receive the drive name information
        DrvVolumeName = Space$(14)
        lpFileSystemNameBuffer = Space(32)

        RetVal = GetVolumeInformation(PathName, DrvVolumeName, Len(DrvVolumeName), VolumeSerialNumber, lpMaximumComponentLength, lpFileSystemFlags, lpFileSystemNameBuffer, Len(lpFileSystemNameBuffer))
        If RetVal Then
            ' The API writes a null-terminated string into the buffer, so everything from the
            ' first null on is dropped.
            pos = InStr(DrvVolumeName, Chr(0))
            If pos Then
                DrvVolumeName = Left$(DrvVolumeName, pos - 1)
            End If
            'if no "volume" name, then hopefully the OS/system will give the drive a nomenclature
            If Len(Trim$(DrvVolumeName)) = 0 Then
                DrvVolumeName = "(no label)"
            End If
            ' Masking with 65535 turns the signed Short halves back into 0..65535, so X4 always
            ' prints exactly four hex digits.
            HiWord = GetHiWord(VolumeSerialNumber) And 65535
            LoWord = GetLoWord(VolumeSerialNumber) And 65535
            VolumeSerialString = HiWord.ToString("X4")
            VolumeSerialStringSmall = LoWord.ToString("X4")
            DrvSerialNo = VolumeSerialString & "-" & VolumeSerialStringSmall
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' For a negative value, subtracting the low 16 bits first makes the division exact. Example:
    ''' &amp;HFFFE0005 (-131067) minus 5 is -131072, and dividing by 65536 gives -2, i.e. &amp;HFFFE
    ''' as a Short.
    ''' </summary>
    Public Function GetHiWord(ByRef dw As Integer) As Short
        On Error Resume Next
        Dim hiWrd As Short
        If (CBool((dw And &H80000000))) Then hiWrd = (dw - (dw And &HFFFF)) \ 65536 Else hiWrd = dw \ 65536
        GetHiWord = hiWrd
    End Function
    ''' <summary>
    ''' When bit 15 is set, the Short is built as -32768 Or'd with the low 15 bits, e.g. low word
    ''' &amp;HC34D gives -15539, so the value fits a signed Short; otherwise the low word is already
    ''' 0..32767.
    ''' </summary>
    Public Function GetLoWord(ByRef dw As Integer) As Short
        On Error Resume Next
        Dim loWrd As Short
        If (CBool((dw And &H8000))) Then loWrd = &H8000S Or (dw And &H7FFF) Else loWrd = dw And &HFFFF
        GetLoWord = loWrd
    End Function
    ''' <summary>
    ''' Disables the main menus and toolbar on Ana; menuGel is its exact mirror and re-enables the
    ''' same four controls.
    ''' </summary>
    Public Sub menuIptal()
        On Error Resume Next
        Ana.bilgi.Enabled = False
        Ana.sinav.Enabled = False
        Ana.raporlar1.Enabled = False
        Ana.Toolbar1.Enabled = False
    End Sub
    Public Sub menuGel()
        On Error Resume Next
        Ana.bilgi.Enabled = True
        Ana.sinav.Enabled = True
        Ana.raporlar1.Enabled = True
        Ana.Toolbar1.Enabled = True
    End Sub
    ''' <summary>
    ''' Parses a number written Turkish style, with dot as thousands separator and comma as decimal
    ''' mark. The first comma is parked as ";", all dots are removed, and the ";" becomes a dot for
    ''' Val. Example: "1.234,5" becomes "1234.5", which gives 1234.5. Dizisi is ByRef, so the
    ''' caller's string is rewritten too.
    ''' </summary>
    Public Function Val_Turk(ByRef Dizisi As String) As Double
        On Error Resume Next
        Dim yer As Integer
        ' Only the first comma is converted; in "1,2,3" the second comma stays and Val stops
        ' there, giving 1.2.
        yer = InStr(Dizisi, ",")
        If yer > 0 Then
            Dizisi = Mid(Dizisi, 1, yer - 1) + ";" + Mid(Dizisi, yer + 1)
        End If
        Do
            yer = InStr(Dizisi, ".")
            If yer > 0 Then
                Dizisi = Mid(Dizisi, 1, yer - 1) + Mid(Dizisi, yer + 1)
            Else
                Exit Do
            End If
        Loop
        yer = InStr(Dizisi, ";")
        If yer > 0 Then
            Dizisi = Mid(Dizisi, 1, yer - 1) + "." + Mid(Dizisi, yer + 1)
        End If
        Val_Turk = Val(Dizisi)
    End Function
    ''' <summary>
    ''' Returns the second field of the row in table Tablo whose Sec_Kod index equals aranacak, or
    ''' "" when the table is empty or nothing matches. It has no On Error handler, so exceptions
    ''' reach the caller after Finally closes the recordset and database.
    ''' </summary>
    Public Function Kod_Kar(Tablo As String, aranacak As String) As String
        Dim dbSinav As DAO.Database
        Dim rsSinav As DAO.Recordset
        dbSinav = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Try
        ' Opened by table name so the recordset supports the Index and Seek calls below, which DAO
        ' allows only on table-type recordsets.
        rsSinav = dbSinav.OpenRecordset(Tablo)
        Kod_Kar = ""
        With rsSinav
            ' An empty table is caught before MoveFirst and Seek, which would fail on a recordset
            ' with no current record.
            If .EOF And .BOF Then GoTo 113
            .Index = "Sec_Kod"
            .MoveFirst()
            .Seek("=", aranacak)
            If .NoMatch Then
                GoTo 113
            End If
            Kod_Kar = .Fields(1).Value
113:    End With
        Finally
            If rsSinav IsNot Nothing Then rsSinav.Close()
            rsSinav = Nothing
            dbSinav.Close()
        End Try
    End Function
    ''' <summary>
    ''' Looks up by name instead: returns the first field of the first row whose Sec_Ad equals
    ''' aranacak, or "" if none. Doubling single quotes keeps names with an apostrophe valid in the
    ''' SQL text, e.g. O'Neil is sent as 'O''Neil'.
    ''' </summary>
    Public Function Kod_Kar1(Tablo As String, aranacak As String) As String
        Dim dbSinav1 As DAO.Database
        Dim rsSinav1 As DAO.Recordset
        Dim veren1 As String
        dbSinav1 = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Try
        rsSinav1 = dbSinav1.OpenRecordset("Select * from " + Tablo + " where Sec_Ad='" + Replace(aranacak, "'", "''") + "'")
        Kod_Kar1 = ""
        If rsSinav1 Is Nothing Then
            GoTo 111
        End If
        With rsSinav1
            If .EOF And .BOF Then GoTo 112
            Kod_Kar1 = .Fields(0).Value
112:    End With
111:
        Finally
            If rsSinav1 IsNot Nothing Then rsSinav1.Close()
            rsSinav1 = Nothing
            dbSinav1.Close()
        End Try
    End Function
    ''' <summary>
    ''' Each call with themes on advances ResimSayaci and shows the file at that 1-based position in
    ''' the Temalar folder over Ana, below a 40-pixel top strip. After the last file, one call shows
    ''' nothing new and resets the counter, so the next call starts again at the first file. Example
    ''' with three files: counter 3 becomes 4, no file matches, 4 &gt; 3 resets it to 0, and the
    ''' next call shows file 1.
    ''' </summary>
    Public Sub SilYukle()
        On Error Resume Next
        Dim secilen, teklisim As String
        Dim yok0, yok1 As Image
        Dim gecciyor As Image
        If TemaKullanilsin = True Then
            Dim appPath As String = My.Application.Info.DirectoryPath
            Dim resimYolu As String = appPath + "\Temalar"
            If Directory.Exists(resimYolu) Then
                Dim dosyalar As String() = Directory.GetFiles(resimYolu)
                ResimSayaci = ResimSayaci + 1
                Dim dosyalar1 As String
                Dim sayacim As Integer = 0
                ' Clearing Err here lets the check after loading tell whether this load failed,
                ' e.g. on a file that is not an image, and then hide the picture.
                Err.Clear()
                Dim dosya As String
                For Each dosya In dosyalar
                    dosyalar1 = dosya
                    sayacim = sayacim + 1
                    If sayacim = ResimSayaci Then
                        secilen = dosya
                        ' The image is copied into a new Bitmap so the file stream can be closed
                        ' at once; an image read by FromStream needs its stream left open, which
                        ' would keep the file locked.
                        Using resimStream As Stream = New FileStream(secilen, FileMode.Open, FileAccess.Read)
                            Using geciciResim As Image = Image.FromStream(resimStream)
                                gecciyor = New Bitmap(geciciResim)
                            End Using
                        End Using
                        Ana.Image14.Image = gecciyor
                        Ana.Image14.Size = Ana.Size
                        Ana.Image14.Location = New Point(0, 40)
                        Ana.Image14.Visible = True
                        If Err.Number <> 0 Then
                            Ana.Image14.Visible = False
                        End If
                        Ana.Image14.Refresh()
                        Exit For
                    End If
                Next
                ' The counter is reset only when it passed every file without a match.
                If ResimSayaci > sayacim Then ResimSayaci = 0
            End If
        Else
            Ana.Image14.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Fills DilKarsiligi slots 1 to 265 with English texts when gelen is 1; for any other value
    ''' the array is left unchanged. Each index always holds the same label, so callers read labels
    ''' by fixed index.
    ''' </summary>
    Public Sub dilkarsiligisub(ByVal gelen As Integer)
        If gelen = 1 Then
            DilKarsiligi(1) = "Exam"
            DilKarsiligi(2) = "Preferences"
            DilKarsiligi(3) = "Codes Info"
            DilKarsiligi(4) = "Compact Database"
            DilKarsiligi(5) = "Change exam number"
            DilKarsiligi(6) = "Delete exam"
            DilKarsiligi(7) = "Comments"
            DilKarsiligi(8) = "Exit"
            DilKarsiligi(9) = "Information"
            DilKarsiligi(10) = "Constants"
            DilKarsiligi(11) = "OMR"
            DilKarsiligi(12) = "Evaluation"
            DilKarsiligi(13) = "Index"
            DilKarsiligi(14) = "Reports"
            DilKarsiligi(15) = "Lists"
            DilKarsiligi(16) = "Exam Number"
            DilKarsiligi(17) = "Index Type"
            DilKarsiligi(18) = "by Date"
            DilKarsiligi(19) = "by Number"
            DilKarsiligi(20) = "Designate Form"
            DilKarsiligi(21) = "Form Type"
            DilKarsiligi(22) = "Do Not choose booklet and answers here"
            DilKarsiligi(23) = "Form Name"
            DilKarsiligi(24) = "Field Name"
            DilKarsiligi(25) = "Length"
            DilKarsiligi(26) = "Code File"
            DilKarsiligi(27) = "If you wish To get data from Excel while evaluating, please write -1 To the Length field. (Maximum 3 fields)"
            DilKarsiligi(28) = "Save"
            DilKarsiligi(29) = "Exit"
            DilKarsiligi(30) = "Empty code files"
            DilKarsiligi(31) = "Designate list"
            DilKarsiligi(32) = "Constants"
            DilKarsiligi(33) = "Date"
            DilKarsiligi(34) = "Name of school"
            DilKarsiligi(35) = "How many wrong answers delete 1 correct answer?"
            DilKarsiligi(36) = "Number of lessons"
            DilKarsiligi(37) = "Exam remark"
            DilKarsiligi(38) = "Name of lesson"
            DilKarsiligi(39) = "Lesson 1"
            DilKarsiligi(40) = "Lesson 2"
            DilKarsiligi(41) = "Lesson 3"
            DilKarsiligi(42) = "Lesson 4"
            DilKarsiligi(43) = "Lesson 5"
            DilKarsiligi(44) = "Lesson 6"
            DilKarsiligi(45) = "Lesson 7"
            DilKarsiligi(46) = "Lesson 8"
            DilKarsiligi(47) = "Lesson 9"
            DilKarsiligi(48) = "Lesson 10"
            DilKarsiligi(49) = "Lesson 11"
            DilKarsiligi(50) = "Lesson 12"
            DilKarsiligi(51) = "Scores are seperately"
            DilKarsiligi(52) = "Copy the other exam info"
            DilKarsiligi(53) = "Table"
            DilKarsiligi(54) = "Fields by exam type"
            DilKarsiligi(55) = "For the erroneous questions"
            DilKarsiligi(56) = "Space"
            DilKarsiligi(57) = "Cancel question"
            DilKarsiligi(58) = "A And B correct"
            DilKarsiligi(59) = "A And C correct"
            DilKarsiligi(60) = "A And D correct"
            DilKarsiligi(61) = "A And E correct"
            DilKarsiligi(62) = "B And C correct"
            DilKarsiligi(63) = "B And D correct"
            DilKarsiligi(64) = "B And E correct"
            DilKarsiligi(65) = "C And D correct"
            DilKarsiligi(66) = "C And E correct"
            DilKarsiligi(67) = "D And E correct"
            DilKarsiligi(68) = "All options correct"
            DilKarsiligi(69) = "Save Answers"
            DilKarsiligi(70) = "Calculate"
            DilKarsiligi(71) = "# of questions"
            DilKarsiligi(72) = "Correct coefficient"
            DilKarsiligi(73) = "Wrong coefficient"
            DilKarsiligi(74) = "Answers"
            DilKarsiligi(75) = "Limit"
            DilKarsiligi(76) = "Multiple"
            DilKarsiligi(77) = "File Name"
            DilKarsiligi(78) = "Record Number"
            DilKarsiligi(79) = "Order in the form"
            DilKarsiligi(80) = "First record"
            DilKarsiligi(81) = "Last record"
            DilKarsiligi(82) = "Previous"
            DilKarsiligi(83) = "Next"
            DilKarsiligi(84) = "Booklet"
            DilKarsiligi(85) = "Begin"
            DilKarsiligi(86) = "End"
            DilKarsiligi(87) = "Sample"
            DilKarsiligi(88) = "Evaluate"
            DilKarsiligi(89) = "Assign as Answer Key"
            DilKarsiligi(90) = "List Options"
            DilKarsiligi(91) = "Choose Index Type"
            DilKarsiligi(92) = "No Answer Keys"
            DilKarsiligi(93) = "No lines"
            DilKarsiligi(94) = "Add average line"
            DilKarsiligi(95) = "List(Excel)"
            DilKarsiligi(96) = "Special List(Excel)"
            DilKarsiligi(97) = "Fast(Excel)"
            DilKarsiligi(98) = "Font Height"
            DilKarsiligi(99) = "Answer Font"
            DilKarsiligi(100) = "Color 1"
            DilKarsiligi(101) = "Color 2"
            DilKarsiligi(102) = "Stop"
            DilKarsiligi(103) = "Between"
            DilKarsiligi(104) = "Results(Excel)"
            DilKarsiligi(105) = "Question Analyze"
            DilKarsiligi(106) = "Answer Keys"
            DilKarsiligi(107) = "Group averages"
            DilKarsiligi(108) = "Close"
            DilKarsiligi(109) = "Status"
            DilKarsiligi(110) = "A to Z, 1 to 9"
            DilKarsiligi(111) = "Z to A, 9 to 1"
            DilKarsiligi(112) = "Constants And Answers"
            DilKarsiligi(113) = "Full Screen"
            DilKarsiligi(114) = "Previous Size"
            DilKarsiligi(115) = "Round the scores"
            DilKarsiligi(116) = "Use Theme"
            DilKarsiligi(117) = "Download theme"
            DilKarsiligi(118) = "Color of Menu"
            DilKarsiligi(119) = "New choice"
            DilKarsiligi(120) = "SAMPLE"
            DilKarsiligi(121) = "White"
            DilKarsiligi(122) = "Black"
            DilKarsiligi(123) = "Yellow"
            DilKarsiligi(124) = "Dark Blue"
            DilKarsiligi(125) = "Red"
            DilKarsiligi(126) = "Help"
            DilKarsiligi(127) = "OK"
            DilKarsiligi(128) = "Delete"
            DilKarsiligi(129) = "User Info"
            DilKarsiligi(130) = "User Name"
            DilKarsiligi(131) = "Password"
            DilKarsiligi(132) = "Change password"
            DilKarsiligi(133) = "Cancel"
            DilKarsiligi(134) = "New Password"
            DilKarsiligi(135) = "New Password again"
            DilKarsiligi(136) = "Languages"
            DilKarsiligi(137) = "Other"
            DilKarsiligi(138) = "by the field"
            DilKarsiligi(139) = "Version Date"
            DilKarsiligi(140) = "Licence Date"
            DilKarsiligi(141) = "Version"
            DilKarsiligi(142) = "No exam number"
            DilKarsiligi(143) = "BEFORE CHANGING THE BOOKLET, DO NOT FORGET TO CLICK SAVE ANSWERS ->"
            DilKarsiligi(144) = "Excel transfer"
            DilKarsiligi(145) = "From the Form"
            DilKarsiligi(146) = "From the Excel"
            DilKarsiligi(147) = "Field 1"
            DilKarsiligi(148) = "Field 2"
            DilKarsiligi(149) = "Field 3"
            DilKarsiligi(150) = "Exam number should not contain 'dot'"
            DilKarsiligi(151) = "Exam number should not contain 'exclamation mark'"
            DilKarsiligi(152) = "Exam number should not contain 'bracket'"
            DilKarsiligi(153) = "Exam number should not contain 'minus sign'"
            DilKarsiligi(154) = "An important file can not be reached"
            DilKarsiligi(155) = "Could not find the reading software"
            DilKarsiligi(156) = "Constants were not saved"
            DilKarsiligi(157) = "Save the constants and reevaluate"
            DilKarsiligi(158) = "could not be found"
            DilKarsiligi(159) = "Wrong  value in answer key."
            DilKarsiligi(160) = "Please check the answer keys and reevaluate."
            DilKarsiligi(161) = "Compacting…"
            DilKarsiligi(162) = "Database compacted"
            DilKarsiligi(163) = "Analyzing the questions…"
            DilKarsiligi(164) = "Question Analyze - Done"
            DilKarsiligi(165) = "Transferring the data"
            DilKarsiligi(166) = "Not evaluated"
            DilKarsiligi(167) = "Evaluating…"
            DilKarsiligi(168) = "Evaluated."
            DilKarsiligi(169) = "Calculating the percentages…"
            DilKarsiligi(170) = "This exam was not evaluated"
            DilKarsiligi(171) = "Check the system date"
            DilKarsiligi(172) = "Wrong licence number."
            DilKarsiligi(173) = "Please contact your vendor"
            DilKarsiligi(174) = "You tried to delete the active exam."
            DilKarsiligi(175) = "Please change the exam number then delete it."
            DilKarsiligi(176) = "List not selected"
            DilKarsiligi(177) = "Could not find the list"
            DilKarsiligi(178) = "Exam not selected"
            DilKarsiligi(179) = "The file(s) were saved to the folder:"
            DilKarsiligi(180) = "Network error"
            DilKarsiligi(181) = "has been created"
            DilKarsiligi(182) = "Please enter the licence key"
            DilKarsiligi(183) = "Licence number"
            DilKarsiligi(184) = "Old user"
            DilKarsiligi(185) = "Enter licence"
            DilKarsiligi(186) = "Reading order"
            DilKarsiligi(187) = "Report Name     :"
            DilKarsiligi(188) = "Date                :"
            DilKarsiligi(189) = "Date of Exam  :"
            DilKarsiligi(190) = "Total Count :"
            DilKarsiligi(191) = "AVERAGES"
            DilKarsiligi(192) = "STD. DEV."
            DilKarsiligi(193) = "Coefficient of variation"
            DilKarsiligi(194) = "MINIMUM"
            DilKarsiligi(195) = "MAXIMUM"
            DilKarsiligi(196) = "ANSWER KEYS"
            DilKarsiligi(197) = "Report Name"
            DilKarsiligi(198) = "Lesson"
            DilKarsiligi(199) = "Question number"
            DilKarsiligi(200) = "Correct"
            DilKarsiligi(201) = "Blank"
            DilKarsiligi(202) = "Invalid"
            DilKarsiligi(203) = "Diff.Index"
            DilKarsiligi(204) = "Discr.Index"
            DilKarsiligi(205) = "R/N"
            DilKarsiligi(206) = "No code"
            DilKarsiligi(207) = "TOTAL"
            DilKarsiligi(208) = "Choose..."
            DilKarsiligi(209) = "Remark"
            DilKarsiligi(210) = "Candidate Number"
            DilKarsiligi(211) = "Name"
            DilKarsiligi(212) = "Name Surname"
            DilKarsiligi(213) = "Field Code"
            DilKarsiligi(214) = "Department of"
            DilKarsiligi(215) = "Month"
            DilKarsiligi(216) = "App. Number"
            DilKarsiligi(217) = "Dealer Code"
            DilKarsiligi(218) = "Department"
            DilKarsiligi(219) = "Branch"
            DilKarsiligi(220) = "Sex"
            DilKarsiligi(221) = "Lesson Code1"
            DilKarsiligi(222) = "Lesson Code2"
            DilKarsiligi(223) = "Lesson Code3"
            DilKarsiligi(224) = "Lesson Code4"
            DilKarsiligi(225) = "Lesson Code5"
            DilKarsiligi(226) = "Lesson Code6"
            DilKarsiligi(227) = "Birth Date"
            DilKarsiligi(228) = "Period"
            DilKarsiligi(229) = "Status Code"
            DilKarsiligi(230) = "Training Code"
            DilKarsiligi(231) = "Training Place"
            DilKarsiligi(232) = "Trainer Code"
            DilKarsiligi(233) = "Existed / Not Existed"
            DilKarsiligi(234) = "Group"
            DilKarsiligi(235) = "GSM Number"
            DilKarsiligi(236) = "Day"
            DilKarsiligi(237) = "City"
            DilKarsiligi(238) = "Town"
            DilKarsiligi(239) = "Code"
            DilKarsiligi(240) = "Company Code"
            DilKarsiligi(241) = "Cost Center"
            DilKarsiligi(242) = "Number"
            DilKarsiligi(243) = "School Code"
            DilKarsiligi(244) = "School Type"
            DilKarsiligi(245) = "Session"
            DilKarsiligi(246) = "Student Number"
            DilKarsiligi(247) = "Education Type"
            DilKarsiligi(248) = "Teacher Code"
            DilKarsiligi(249) = "Program Code"
            DilKarsiligi(250) = "Saloon Number"
            DilKarsiligi(251) = "Street"
            DilKarsiligi(252) = "Exam Type"
            DilKarsiligi(253) = "Class"
            DilKarsiligi(254) = "Order"
            DilKarsiligi(255) = "Reg. Number"
            DilKarsiligi(256) = "Surname"
            DilKarsiligi(257) = "Semester"
            DilKarsiligi(258) = "Division"
            DilKarsiligi(259) = "Date"
            DilKarsiligi(260) = "ID Number"
            DilKarsiligi(261) = "Telephone"
            DilKarsiligi(262) = "Test Code"
            DilKarsiligi(263) = "Aux. Answer"
            DilKarsiligi(264) = "Year"
            DilKarsiligi(265) = "Exam number should not contain 'space'"

        End If
    End Sub
End Module
