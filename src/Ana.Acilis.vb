' Startup code for the Ana form, plus a scoring helper. The load handler works in a fixed order:
' it picks the database file name, sets fonts and default colors, and reads sinav.ini (or rebuilds
' it with IniYap). It then prepares the language table, rebuilds OSSGENEL and opens the
' recordsets, and fills the color palette. On Error Resume Next covers the whole handler, so a
' failing step is skipped and later steps run on whatever values were already set. Net works out a
' result from correct and wrong counts, using the shared dy.
Imports Microsoft.Office.Interop

Partial Class Ana
    Inherits System.Windows.Forms.Form
    Private Sub Ana_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        On Error Resume Next
        SinavDosyaAdi = "sinav.accdb"
        ChDir(My.Application.Info.DirectoryPath)
        Dim dosyame As String = ""
        ' Dir returns an empty string when the file is missing. Only the first line of donem.ini
        ' is read, and it replaces "sinav.accdb" only when it is not empty.
        If Dir("donem.ini") <> "" Then
            FileOpen(2, "donem.ini", OpenMode.Input)
            dosyame = LineInput(2)
            FileClose(2)
        End If
        If dosyame <> "" Then
            SinavDosyaAdi = dosyame
        End If
        utfmi = False ''''new 14'''' OZELLIKLE DESTEK SAYFALARI UCIN
        DilAnadan = False ''''new 14'''' ESKI DOSYA OKUMA YONTEMIYLE TAMAMLANDI DILLER
        ' These defaults are set before sinav.ini is read, so any color entry that is missing or
        ' fails to read keeps these values.
        ArkaKirmizi = 192
        ArkaYesil = 192
        ArkaMavi = 255
        OnKirmizi = 255
        OnMavi = 255
        OnYesil = 255
        '''''''''http://www.vbforums.com/showthread.php?133634-RESOLVED-Selecting-a-drive-letter-based-on-installation-folder
        Dim sDriveLtr As String = Strings.Left(My.Application.Info.DirectoryPath, 1)
        ChDrive(sDriveLtr)
        Dim etarihi As String
        '''''''''''''''''''
        etarihi = "29.06.2015"
        '''''''''''''''''''
        Demomu = 1
        Uzanti = "txt"
        snosiralama = "TARİH"
        Bucuklu = False

        Left = 0
        Top = 0
        CevMsg = ""
        Dim konuctl As Control
        Dim ctl As Control
        ' Only top-level controls and their direct children get the 15-pixel Courier New font with
        ' charset 162. Controls nested deeper keep their fonts.
        For Each ctl In Controls

            For Each konuctl In ctl.Controls
                ' The GoTo lands on Next, so these three child labels skip only the font change.
                ' They are matched only at the child level.
                If konuctl.Name = "Label26" Or
                        konuctl.Name = "Label2" Or
                        konuctl.Name = "Label33" Then GoTo atla
                konuctl.Font = New System.Drawing.Font("Courier New", 15, FontStyle.Regular, GraphicsUnit.Pixel, 162)
atla:
            Next konuctl

            ' Picture1 keeps its own font, but its children were already changed by the inner
            ' loop.
            If ctl.Name = "Picture1" Then GoTo atla2
            ctl.Font = New System.Drawing.Font("Courier New", 15, FontStyle.Regular, GraphicsUnit.Pixel, 162)

atla2:
        Next ctl


        KullanilanDil = "001"

        Picture1.Refresh()


        ArkaKirmizi = 192
        ArkaYesil = 192
        ArkaMavi = 255
        OnKirmizi = 255
        OnMavi = 255
        OnYesil = 255
        If Dir("sinav.ini") = "" Then
            IniYap()
        Else
            FileOpen(2, "sinav.ini", OpenMode.Input)
            Dim temp As String
            temp = LineInput(2)
            temp = LineInput(2)
            Err.Clear()
            temp = LineInput(2)
            TemaKullanilsin = Val(temp)
            If Err.Number <> 0 Then
                FileClose(2)
                IniYap() '''new 02'''hata olursa yeniden olustur
            Else
                Err.Clear()
                temp = LineInput(2)
                If Err.Number <> 0 Then
                Else
                    ArkaKirmizi = Val(temp)
                    temp = LineInput(2)
                    ArkaYesil = Val(temp)
                    temp = LineInput(2)
                    ArkaMavi = Val(temp)
                End If
                Err.Clear()
                temp = LineInput(2)
                If Err.Number <> 0 Then
                Else
                    Dim yazidondur As Integer
                    yazidondur = Val(temp)
                    Select Case yazidondur
                        Case 0
                            OnKirmizi = 255
                            OnYesil = 255
                            OnMavi = 255
                        Case 1
                            OnKirmizi = 0
                            OnYesil = 0
                            OnMavi = 0
                        Case 2  ''''''''''''sarı
                            OnKirmizi = 255
                            OnYesil = 255
                            OnMavi = 0
                        Case 3 ''''''''''''mavi'''
                            OnKirmizi = 0
                            OnYesil = 0
                            OnMavi = 255
                        Case 4 ''''''''''''kırmızı yazılar '''
                            OnKirmizi = 255 ''''''''' yazılarin arka karesi için olan
                            OnYesil = 0 '
                            OnMavi = 0
                    End Select
                End If
                temp = LineInput(2)
                TamSayiOlsun = Val(temp)
                temp = LineInput(2)
                KurumAdi = temp
                ' temp is blanked before each optional read. A failed read on a shorter file then
                ' leaves an empty string, and the existing setting is kept instead of the previous
                ' line's text being reused.
                temp = ""
                temp = LineInput(2)
                If temp <> "" Then KullanilanDil = Trim(temp) ''''''new 05'''
                temp = ""
                temp = LineInput(2) ''''''''' € dönüştürmesi için
                ' Only the exact text "True" after trimming turns this on; anything else,
                ' including empty, sets False.
                If Trim(temp) = "True" Then OzelListe10 = True Else OzelListe10 = False ''''new 07
                temp = ""
                temp = LineInput(2)
                If temp <> "" Then IsimlerDosyadan = Trim(temp) ''''new 13'''
                temp = ""
                temp = LineInput(2)
                temp = ""
                temp = LineInput(2)
                If Trim(temp) = "True" Then OzelListeKat = True Else OzelListeKat = False ''''new 07
                FileClose(2)
            End If

        End If

        ' Entries 0 to 1500 are cleared before the language routines fill them. Later messages
        ' such as DilKarsiligi(154) are looked up in this table.
        For i As Integer = 0 To 1500
            DilKarsiligi(i) = ""
        Next i
        Sabit_Alan_Ekle()
        DilTablosuEkle() '''new 17'''
        kullanilmayan()
        diliayarla()
        ' OSSGENEL is deleted, and an error from a missing table is cleared, then recreated. If it
        ' still cannot be opened, the message is shown and End stops the whole application.
        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Err.Clear()
        dbsOss.TableDefs.Delete("OSSGENEL")
        CreateTableDefX("OSSGENEL")
        Err.Clear()
        rsOssGenel = dbsOss.OpenRecordset("ossgenel")
        If Err.Number <> 0 Then
            MsgBox(DilKarsiligi(154))
            End
        End If
        ' The database is closed and opened again after the rebuild, and OSGECICI is opened on the
        ' new connection.
        rsOssGenel = Nothing
        dbsOss.Close()
        dbsOss = Nothing
        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rsOss = dbsOss.OpenRecordset("OSGECICI")

        ' These routines run against the open database before sabit, cevap and gecicicevap are
        ' opened. Their errors are cleared, so a failed open leaves the recordset unset with no
        ' message.
        CreateKod004()
        CreateKod999() ''''new 02''''
        Err.Clear()

        CevrimTablosuEkle()
        rsSabit = dbsOss.OpenRecordset("sabit")
        rsCevap = dbsOss.OpenRecordset("cevap")
        rsGecici = dbsOss.OpenRecordset("gecicicevap")
        Err.Clear()


        If Err.Number <> 0 Then Err.Clear()
        ilkgecis = -1
        CarR = Chr(13)
        ' The layout is by index: 0 to 9 are digits, 10 to 16 are empty, 17 to 22 are A to F, and
        ' 23 to 32 are combined codes. For example, index 17 gives "A" and index 23 gives "13AC".
        CevapDog = New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "", "", "", "", "", "", "", "A", "B", "C", "D", "E", "F", "13AC", "14AD", "15AE", "23BC", "24BD", "25BE", "34CD", "35CE", "45DE", "12AB"}
        Err.Clear()

        ' Both values index renkler, which is filled at 1 to 56 with some repeats (5 and 32 are
        ' both #0000FF). So Button7 gets #C0C0C0 and Button8 gets #339966.
        BirinciRenk = 15
        IkinciRenk = 50
        renkler(1) = Drawing.ColorTranslator.FromHtml("#000000")
        renkler(2) = Drawing.ColorTranslator.FromHtml("#FFFFFF")
        renkler(3) = Drawing.ColorTranslator.FromHtml("#FF0000")
        renkler(4) = Drawing.ColorTranslator.FromHtml("#00FF00")
        renkler(5) = Drawing.ColorTranslator.FromHtml("#0000FF")
        renkler(6) = Drawing.ColorTranslator.FromHtml("#FFFF00")
        renkler(7) = Drawing.ColorTranslator.FromHtml("#FF00FF")
        renkler(8) = Drawing.ColorTranslator.FromHtml("#00FFFF")
        renkler(9) = Drawing.ColorTranslator.FromHtml("#800000")
        renkler(10) = Drawing.ColorTranslator.FromHtml("#008000")
        renkler(11) = Drawing.ColorTranslator.FromHtml("#000080")
        renkler(12) = Drawing.ColorTranslator.FromHtml("#808000")
        renkler(13) = Drawing.ColorTranslator.FromHtml("#800080")
        renkler(14) = Drawing.ColorTranslator.FromHtml("#008080")
        renkler(15) = Drawing.ColorTranslator.FromHtml("#C0C0C0")
        renkler(16) = Drawing.ColorTranslator.FromHtml("#808080")
        renkler(17) = Drawing.ColorTranslator.FromHtml("#9999FF")
        renkler(18) = Drawing.ColorTranslator.FromHtml("#993366")
        renkler(19) = Drawing.ColorTranslator.FromHtml("#FFFFCC")
        renkler(20) = Drawing.ColorTranslator.FromHtml("#CCFFFF")
        renkler(21) = Drawing.ColorTranslator.FromHtml("#660066")
        renkler(22) = Drawing.ColorTranslator.FromHtml("#FF8080")
        renkler(23) = Drawing.ColorTranslator.FromHtml("#0066CC")
        renkler(24) = Drawing.ColorTranslator.FromHtml("#CCCCFF")
        renkler(25) = Drawing.ColorTranslator.FromHtml("#000080")
        renkler(26) = Drawing.ColorTranslator.FromHtml("#FF00FF")
        renkler(27) = Drawing.ColorTranslator.FromHtml("#FFFF00")
        renkler(28) = Drawing.ColorTranslator.FromHtml("#00FFFF")
        renkler(29) = Drawing.ColorTranslator.FromHtml("#800080")
        renkler(30) = Drawing.ColorTranslator.FromHtml("#800000")
        renkler(31) = Drawing.ColorTranslator.FromHtml("#008080")
        renkler(32) = Drawing.ColorTranslator.FromHtml("#0000FF")
        renkler(33) = Drawing.ColorTranslator.FromHtml("#00CCFF")
        renkler(34) = Drawing.ColorTranslator.FromHtml("#CCFFFF")
        renkler(35) = Drawing.ColorTranslator.FromHtml("#CCFFCC")
        renkler(36) = Drawing.ColorTranslator.FromHtml("#FFFF99")
        renkler(37) = Drawing.ColorTranslator.FromHtml("#99CCFF")
        renkler(38) = Drawing.ColorTranslator.FromHtml("#FF99CC")
        renkler(39) = Drawing.ColorTranslator.FromHtml("#CC99FF")
        renkler(40) = Drawing.ColorTranslator.FromHtml("#FFCC99")
        renkler(41) = Drawing.ColorTranslator.FromHtml("#3366FF")
        renkler(42) = Drawing.ColorTranslator.FromHtml("#33CCCC")
        renkler(43) = Drawing.ColorTranslator.FromHtml("#99CC00")
        renkler(44) = Drawing.ColorTranslator.FromHtml("#FFCC00")
        renkler(45) = Drawing.ColorTranslator.FromHtml("#FF9900")
        renkler(46) = Drawing.ColorTranslator.FromHtml("#FF6600")
        renkler(47) = Drawing.ColorTranslator.FromHtml("#666699")
        renkler(48) = Drawing.ColorTranslator.FromHtml("#969696")
        renkler(49) = Drawing.ColorTranslator.FromHtml("#003366")
        renkler(50) = Drawing.ColorTranslator.FromHtml("#339966")
        renkler(51) = Drawing.ColorTranslator.FromHtml("#003300")
        renkler(52) = Drawing.ColorTranslator.FromHtml("#333300")
        renkler(53) = Drawing.ColorTranslator.FromHtml("#993300")
        renkler(54) = Drawing.ColorTranslator.FromHtml("#993366")
        renkler(55) = Drawing.ColorTranslator.FromHtml("#333399")
        renkler(56) = Drawing.ColorTranslator.FromHtml("#333333")
        Button7.BackColor = renkler(BirinciRenk)
        Button8.BackColor = renkler(IkinciRenk)
        ' The integers are converted to the strings "12" and "10".
        TextBox1.Text = 12
        TextBox2.Text = 10
        Exit Sub

    End Sub
    ''' <summary>
    ''' Returns dogru minus yanlis/dy, never below 0, and dy = 0 means wrong answers are not
    ''' subtracted. For example, 20 correct, 6 wrong and dy 4 gives 20 - 1.5 = 18.5, while 1
    ''' correct, 8 wrong and dy 4 gives -1, so the result is 0.
    ''' </summary>
    Public Function Net(ByRef dogru, ByRef yanlis)
        Dim tmp
        On Error Resume Next
        If dy = 0 Then
            tmp = dogru
        Else
            tmp = dogru - (yanlis / dy)
        End If
        If tmp < 0 Then tmp = 0
        Net = tmp
    End Function
End Class
