''' <summary>
''' Exam constants and answer keys of the current SinavNo: the sabit row (date, institution, DY,
''' lesson count B, description, exam type, 12 lessons, Puanlama, Cevrim table, booklet flag) and
''' the Cevap row (Sozel01_A..Sozel12_H). doldur() loads the sabit row into the globals the
''' scoring and the lists read.
''' </summary>
Public Class frmSABITLER
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are built in code by the constructor, and txtTarih through txtAciklama are
    ''' the five Kutu boxes in that order.
    ''' </summary>
    Friend WithEvents txtTarih, txtKurum, txtDY, txtB, txtAciklama As TextBox
    Friend WithEvents cmbTip, cmbKitapcik As ComboBox
    Friend WithEvents chkPuanlama, chkTablo, chkKitda As CheckBox
    Friend WithEvents Grid1 As DataGridView
    Friend WithEvents Command1, Command2, Command3 As Button
    Friend WithEvents lblIpucu As Label

    Public Sub New()
        ' Satir is the running top edge of the next row, and each label row adds 24 to it.
        Dim Satir As Integer = 8
        Dim Kutu(4) As TextBox
        Font = New Font("Courier New", 9)
        ClientSize = New Size(760, 620)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ' Each caption's DilKarsiligi number is kept in Tag; the texts are set when shown.
        ' Labels 33-37 and 54, each with its input on the same line.
        For i As Integer = 0 To 5
            ' The label Tags run from 33 to 37 for i = 0 to 4, and 54 for i = 5. The y offset of 3
            ' lines each label's text up with the box beside it.
            Controls.Add(New Label With {.Tag = If(i = 5, 54, 33 + i), .Location = New Point(8, Satir + 3), .Size = New Size(330, 18)})
            If i < 5 Then
                ' Only Kurum (i = 1) and Aciklama (i = 4) get the wide 400-pixel box. The others
                ' are 100 wide.
                Kutu(i) = New TextBox With {.Location = New Point(340, Satir), .Size = New Size(If(i = 1 Or i = 4, 400, 100), 20)}
                Controls.Add(Kutu(i))
            End If
            Satir += 24
        Next
        txtTarih = Kutu(0) : txtKurum = Kutu(1) : txtDY = Kutu(2) : txtB = Kutu(3) : txtAciklama = Kutu(4)
        ' After the loop Satir is 8 + 6 * 24 = 152, so Satir - 24 = 128 puts cmbTip on the sixth
        ' label's row, which has no text box.
        cmbTip = New ComboBox With {.Location = New Point(340, Satir - 24), .Size = New Size(100, 20)}
        chkPuanlama = New CheckBox With {.Tag = 51, .Location = New Point(8, Satir), .Size = New Size(300, 20)}
        chkTablo = New CheckBox With {.Tag = 53, .Location = New Point(320, Satir), .Size = New Size(120, 20)}
        ' chkKitda has no Integer Tag, so VisibleChanged never replaces this fixed text.
        chkKitda = New CheckBox With {.Text = "Kitapçık dikkate alınmasın", .Location = New Point(450, Satir), .Size = New Size(290, 20)}
        ' With AllowUserToAddRows off, the grid keeps exactly the 12 rows added below, and row i -
        ' 1 is lesson i.
        Grid1 = New DataGridView With {.Location = New Point(8, Satir + 28), .Size = New Size(744, 310), .AllowUserToAddRows = False, .RowHeadersWidth = 90}
        For Each Baslik In {38, 71, 72, 73, 75}
            Grid1.Columns.Add(New DataGridViewTextBoxColumn With {.Tag = Baslik})
        Next
        ' Column 5 holds the coklu flag of each lesson and column 6 its answer key. Both are read
        ' by index elsewhere, so the column order matters.
        Grid1.Columns.Add(New DataGridViewCheckBoxColumn With {.Tag = 76})
        Grid1.Columns.Add(New DataGridViewTextBoxColumn With {.Tag = 74})
        Grid1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' FillWeight is measured against the default of 100, so the name column gets twice and the
        ' key column three times a normal share of the width.
        Grid1.Columns(0).FillWeight = 200
        Grid1.Columns(6).FillWeight = 300
        For i As Integer = 1 To 12
            Grid1.Rows.Add()
        Next
        ' 152 + 346 puts the booklet row at 498, below the grid that ends at 490.
        Satir += 346
        ' As a DropDownList, its Text can only be A to H, the suffix of the Cevap column names.
        cmbKitapcik = New ComboBox With {.Location = New Point(8, Satir), .Size = New Size(50, 20), .DropDownStyle = ComboBoxStyle.DropDownList}
        cmbKitapcik.Items.AddRange({"A", "B", "C", "D", "E", "F", "G", "H"})
        Controls.Add(New Label With {.Tag = 143, .Location = New Point(66, Satir + 3), .Size = New Size(686, 18)})
        lblIpucu = New Label With {.Location = New Point(8, Satir + 28), .Size = New Size(744, 56)}
        ' The buttons sit at a fixed height instead of following Satir.
        Command1 = New Button With {.Tag = 69, .Location = New Point(8, 585), .Size = New Size(200, 28)}
        Command2 = New Button With {.Tag = 52, .Location = New Point(216, 585), .Size = New Size(330, 28)}
        Command3 = New Button With {.Tag = 108, .Location = New Point(554, 585), .Size = New Size(198, 28)}
        Controls.AddRange({cmbTip, chkPuanlama, chkTablo, chkKitda, Grid1, cmbKitapcik, lblIpucu, Command1, Command2, Command3})
    End Sub

    ''' <summary>
    ''' Sets the globals read by the scoring and the lists from the sabit row of SinavNo. Without a
    ''' row they are left empty. Dersimiz(slot, lesson): 0 correct weight (Kat), 1 name (Ders),
    ''' 2 question count (Soru), 3 wrong penalty (aKat), 4 threshold (aKat12+n).
    ''' </summary>
    Public Sub doldur()
        On Error Resume Next
        Dim dbs As DAO.Database
        Dim rs As DAO.Recordset
        SinavTipNo = "" : Dersane_Adi = "" : SinavTarihi = "" : xAciklama = ""
        KitapcikDikkateAlinmasin = False
        ToplamDersSay = 0
        SaySoru = 0
        For i As Integer = 1 To 12
            Dersimiz(0, i) = 0 : Dersimiz(1, i) = "" : Dersimiz(2, i) = 0 : Dersimiz(3, i) = 0 : Dersimiz(4, i) = 0
        Next
        ' This sub opens and closes its own connection instead of sharing one.
        dbs = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rs = dbs.OpenRecordset("sabit")
        With rs
            .Index = "S_NO"
            .Seek("=", SinavNo)
            If Not .NoMatch Then
                SinavTipNo = .Fields("SinavTipi").Value & ""
                Dersane_Adi = .Fields("DER_ADI").Value & ""
                SinavTarihi = .Fields("TARIH").Value & ""
                ' A real Date replaces the raw text with dd.MM.yyyy. Any other value stays as the
                ' text read above.
                If TypeOf .Fields("TARIH").Value Is Date Then SinavTarihi = Format(.Fields("TARIH").Value, "dd.MM.yyyy")
                xAciklama = .Fields("Aciklama").Value & ""
                ' A null number fails its conversion and is skipped, so it stays at the 0 set above.
                KitapcikDikkateAlinmasin = .Fields("kitda").Value
                ToplamDersSay = .Fields("B").Value
                For i As Integer = 1 To 12
                    Dersimiz(0, i) = CDbl(.Fields("Kat" & i).Value)
                    Dersimiz(1, i) = .Fields("Ders" & i).Value & ""
                    Dersimiz(2, i) = CInt(.Fields("Soru" & i).Value)
                    Dersimiz(3, i) = CDbl(.Fields("aKat" & i).Value)
                    ' Thresholds sit twelve fields further on, so lesson 1 reads aKat13 and lesson
                    ' 12 reads aKat24.
                    Dersimiz(4, i) = CDbl(.Fields("aKat" & (12 + i)).Value)
                    ' ToplamDersSay is already set here, so only the first B lessons count. With B
                    ' = 2 and Soru 40, 30, 20, SaySoru is 70.
                    If i <= ToplamDersSay Then SaySoru = SaySoru + Dersimiz(2, i)
                Next
            End If
        End With
        rs = Nothing
        dbs.Close()
    End Sub

    Private Sub frmSABITLER_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        On Error Resume Next
        ' Hiding the form also raises this event, so the reload runs only on showing, and unsaved
        ' edits are replaced each time.
        If Not Visible Then Exit Sub
        Dim dbs As DAO.Database
        Dim rs As DAO.Recordset
        Text = DilKarsiligi(32) & " - " & SinavNo
        For Each c As Control In Controls
            ' Only top-level controls are translated here. Grid headers need the two loops below.
            If TypeOf c.Tag Is Integer Then c.Text = DilKarsiligi(c.Tag)
        Next
        For Each k As DataGridViewColumn In Grid1.Columns
            k.HeaderText = DilKarsiligi(k.Tag)
        Next
        For i As Integer = 1 To 12
            ' Row headers use texts 39 to 50, one after the column header text 38.
            Grid1.Rows(i - 1).HeaderCell.Value = DilKarsiligi(38 + i)
        Next
        ' The legend of the key characters the scoring knows (CevapDog): G..P two options, X all.
        lblIpucu.Text = DilKarsiligi(55) & ": ' ' = " & DilKarsiligi(56) & " / " & DilKarsiligi(57)
        For i As Integer = 58 To 68
            ' Text i pairs with character i - 57 of the string. For example, i = 58 gives P and i
            ' = 68 gives X, the eleventh.
            lblIpucu.Text = lblIpucu.Text & ",  " & Mid("PGHIJKLMNOX", i - 57, 1) & " = " & DilKarsiligi(i)
        Next
        dbs = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        ' The list is cleared first so that showing the form again does not add the Kod_001 codes
        ' twice.
        cmbTip.Items.Clear()
        rs = dbs.OpenRecordset("Kod_001")
        Do While Not rs.EOF
            cmbTip.Items.Add(rs.Fields("Sec_Kod").Value & "")
            rs.MoveNext()
        Loop
        dbs.Close()
        doldur()
        txtTarih.Text = SinavTarihi
        If txtTarih.Text = "" Then txtTarih.Text = Now.ToString("dd.MM.yyyy")
        txtKurum.Text = Dersane_Adi
        txtAciklama.Text = xAciklama
        txtB.Text = ToplamDersSay
        ' The stored type is shown even when it is not among the listed codes, since this combo
        ' allows typed text.
        cmbTip.Text = SinavTipNo
        chkKitda.Checked = KitapcikDikkateAlinmasin
        ' Grid columns: name, question count, correct weight, wrong penalty, threshold.
        Dim Yuva() As Integer = {1, 2, 0, 3, 4}
        For i As Integer = 1 To 12
            For j As Integer = 0 To 4
                ' Yuva(j) picks the Dersimiz slot for grid column j. For example, column 2 reads
                ' slot 0, the correct weight.
                Grid1.Rows(i - 1).Cells(j).Value = Dersimiz(Yuva(j), i)
            Next
        Next
        ' The fields doldur does not load into globals (DY, Puanlama, DegerSekil and coklu) are
        ' read from the row again here.
        dbs = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rs = dbs.OpenRecordset("sabit")
        rs.Index = "S_NO"
        rs.Seek("=", SinavNo)
        ' A new exam starts empty.
        txtDY.Text = "" : chkPuanlama.Checked = False : chkTablo.Checked = False
        For i As Integer = 1 To 12
            Grid1.Rows(i - 1).Cells(5).Value = False
        Next
        If Not rs.NoMatch Then
            txtDY.Text = rs.Fields("DY").Value & ""
            ' Only a stored 1 checks the box. Null becomes "", whose Val is 0.
            chkPuanlama.Checked = (Val(rs.Fields("Puanlama").Value & "") = 1)
            chkTablo.Checked = (Val(rs.Fields("DegerSekil").Value & "") = 1)
            For i As Integer = 1 To 12
                ' A null coklu fails CBool and is skipped, so the False set above stays.
                Grid1.Rows(i - 1).Cells(5).Value = CBool(rs.Fields("coklu" & i).Value)
            Next
        End If
        dbs.Close()
        ' Setting SelectedIndex to its current value raises no SelectedIndexChanged. When A is
        ' already chosen, CevapOku is therefore called directly, and either way booklet A's keys
        ' are shown.
        If cmbKitapcik.SelectedIndex = 0 Then CevapOku() Else cmbKitapcik.SelectedIndex = 0
    End Sub

    ''' <summary>Shows the keys of the chosen booklet; unsaved keys of the previous one are dropped.</summary>
    Private Sub CevapOku() Handles cmbKitapcik.SelectedIndexChanged
        On Error Resume Next
        Dim dbs As DAO.Database
        Dim rs As DAO.Recordset
        For i As Integer = 1 To 12
            ' Clearing first means an exam with no Cevap row shows empty keys.
            Grid1.Rows(i - 1).Cells(6).Value = ""
        Next
        dbs = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rs = dbs.OpenRecordset("Cevap")
        rs.Index = "S_No"
        rs.Seek("=", SinavNo)
        If Not rs.NoMatch Then
            For i As Integer = 1 To 12
                ' Lesson 3 with booklet B reads column Sozel03_B.
                Grid1.Rows(i - 1).Cells(6).Value = rs.Fields("Sozel" & Format(i, "00") & "_" & cmbKitapcik.Text).Value & ""
            Next
        End If
        dbs.Close()
    End Sub

    ''' <summary>Writes the sabit row and the chosen booklet's keys, adding the rows when missing.</summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        On Error Resume Next
        Dim dbs As DAO.Database
        Dim rs As DAO.Recordset
        ' EndEdit commits the cell still being edited. Without it, the last typed value would not
        ' be in Cells yet and would not be saved.
        Grid1.EndEdit()
        dbs = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rs = dbs.OpenRecordset("sabit")
        With rs
            .Index = "S_NO"
            .Seek("=", SinavNo)
            If .NoMatch Then
                .AddNew()
                .Fields("S_NO").Value = SinavNo
            Else
                .Edit()
            End If
            .Fields("TARIH").Value = txtTarih.Text
            .Fields("DER_ADI").Value = txtKurum.Text
            ' Val reads only a dot as the decimal point. "0,25" becomes "0.25" and gives 0.25,
            ' where Val("0,25") would give 0.
            .Fields("DY").Value = Val(Replace(txtDY.Text, ",", "."))
            .Fields("B").Value = Val(txtB.Text)
            .Fields("Aciklama").Value = txtAciklama.Text
            .Fields("SinavTipi").Value = cmbTip.Text
            .Fields("Puanlama").Value = If(chkPuanlama.Checked, 1, 0)
            .Fields("DegerSekil").Value = If(chkTablo.Checked, 1, 0)
            .Fields("kitda").Value = chkKitda.Checked
            For i As Integer = 1 To 12
                ' The inner With makes a leading dot refer to the row, so the recordset is named
                ' as rs explicitly.
                With Grid1.Rows(i - 1)
                    rs.Fields("Ders" & i).Value = .Cells(0).Value & ""
                    rs.Fields("Soru" & i).Value = Val(.Cells(1).Value & "")
                    rs.Fields("Kat" & i).Value = Val(Replace(.Cells(2).Value & "", ",", "."))
                    rs.Fields("aKat" & i).Value = Val(Replace(.Cells(3).Value & "", ",", "."))
                    rs.Fields("aKat" & (12 + i)).Value = Val(Replace(.Cells(4).Value & "", ",", "."))
                    rs.Fields("coklu" & i).Value = CBool(.Cells(5).Value)
                End With
            Next
            .Update()
        End With
        ' Only the chosen booklet's twelve columns are written, and keys of other booklets in the
        ' row keep their stored values.
        rs = dbs.OpenRecordset("Cevap")
        With rs
            .Index = "S_No"
            .Seek("=", SinavNo)
            If .NoMatch Then
                .AddNew()
                .Fields("S_No").Value = SinavNo
            Else
                .Edit()
            End If
            For i As Integer = 1 To 12
                ' Keys are stored in upper case, so "abx" is saved as "ABX".
                .Fields("Sozel" & Format(i, "00") & "_" & cmbKitapcik.Text).Value = UCase(Grid1.Rows(i - 1).Cells(6).Value & "")
            Next
            .Update()
        End With
        dbs.Close()
        ' doldur reloads the globals so that the scoring and the lists use what was just saved.
        doldur()
    End Sub

    ''' <summary>Copies another exam's constants, keys and point table, then shows them.</summary>
    Private Sub Command2_Click(sender As Object, e As EventArgs) Handles Command2.Click
        ' Nereden is cleared first, so the form reloads only when the dialog has set it to
        ' "Kopyala".
        Nereden = ""
        frmKopyala.ShowDialog()
        ' Visible is true here, so calling the handler directly reruns the whole reload.
        If Nereden = "Kopyala" Then frmSABITLER_VisibleChanged(Me, e)
    End Sub

    Private Sub Command3_Click(sender As Object, e As EventArgs) Handles Command3.Click
        Close()
    End Sub

    ' sabit_Click disables the menus before it opens this form.
    Private Sub frmSABITLER_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' This runs however the form closes, including the window's close box, not only through
        ' Command3.
        menuGel()
    End Sub
End Class
