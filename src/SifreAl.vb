' A Windows Forms dialog that shows a licence request code, copies its first line to the
' clipboard, and passes the user's reply back through the shared variables Sifre and GeriDonus.
' Texts come from a language lookup, which is either an injected resolver or a dictionary loaded
' once in the constructor. Command2 builds a code from the volume serial number of the
' application's drive and a date the user enters, then writes it to TextBox2. Command1 stores
' TextBox1 and the code portion of TextBox2, then hides the form.
Option Explicit On

Public Class SifreAl

    Private dilGetir As Func(Of Integer, String)
    Private ReadOnly dilSozlugu As New Dictionary(Of Integer, String)()
    Dim gecstr As String
    ''' <summary>
    ''' Set to today on load, then replaced by the date entered in Command2, whose digits feed the
    ''' code.
    ''' </summary>
    Dim TarihiAl As Date

    Public Sub New(Optional dilCozumleyici As Func(Of Integer, String) = Nothing)
        InitializeComponent()
        dilGetir = dilCozumleyici

        If dilGetir Is Nothing Then
            Try
                Dim dil As String = If(Module1.KullanilanDil, String.Empty).Trim()
                ' Any other value, including an empty or missing language, falls back to "001".
                If dil <> "002" AndAlso dil <> "003" Then dil = "001"
                For Each kv In GenelSinavDillerV97.OkuDil(dil)
                    dilSozlugu(kv.Key) = kv.Value
                Next
            Catch
            End Try
            ' If loading failed, the dictionary may be partly or fully empty, so lookups return ""
            ' and LD uses its fallback.
            dilGetir = Function(kod As Integer) If(dilSozlugu.ContainsKey(kod), dilSozlugu(kod), String.Empty)
        End If

        LisansDiliUygula()
        AddHandler btnIstekKopyala.Click, AddressOf LisansIstekKopyala
        ' The copy button is enabled only while TextBox2 holds non-blank text.
        AddHandler TextBox2.TextChanged, Sub(sender As Object, e As EventArgs) btnIstekKopyala.Enabled = Not String.IsNullOrWhiteSpace(TextBox2.Text)
    End Sub

    ''' <summary>
    ''' Returns the resolver's text unless that text is blank or "***" or the resolver throws, in
    ''' which case yedek is returned. Every caller passes "", so a missing entry leaves its control
    ''' empty.
    ''' </summary>
    Private Function LD(kod As Integer, yedek As String) As String
        If dilGetir IsNot Nothing Then
            Try
                Dim dilMetni As String = dilGetir(kod)
                If Not String.IsNullOrWhiteSpace(dilMetni) AndAlso dilMetni <> "***" Then
                    Return dilMetni
                End If
            Catch
            End Try
        End If
        Return yedek
    End Function

    Private Sub LisansDiliUygula()
        Me.Text = LD(346, "")
        lblBaslik.Text = LD(346, "")
        lblAciklama.Text = LD(352, "")
        lblIstek.Text = LD(347, "")
        lblKarsilik.Text = LD(348, "")
        lblSifreTalimat.Text = LD(182, "")
        btnIstekKopyala.Text = LD(349, "")
        Command2.Text = LD(184, "")  ' Eski Kullanıcı
        Command1.Text = LD(127, "")  ' Tamam
        Command3.Text = LD(133, "")  ' İptal
    End Sub

    Private Sub LisansIstekKopyala(ByVal sender As Object, ByVal e As EventArgs)
        If String.IsNullOrWhiteSpace(TextBox2.Text) Then Return
        Try
            ' Splits on every line-break form so that only the code is copied, without the
            ' instruction line Command2 appends.
            Dim parcalar = TextBox2.Text.Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
            Dim ilkSatir = parcalar(0).Trim()
            Clipboard.SetText(ilkSatir)
            lblKopyaDurum.Text = LD(350, "")
        Catch
            lblKopyaDurum.Text = LD(351, "")
        End Try
    End Sub

    Private Sub Command2_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command2.Click
        On Error Resume Next
        Dim Gelenharf, araha, atlanacak As String
        Dim icharf, veri, arahasi, Sistemdili As String
        Dim jj, hataKodu, jk As Integer
        Dim Bugun As String
        Dim sayilar As Object = New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F"}
        Sistemdili = GetSysDir()

        Dim DosyaAdi As String
        Dim ADR As String
        Dim ADR2 As String
        Dim arandimi As Boolean
        ' If the file exists, its first line goes to gecstr and its second to ADR. A first line
        ' longer than 28 characters keeps only its first 19 and last 9 characters.
        DosyaAdi = My.Application.Info.DirectoryPath & "\sys4104hok.dll"
        ADR = " "
        If Dir(DosyaAdi) = "" Then
            GoTo aaa
        End If
        FileOpen(1, DosyaAdi, OpenMode.Input)
        gecstr = LineInput(1)

        If Len(gecstr) > 28 Then
            gecstr = Mid(gecstr, 1, 19) & Microsoft.VisualBasic.Right(gecstr, 9)
        End If

        ADR = LineInput(1)
        Err.Clear()
        FileClose(1)
aaa:
        arandimi = True
        jk = 0
        Dim kok As String
        Dim kok2, sd As String
        kok = "C:\"
        kok2 = " "
        sd = " "
        Dim Karakter As Short
        Dim seriNo As Long
        ' Uses late-bound FileSystemObject to read the serial number of the drive that holds the
        ' application's base directory. The value is -1 when the drive is not ready.
        Dim fi As Object = CreateObject("Scripting.FileSystemObject")
        Dim drive As Object
        drive = fi.GetDrive(fi.GetDriveName(System.AppDomain.CurrentDomain.BaseDirectory))
        With drive
            If .IsReady Then
                seriNo = .SerialNumber
            Else
                seriNo = -1
            End If
        End With
        drive = Nothing
        fi = Nothing
        Sifre = Hex(seriNo)
        ' A serial of &H1A2B3C4D gives "1A2B-3C4D". A serial of -1 gives sixteen F's, and
        ' characters 9 onward become "FFFF-FFFF".
        If Len(Sifre) < 9 Then
            Sifre = (Mid(Sifre, 1, 4) & "-" & Mid(Sifre, 5))
        Else
            Sifre = (Mid(Sifre, 9, 4) & "-" & Mid(Sifre, 13))
        End If
        If Len(Sifre) > 9 Then Sifre = Mid(Sifre, 1, 9)
        Bugun = InputBox("Tarih giriniz")
        If Bugun = "" Then Exit Sub
        If IsDate(Bugun) = False Then Exit Sub
        TarihiAl = CDate(Bugun)
        Bugun = CStr(CDate(Bugun))
        Dim BYil As String = ""
        BYil = Trim(CStr(Year(Bugun) + 1))
        If Len(BYil) < 4 Then BYil = "20" & BYil
        gecstr = Trim(CStr(Month(Bugun)))
        If Len(gecstr) = 1 Then gecstr = "0" & gecstr
        BYil = BYil & gecstr
        gecstr = Trim(CStr(DateAndTime.Day(Bugun)))
        If Len(gecstr) = 1 Then gecstr = "0" & gecstr
        BYil += gecstr
        Dim BYil1, BYil2, Bay1, Bay2, kkk As String
        BYil1 = "" : BYil2 = "" : Bay1 = "" : Bay2 = ""
        If CDate(Bugun) < CDate("08.01.2009") Then
            MsgBox("Sistem tarihini kontrol ediniz")
            End
        End If
        Dim Gun As String = ""

        Dim tarih = Format(TarihiAl, "dd.MM.yyyy")
        ' Each digit of dd.MM.yyyy passes through Val and Hex unchanged, so 05.03.2024 gives Gun
        ' "05032024" and Bugun "0503-2024".
        For jj = 1 To 10
            Gelenharf = Mid(tarih, jj, 1)
            If Gelenharf <> "." Then
                araha = CStr(Val(Gelenharf))
                Gun += Hex(araha)
            End If
        Next
        Bugun = Mid(Gun, 1, 4) + "-" + Mid(Gun, 5)
        ' A date string that does not yield exactly nine characters takes the ss1 path and leaves
        ' TextBox2 unchanged.
        If Len(Bugun) <> 9 Then Demomu = 1 : hataKodu = 2 : GoTo ss1
        For jj = 1 To Len(Sifre) Step 1
            icharf = Mid(Sifre, jj, 1) 'Kullanıcı Şifresi
            veri = Mid(Bugun, jj, 1)
            If icharf = "-" Or icharf = " " Then BYil1 &= icharf : GoTo ss8
            ' This sums the serial character's hex value, 5, the date digit and the position, then
            ' reduces the total toward one digit. With serial "1A2B-3C4D" and date "0503-2024",
            ' position 1 gives 1+5+0+1=7, and position 2 gives 10+5+5+2=22, which reduces to 2.
            Karakter = Val("&H" + icharf) + 5 + Val("&H" + veri) + jj
            If Karakter > 9 Then Karakter = Karakter - 10
            If Karakter > 9 Then Karakter = Karakter - 10
            BYil1 += sayilar(Karakter)
ss8:
        Next jj

        Sifre = BYil1
        Gun = Bugun + "-" + Sifre
        ' The result is "dddd-dddd-" plus the nine-character code, followed by an instruction
        ' line.
        Sifre = Bugun + "-" + Sifre + vbCrLf + DilKarsiligi(182)
        TextBox2.Text = Sifre
        Exit Sub
ss1:
        Demomu = 1


        Exit Sub

    End Sub
    Private Sub SifreAl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim Tar As String = Format(Now, "dd.MM.yyyy")
        TarihiAl = CDate(Tar)
        ' Only the first line of Sifre is shown, and a Nothing value is treated as empty.
        TextBox2.Text = If(Sifre, String.Empty).Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)(0)
        Me.CancelButton = Command3
    End Sub
    Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
        On Error Resume Next
        GeriDonus = TextBox1.Text
        ' The first 19 characters are the date part plus the code, which drops the appended
        ' instruction line.
        Sifre = Mid(TextBox2.Text, 1, 19)
        Me.Hide()


    End Sub
    Private Sub Command3_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command3.Click
        On Error Resume Next
        ' Hiding instead of closing keeps the form instance and its values available to the
        ' caller.
        Me.Hide()
    End Sub
End Class
