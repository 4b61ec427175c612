' Keeps the main form's texts, its open exam database and a merged results table in line with the
' user's choices. diliayarla fills the shared DilKarsiligi array from the Diller table and copies
' its slots onto menus, buttons and tooltips. Button20_Click closes the shared dbsOss connection
' and its four recordsets, picks or creates a period database, writes its name to donem.ini and
' reopens everything on it. Button21_Click rebuilds OSSGENEL from the per-exam oss tables listed
' in sabit.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop

Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets Image14 to the form's full Size, border included, on every resize.
    ''' </summary>
    Private Sub Ana_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Image14.Size = Size
    End Sub

    ''' <summary>
    ''' Slots are filled in row order, not by Sec_No value, so the third row by Sec_No lands in
    ''' DilKarsiligi(3) even when Sec_No values skip numbers.
    ''' </summary>
    Private Sub diliayarla()

        Dim le As Integer

        ' Fills the built-in English texts (1) for language 002 first. The Diller rows read below
        ' then overwrite slots from 1 upward.
        dilkarsiligisub(If(KullanilanDil = "002", 1, 0))

        ' le is the next slot to fill; it is still 1 when no row was read, so the fallback below
        ' also starts at slot 1.
        le = 1
        ' An open connection is reused. In the query below, single quotes in KullanilanDil are
        ' doubled so the code stays one SQL literal.
        If dbsOss Is Nothing Then dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        'Diller tablosu Sec_No dan alınıyor.islem yapılıyor.
        rsDiller = dbsOss.OpenRecordset("Select * from Diller where Sec_Kod='" & Replace(KullanilanDil, "'", "''") & "' order by Sec_No")
        With rsDiller
            ' EOF and BOF both true means there are no rows for this language code.
            If Not (.EOF And .BOF) Then
                .MoveFirst()
                Do Until .EOF
                    ' A null Sec_Ad becomes "***", so CStr never sees DBNull and the control shows
                    ' a visible placeholder.
                    If Not System.DBNull.Value.Equals(rsDiller.Fields("Sec_Ad").Value) Then
                        DilKarsiligi(le) = CStr(rsDiller.Fields("Sec_Ad").Value)
                    Else
                        DilKarsiligi(le) = "***"
                    End If

                    le = le + 1
                    .MoveNext()
                Loop
            Else
                ' Falls back to the rows of code 001; if those are missing too, the slots keep
                ' what dilkarsiligisub put there.
                rsDiller = dbsOss.OpenRecordset("Select * from Diller where Sec_Kod='001' order by Sec_No")
                With rsDiller
                    If Not (.EOF And .BOF) Then
                        .MoveFirst()
                        Do Until .EOF
                            If Not System.DBNull.Value.Equals(rsDiller.Fields("Sec_Ad").Value) Then
                                DilKarsiligi(le) = CStr(rsDiller.Fields("Sec_Ad").Value)
                            Else
                                DilKarsiligi(le) = "***"
                            End If

                            le = le + 1
                            .MoveNext()
                        Loop
                    End If
                End With
            End If
        End With
        ' Some slots feed more than one control: 4, 5, 8, 11, 12 and 15 go to both a menu item and
        ' a toolbar tooltip, 6 and 13 also title a frame or group box, and 108 labels two buttons.
        sinav.Text = DilKarsiligi(1)
        ToolStripMenuItem1.Text = DilKarsiligi(2)
        grupgir.Text = DilKarsiligi(3)
        dosduz.Text = DilKarsiligi(4)
        sinavdegis.Text = DilKarsiligi(5)
        sinavsil.Text = DilKarsiligi(6)
        ToolStripMenuItem2.Text = DilKarsiligi(7)
        cikis.Text = DilKarsiligi(8)
        bilgi.Text = DilKarsiligi(9)
        sabit.Text = DilKarsiligi(112)
        optik.Text = DilKarsiligi(11)
        degerlendirme.Text = DilKarsiligi(12)
        SiralamaToolStripMenuItem.Text = DilKarsiligi(13)
        raporlar1.Text = DilKarsiligi(14)
        karneliste.Text = DilKarsiligi(15)
        Frame13.Text = DilKarsiligi(16)
        Label6.Text = DilKarsiligi(17)
        Button9.Text = DilKarsiligi(18)
        Button10.Text = DilKarsiligi(19)
        _Toolbar1_Button7.ToolTipText = DilKarsiligi(20)
        _Toolbar1_Button4.ToolTipText = DilKarsiligi(5)
        _Toolbar1_Button3.ToolTipText = DilKarsiligi(31)

        _Toolbar1_Button6.ToolTipText = DilKarsiligi(11)
        _Toolbar1_Button8.ToolTipText = DilKarsiligi(10)
        _Toolbar1_Button10.ToolTipText = DilKarsiligi(12)
        _Toolbar1_Button12.ToolTipText = DilKarsiligi(15)
        _Toolbar1_Button16.ToolTipText = DilKarsiligi(4)
        _Toolbar1_Button17.ToolTipText = DilKarsiligi(8)
        _Toolbar1_Button19.ToolTipText = DilKarsiligi(113)

        GroupBox1.Text = DilKarsiligi(90)
        _Label1_0.Text = DilKarsiligi(91)
        CheckBox2.Text = DilKarsiligi(92)
        CheckBox1.Text = DilKarsiligi(93)
        CheckBox3.Text = DilKarsiligi(94)
        Command12.Text = DilKarsiligi(95)
        Button11.Text = DilKarsiligi(96)
        Button15.Text = DilKarsiligi(97)
        Label4.Text = DilKarsiligi(98)
        Label5.Text = DilKarsiligi(99)
        Button7.Text = DilKarsiligi(100)
        Button8.Text = DilKarsiligi(101)
        Button12.Text = DilKarsiligi(102)
        Label8.Text = DilKarsiligi(103)
        Button6.Text = DilKarsiligi(104)
        Button3.Text = DilKarsiligi(105)
        Button4.Text = DilKarsiligi(106)
        Button5.Text = DilKarsiligi(107)
        Command5.Text = DilKarsiligi(108)
        Label7.Text = DilKarsiligi(109)
        RadioButton1.Text = DilKarsiligi(110)
        RadioButton2.Text = DilKarsiligi(111)

        GroupBox2.Text = DilKarsiligi(13)
        Frame1.Text = DilKarsiligi(6)
        Button1.Text = DilKarsiligi(128)
        Button2.Text = DilKarsiligi(108)
        Label3.Text = DilKarsiligi(138)
        Command44.Text = DilKarsiligi(127)
        Command45.Text = DilKarsiligi(133)
        Label33.Text = (DilKarsiligi(141) & " " & "2.36")
        Label26.Text = DilKarsiligi(139) & " " & #4/20/2025#

        ' A fixed sentinel value from TarihiAl shows "Demo" instead of the value itself.
        If CStr(TarihiAl) = "01.01.2001" Then
            Label2.Text = DilKarsiligi(140) & " " & "Demo"
        Else
            Label2.Text = DilKarsiligi(140) & " " & CStr(TarihiAl)
        End If
    End Sub

    Private Sub Combo2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
        ' Space clears the selection so the combo has no chosen item; ComboBox2, 3 and 4 below
        ' behave the same.
        If e.KeyChar = " " Then Combo2.SelectedIndex = -1
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        ' Modal, so Ana waits until the student form closes.
        frmOgrencilerModern.ShowDialog()

    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' Any failing step is skipped and the next one runs, so Close on a dbsOss that is already
        ' Nothing does not stop the switch.
        On Error Resume Next
        Dim ll1 As MsgBoxResult
        staLabel.Text = ""
        ' All shared recordsets are released and the connection closed before SinavDosyaAdi
        ' changes, so nothing still points at the old file.
        rsCevap = Nothing
        rsSabit = Nothing
        rsGecici = Nothing
        rsOss = Nothing
        dbsOss.Close()
        dbsOss = Nothing
        Dim eskiDosyaAdi As String = SinavDosyaAdi
        ' The combo text is a prefix: "A" gives "Asinav.accdb".
        SinavDosyaAdi = ComboBox9.Text & "sinav.accdb"
        If Dir(SinavDosyaAdi) = "" Then
            ' Yes creates the new period from the blank template. No copies the current
            ' sinav.accdb as the new period. Cancel keeps the period that was open before.
            ll1 = MsgBox("Dönem bulunamadı. Yenisi yapılsın mı?" & CarR & "EVET - > Yenisi yapılsın" & CarR & "HAYIR - > sinav.accdb seçtiğim sezon olsun", MsgBoxStyle.YesNoCancel)
            If ll1 = MsgBoxResult.Yes Then
                ' Without the blank template the name falls back to sinav.accdb and the user is
                ' told, so a database still opens below.
                If Dir("sinavbos.accdb") = "" Then
                    SinavDosyaAdi = "sinav.accdb"
                    MessageBox.Show("sinavbos.accdb " & DilKarsiligi(158))
                    staLabel.Text = "sinavbos.accdb " & DilKarsiligi(158)
                    staLabel.Refresh()
                Else
                    My.Computer.FileSystem.CopyFile("sinavbos.accdb", SinavDosyaAdi)
                    SinavNo = ""
                    staLabel.Text = DilKarsiligi(127)
                    staLabel.Refresh()
                End If
            End If
            If ll1 = MsgBoxResult.No Then
                SinavDosyaAdi = ComboBox9.Text & "sinav.accdb"
                SinavNo = ""
                My.Computer.FileSystem.CopyFile("sinav.accdb", SinavDosyaAdi)
                staLabel.Text = DilKarsiligi(127)
                staLabel.Refresh()
            End If
            If ll1 = MsgBoxResult.Cancel Then
                ' Cancel restores the previous name and keeps SinavNo, so the same database is
                ' reopened below.
                SinavDosyaAdi = eskiDosyaAdi
                staLabel.Text = DilKarsiligi(133)
                staLabel.Refresh()
            End If

        Else
            ' SinavNo is cleared whenever a different file is opened, so no exam number carries
            ' over from the old period.
            SinavNo = ""
        End If
        menuIptal()
        ' donem.ini is overwritten with one line holding only the chosen file name.
        FileOpen(2, "donem.ini", OpenMode.Output)
        PrintLine(2, SinavDosyaAdi)
        FileClose(2)
        ' Reopens the connection and the four recordsets released above, now on the chosen file;
        ' menuGel, SinavNoAl and AnaKepsin run only after they exist.
        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        'Cevap tablosu aciliyor
        rsCevap = dbsOss.OpenRecordset("Cevap")
        rsSabit = dbsOss.OpenRecordset("sabit")
        rsGecici = dbsOss.OpenRecordset("gecicicevap")
        rsOss = dbsOss.OpenRecordset("OSGECICI")
        Dim ll(5) As String
        staLabel.Refresh()
        menuGel()
        SinavNoAl()
        AnaKepsin()
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        On Error Resume Next
        menuIptal()
        If dbsOss Is Nothing Then dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        ' Drops the old table first; if it does not exist, the error is skipped and
        ' CreateTableDefX builds it fresh.
        dbsOss.TableDefs.Delete("OSSGENEL")
        Dim ss, S_no As String
        Dim rsOssG As Access.Dao.Recordset
        Dim rsOssGenel As Access.Dao.Recordset

        CreateTableDefX("OSSGENEL")
        ' Newest exams by TARIH come first, so their rows are appended first.
        rsSabit = dbsOss.OpenRecordset("select * from sabit order by TARIH DESC")
        With rsSabit
            If Not (.EOF And .BOF) Then
                .MoveFirst()
                While Not .EOF
                    ss = ""
                    If Not System.DBNull.Value.Equals(rsSabit.Fields("S_NO").Value) Then
                        S_no = rsSabit.Fields("S_NO").Value
                        ' Exam numbers are padded with trailing spaces to four characters: "12"
                        ' becomes "12  " and the table read is "oss12  ". Longer numbers are used
                        ' as they are.
                        If Len(S_no) < 4 Then
                            S_no = S_no & Space(4 - Len(S_no))
                        End If
                        ' An exam never scored has no table; it adds no rows, not the last exam's.
                        rsOssG = Nothing
                        rsOssG = dbsOss.OpenRecordset("oss" & S_no)
                        rsOssGenel = dbsOss.OpenRecordset("ossgenel")
                        With rsOssG
                            If rsOssG IsNot Nothing AndAlso Not (.EOF And .BOF) Then
                                .MoveFirst()
                                While Not .EOF
                                    rsOssGenel.AddNew()
                                    ' Copies by position, not by name, over the oss table's field
                                    ' count, so OSSGENEL's leading columns must line up with each
                                    ' oss table's columns.
                                    For i As Integer = 0 To rsOssG.Fields.Count - 1
                                        rsOssGenel.Fields(i).Value = rsOssG.Fields(i).Value
                                    Next

                                    ' rezerve5 is set after the copy to the padded exam number, a
                                    ' dash and the exam date as dd.MM.yyyy, so each merged row
                                    ' shows its exam.
                                    rsOssGenel.Fields("rezerve5").Value = S_no & "-" & Format(rsSabit.Fields("TARIH").Value, "dd.MM.yyyy")
                                    rsOssGenel.Update(Access.Dao.UpdateTypeEnum.dbUpdateRegular, False)
                                    .MoveNext()
                                End While
                            End If
                        End With
                    End If
                    .MoveNext()
                End While
            End If
        End With
        ' rsSabit is reopened on the plain sabit table, so later code gets the table and not the
        ' date-sorted query used here.
        rsSabit.Close()
        rsSabit = dbsOss.OpenRecordset("sabit")
        menuGel()
        ' TumSinav runs only after OSSGENEL has been rebuilt.
        TumSinav()
    End Sub

    Private Sub ComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox2.KeyPress
        If e.KeyChar = " " Then ComboBox2.SelectedIndex = -1
    End Sub

    Private Sub ComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox3.KeyPress
        If e.KeyChar = " " Then ComboBox3.SelectedIndex = -1
    End Sub

    Private Sub ComboBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox4.KeyPress
        If e.KeyChar = " " Then ComboBox4.SelectedIndex = -1
    End Sub
End Class
