' Shows one line (record) of a chosen data file at a time, with a digit ruler over it, beside rows
' of paired text boxes loaded from the exam database and an ini file. Load opens the recordsets,
' names and sizes the rows from Kod_001 and the exam's lessons, then fills the fifty boxes from
' "Deg" & SinavTipNo & ".ini". The first Activated puts DosyaAdi into Text1, sets Siradaki to 1
' and calls Command1_Click. Command1_Click picks the encoding, counts lines once into EnSonuncu,
' reads line Siradaki into Satir and builds the ruler strings gec1str and gec2str. Both handlers
' share Siradaki, EnSonuncu, utfmi and Satir.
Partial Friend Class transferD
#Disable Warning BC40000 ' Type or member is obsolete
	Inherits System.Windows.Forms.Form
#Enable Warning BC40000 ' Type or member is obsolete
    Public WithEvents _Label1_21 As System.Windows.Forms.Label
    Public WithEvents _Text2_42 As System.Windows.Forms.TextBox
    Public WithEvents _Text2_43 As System.Windows.Forms.TextBox
    Public WithEvents _Label3_21 As System.Windows.Forms.Label
    Public WithEvents _Label5_21 As System.Windows.Forms.Label
    Public WithEvents _Label1_22 As System.Windows.Forms.Label
    Public WithEvents _Text2_44 As System.Windows.Forms.TextBox
    Public WithEvents _Text2_45 As System.Windows.Forms.TextBox
    Public WithEvents _Label3_22 As System.Windows.Forms.Label
    Public WithEvents _Label5_22 As System.Windows.Forms.Label
    Public WithEvents _Label1_23 As System.Windows.Forms.Label
    Public WithEvents _Text2_46 As System.Windows.Forms.TextBox
    Public WithEvents _Text2_47 As System.Windows.Forms.TextBox
    Public WithEvents _Label3_23 As System.Windows.Forms.Label
    Public WithEvents _Label5_23 As System.Windows.Forms.Label
    Public WithEvents _Label1_24 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents _Text2_48 As System.Windows.Forms.TextBox
    Public WithEvents _Text2_49 As System.Windows.Forms.TextBox
    Public WithEvents _Label3_24 As System.Windows.Forms.Label
    Public WithEvents _Label5_24 As System.Windows.Forms.Label
    Public WithEvents _Label1_25 As System.Windows.Forms.Label
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Frame13 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public WithEvents Combo12 As System.Windows.Forms.ComboBox
    Public WithEvents Command44 As System.Windows.Forms.Button
    Public WithEvents Command45 As System.Windows.Forms.Button
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Button4 As System.Windows.Forms.Button
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' With Resume Next a failed open or read does not stop the handler; it carries on to the
        ' next statement, and only the Err check after the reading loop reacts to errors.
        On Error Resume Next

        Buleyan = True
        FileOpen(91, Text1.Text, OpenMode.Input)
        Satir = LineInput(91)
        ' Chr(239) followed by Chr(187) are the first two bytes of a UTF-8 byte order mark read
        ' through the default code page; a leading Chr(208) also switches to the UTF-8 reader.
        If (Mid(Satir, 1, 1) = Chr(239) And Mid(Satir, 2, 1) = Chr(187)) Or Mid(Satir, 1, 1) = Chr(208) Then
            utfmi = True
        End If
        FileClose()

        ' Lines are counted only while EnSonuncu is 0, and the count stops at 32767, so a file of
        ' 40000 lines stores 32767.
        If EnSonuncu = 0 Then
            If utfmi = True Then
                Dim MyReader As System.IO.StreamReader
                MyReader = New System.IO.StreamReader(Text1.Text, System.Text.Encoding.GetEncoding("UTF-8"))

                Dim LNo As Int32
                LNo = 0

                Do While (MyReader.Peek() >= 0)
                    Satir = MyReader.ReadLine()
                    LNo += 1
                    If LNo = 32767 Then
                        Exit Do
                    End If
                Loop
                EnSonuncu = LNo
                MyReader.Close()
            Else
                Dim LNo As Int32
                FileOpen(101, Text1.Text, OpenMode.Input)
                LNo = 0
                Do Until EOF(101)
                    Satir = LineInput(101)
                    LNo = LNo + 1
                    If LNo = 32767 Then
                        Exit Do
                    End If
                Loop
                EnSonuncu = LNo
                FileClose()
            End If
        End If

        If Text1.Text <> "" Then
            If Text1.Text = "*.dat" Then
                Me.Close()
                Exit Sub
            End If
            ' Dir returns an empty string when no file matches the name.
            If Dir(Text1.Text, FileAttribute.Normal) = "" Then
                MsgBox("Dosya bulunamadı")
                bosalt()
                Text1.Focus()
            Else
                Dim LNo As Integer

                Dim MyReader As System.IO.StreamReader

                If utfmi = True Then
                    MyReader = New System.IO.StreamReader(Text1.Text, System.Text.Encoding.GetEncoding("UTF-8"))
                Else
                    FileOpen(121, Text1.Text, OpenMode.Input)
                End If

                LNo = 0
                ' Clearing here means the check after the loop sees only errors raised while the
                ' record is being read.
                Err.Clear()

                Do While LNo < Siradaki

                    If utfmi = True Then
                        If (MyReader.Peek() >= 0) Then
                            Satir = MyReader.ReadLine()
                        Else
                            MyReader.Close()
                            MsgBox("Dosya Sonu")

                            Siradaki = Siradaki - 1 'son kayıtta siradaki saçılmasın engellendi9.12.02
                            Exit Do
                        End If
                    Else
                        If EOF(121) = False Then
                            Satir = LineInput(121)
                        Else
                            FileClose()
                            MsgBox("Dosya Sonu")
                            Siradaki = Siradaki - 1 'son kayıtta siradaki saçılmasın engellendi9.12.02
                            Exit Do
                        End If
                    End If
                    LNo = LNo + 1
                Loop
                If utfmi = True Then
                    MyReader.Close()
                End If
                ' The button is enabled only while the first record is shown.
                If Siradaki > 1 Then
                    Command6.Enabled = False
                Else
                    Command6.Enabled = True
                End If
                ' A read error blanks Satir, so the empty-record branch below runs instead of the
                ' ruler.
                If Err.Number <> 0 Then
                    Err.Clear()
                    Satir = ""
                    FileClose()
                End If

                If Len(Satir) > 1000 Then Satir = Mid(Satir, 1, 1000)

                Dim Ilk10 As Integer
                Dim BuNo As Integer

                ' Only the text before the first line feed is kept, and Buleyan, set True at the
                ' start, turns False when one is found.
                BuNo = InStr(Satir, vbLf)
                If BuNo > 0 Then
                    Satir = Mid(Satir, 1, BuNo - 1)
                    Buleyan = False
                End If

                Dim XB As Object
                XB = Len(Satir)
                If XB > 0 Then
                    Dim Gec0 As Integer
                    Dim Gec1 As Integer
                    gec1str = ""
                    gec2str = ""
                    Gec0 = 1
                    Gec1 = 0
                    ' The two Maximum steps give Maximum = length + 9 with LargeChange 10, so the
                    ' highest reachable Value equals the line length: a 120-character line gives
                    ' Maximum 129 and a top Value of 120.
                    HScroll1.Maximum = XB + HScroll1.LargeChange - 1
                    HScroll1.Minimum = 1
                    HScroll1.SmallChange = 10
                    Dim XSpcUpV As Short
                    XSpcUpV = 10
                    HScroll1.Maximum = HScroll1.Maximum + XSpcUpV - HScroll1.LargeChange
                    HScroll1.LargeChange = XSpcUpV
                    Dim K24 As Integer
                    ' gec1str gets one digit per character, cycling 1…9,0; gec2str gets each tens
                    ' number right-aligned in a 10-wide slot, so it sits above the 0. A
                    ' 25-character line gives "1234567890123456789012345" and nine spaces, "1",
                    ' nine spaces, "2".
                    For Ilk10 = 1 To Len(Satir)
                        gec1str = gec1str & Trim(Str(Gec0))
                        Gec0 = Gec0 + 1
                        If Gec0 > 9 Then
                            Gec0 = 0
                            Gec1 = Gec1 + 1
                            K24 = Len(Trim(Str(Gec1)))
                            gec2str = gec2str & Space(10 - K24) & Trim(Str(Gec1))
                        End If
                    Next

                    ' Both handlers are called directly so they run against the new Satir and
                    ' ruler.
                    Text2_TextChanged(eventSender, eventArgs)
                    HScroll1_Change(0)

                    ' FileClose with no argument closes every file opened with FileOpen.
                    FileClose()
                Else
                    ' An empty line on the first record means the file holds no data; on a later
                    ' record it is reported as the last record.
                    If Siradaki = 1 Then
                        FileClose()
                        MsgBox("Dosya Bilgi İçermemektedir.")
                        bosalt()
                    Else
                        MsgBox("Dosyadaki Son Kayıt")
                    End If
                End If
            End If
        Else
            bosalt()
            Text1.Focus()
        End If
        Label11.Text = "Kayıt Numarası : " & Trim(Str(Siradaki))


    End Sub
    Private Sub transferD_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Opens the tables the handlers use and fills the rows: the fields of the form type from
        ' Kod_001 (name, length), then the lessons of the exam, then the positions last saved by
        ' DegIniYaz. Rows with no length stay hidden; row 24 is the booklet.
        On Error Resume Next
        ' ilkGecis makes Activated load the file only once; Load runs before the first activation.
        ilkGecis = True
        text2ilkgecis = True
        dbsDBS = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rsCevap = dbsDBS.OpenRecordset("Cevap")
        rsCevap.Index = "S_No"
        rsVisual = dbsDBS.OpenRecordset("Kod_001")
        rsVisual.Index = "Sec_Kod"
        ' If SinavTipNo is not found, NoMatch is set, the row captions keep their design text and
        ' Uzunluk keeps whatever it already held.
        rsVisual.Seek("=", SinavTipNo)
        rsSabit = dbsDBS.OpenRecordset("sabit")
        rsSabit.Index = "S_NO"
        rsSabit.Seek("=", SinavNo)
        CevapBasla = 1
        ' Field 2*i-1 holds row i's name and field 2*i its length. CevapBasla ends one past the
        ' last row with a length: lengths in rows 1–5 give 6, and a lone length in row 7 gives 8.
        For i As Integer = 1 To 24
            If Not rsVisual.NoMatch Then
                Label1(i).Text = rsVisual.Fields(2 * i - 1).Value
                Uzunluk(i) = Val(rsVisual.Fields(2 * i).Value)
            End If
            If Uzunluk(i) <> 0 Then CevapBasla = i + 1
        Next
        ' CokluCevap is filled for all twelve lessons, but only the first B (from the sabit
        ' record) are written into rows, starting at CevapBasla: with CevapBasla 6 and B 3, rows
        ' 6–8.
        For i As Integer = 1 To 12
            CokluCevap(i) = rsSabit.Fields("coklu" & Trim(Str(i))).Value
            If i <= Val(rsSabit.Fields("B").Value) Then
                Label1(CevapBasla + i - 1).Text = Dersimiz(1, i)
                Uzunluk(CevapBasla + i - 1) = Dersimiz(2, i)
            End If
        Next
        Text2den = True
        ' The fifty ini lines go in order into Text2(0)…Text2(49); row n uses the pair Text2(2n-2)
        ' and Text2(2n-1).
        FileOpen(156, "Deg" & SinavTipNo & ".ini", OpenMode.Input)
        For i As Integer = 0 To 49
            Text2(i).Text = Trim(LineInput(156))
        Next
        FileClose(156)
        ' Each pair shares one of six colours picked by i Mod 6, so i = 7 gets LightGreen. The
        ' last pair, Text2(48) and Text2(49), with Label1(25) and Label5(24), shows even when its
        ' length is 0.
        For i As Integer = 0 To 24
            Text2(i * 2).Visible = Uzunluk(i + 1) <> 0 Or i = 24
            Text2(i * 2 + 1).Visible = Uzunluk(i + 1) <> 0 Or i = 24
            Label1(i + 1).Visible = Uzunluk(i + 1) <> 0 Or i = 24
            Label5(i).Visible = Uzunluk(i + 1) <> 0 Or i = 24
            Text2(i * 2).BackColor = {Color.LightBlue, Color.LightGreen, Color.LightPink, Color.Khaki, Color.Plum, Color.PaleTurquoise}(i Mod 6)
            Text2(i * 2 + 1).BackColor = Text2(i * 2).BackColor
        Next
        Text2den = False
    End Sub
    Private Sub transferD_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' The file is loaded only on the first activation. Captions other than the record label
        ' are reapplied on every activation.
        If ilkGecis Then
            ilkGecis = False
            Label11.Text = DilKarsiligi(78)
            Text1.Text = DosyaAdi
            ' Starting at 1 makes the first activation show the file's first line.
            Siradaki = 1
            Command1_Click(Command1, New System.EventArgs())

            ' The cursor is reset after the file has been read.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        End If
        ' Captions come from DilKarsiligi by fixed index, so changing an index changes which text
        ' the control shows.
        _Label1_0.Text = DilKarsiligi(77)
        Command5.Text = DilKarsiligi(79)
        Button3.Text = DilKarsiligi(80)
        Button2.Text = DilKarsiligi(81)
        Button1.Text = DilKarsiligi(82)
        Command4.Text = DilKarsiligi(83)
        _Label1_25.Text = DilKarsiligi(84)
        _Label4_0.Text = DilKarsiligi(85)
        _Label4_1.Text = DilKarsiligi(86)
        _Label4_2.Text = DilKarsiligi(87)
        ' These three labels reuse indexes 85–87, so they always match _Label4_0 to _Label4_2.
        Label8.Text = DilKarsiligi(85)
        Label7.Text = DilKarsiligi(86)
        Label2.Text = DilKarsiligi(87)
        Frame13.Text = DilKarsiligi(144)
        Label9.Text = DilKarsiligi(145)
        Label10.Text = DilKarsiligi(146)
        GroupBox1.Text = DilKarsiligi(147)
        GroupBox2.Text = DilKarsiligi(148)
        GroupBox3.Text = DilKarsiligi(149)
        Command45.Text = DilKarsiligi(133)
        Command44.Text = DilKarsiligi(127)
        Command2.Text = DilKarsiligi(88)
        Command6.Text = DilKarsiligi(89)
        Command3.Text = DilKarsiligi(8)
        Text = DilKarsiligi(12)
    End Sub
End Class
