Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Data.SQLite

Partial Public Class Baba
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the hidden transfer screen and adds it to pnlHost. The screen has four rows: a 52 px
    ''' title bar, a 55 px row for choosing the source file, a grid that takes the remaining height
    ''' and a 66 px footer. The grid starts with no rows. Its 25 rows come later from
    ''' TransferKonumlariGoster, and TransferCanliOnizleme then fills in their values.
    ''' </summary>
    Private Sub BuildTransferPreview()
        pnlTransfer = New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 4,
            .Padding = New Padding(14),
            .BackColor = Color.White,
            .Visible = False
        }
        pnlTransfer.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        pnlTransfer.RowStyles.Add(New RowStyle(SizeType.Absolute, 52))
        pnlTransfer.RowStyles.Add(New RowStyle(SizeType.Absolute, 55))
        pnlTransfer.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        pnlTransfer.RowStyles.Add(New RowStyle(SizeType.Absolute, 66))

        Dim pnlBaslik As New Panel With {.Name = "pnlTransferBaslikV30338", .Dock = DockStyle.Fill, .Margin = New Padding(0)}
        lblTransferBaslik = New Label With {.Text = D(12, ""), .Dock = DockStyle.Fill}
        ' The 48 px right padding keeps the title text clear of the 40 px close button, which sits
        ' 6 px from the right edge.
        lblTransferBaslik.Padding = New Padding(12, 0, 48, 0)
        pnlBaslik.Controls.Add(lblTransferBaslik)
        ' The close button is positioned by hand (Dock None) so that it can float over the label,
        ' which fills the whole title panel.
        Dim btnKapat As Button = New Button With {.Name = "btnTransferKapatV30339", .Text = "×", .Size = New Size(40, 40), .Dock = DockStyle.None, .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .FlatStyle = FlatStyle.Flat, .BackColor = Color.FromArgb(230, 235, 242), .ForeColor = Color.FromArgb(80, 91, 106), .Font = New Font("Segoe UI", 18, FontStyle.Regular), .TextAlign = ContentAlignment.MiddleCenter, .UseVisualStyleBackColor = False, .Cursor = Cursors.Hand, .TabStop = True}
        btnKapat.FlatAppearance.BorderSize = 1
        btnKapat.FlatAppearance.BorderColor = Color.FromArgb(215, 224, 235)
        btnKapat.FlatAppearance.MouseOverBackColor = Color.FromArgb(255, 225, 225)
        btnKapat.FlatAppearance.MouseDownBackColor = Color.FromArgb(255, 202, 202)
        pnlBaslik.Controls.Add(btnKapat)
        ' The button is placed at width − 46, so its 40 px width leaves a 6 px gap on the right.
        ' Math.Max stops the X from going negative when the panel is narrower than 46 px.
        AddHandler pnlBaslik.Resize, Sub() btnKapat.Location = New Point(Math.Max(0, pnlBaslik.ClientSize.Width - 46), 6)
        ' Sets the first position directly, so the button is correct even before any Resize event.
        btnKapat.Location = New Point(Math.Max(0, pnlBaslik.ClientSize.Width - 46), 6)
        AddHandler btnKapat.Click, Sub() ShowWelcome()
        ' The button was added after the docked label and so sits behind it in z-order. Bringing
        ' it to the front keeps it visible and clickable.
        btnKapat.BringToFront()
        ' The delegate returned for this header is kept in transferBaslikTemasi, so the colours
        ' can be applied again with other values. Here it is called once with the current theme
        ' colours.
        transferBaslikTemasi = GenelSinavBaslikStandardi.Bagla(pnlBaslik, lblTransferBaslik)
        transferBaslikTemasi(temaArka, temaYazi)
        pnlTransfer.Controls.Add(pnlBaslik, 0, 0)


        ' The source row has four columns: a caption (112 px), the file path (takes the rest), a
        ' browse button (130 px) and an encoding list (125 px).
        Dim kaynakTable As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 4, .RowCount = 1}
        kaynakTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 112))
        kaynakTable.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        kaynakTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130))
        kaynakTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 125))
        kaynakTable.Controls.Add(New Label With {
            .Text = D(77, ""),
            .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleLeft,
            .AutoEllipsis = True,
            .Font = New Font("Segoe UI", 11, FontStyle.Bold)
        }, 0, 0)
        ' The path box is read-only, so the path changes only through the dialog in
        ' TransferTxtSec.
        txtTransferTxt = New TextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .Margin = New Padding(3, 9, 8, 7)}
        kaynakTable.Controls.Add(txtTransferTxt, 1, 0)

        Dim btnTXTSec As New Button With {.Text = "...", .Font = New Font("Segoe UI", 14, FontStyle.Bold), .Dock = DockStyle.Fill, .Margin = New Padding(4, 5, 6, 5), .AccessibleName = D(77, "")}
        AddHandler btnTXTSec.Click, AddressOf TransferTxtSec
        kaynakTable.Controls.Add(btnTXTSec, 2, 0)

        cmbTransferEncoding = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill, .Margin = New Padding(3, 9, 0, 7)}
        ' The item order matters. IlkTxtKaydiniOku and TransferSatirlariOku treat index 1 as code
        ' page 1254 and index 0 as strict UTF-8.
        cmbTransferEncoding.Items.AddRange(New Object() {"UTF-8", "Windows-1254"})
        cmbTransferEncoding.SelectedIndex = 0
        kaynakTable.Controls.Add(cmbTransferEncoding, 3, 0)

        pnlTransfer.Controls.Add(kaynakTable, 0, 1)

        gridTransfer = New DataGridView With {
            .Dock = DockStyle.Fill,
            .ReadOnly = False,
            .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False,
            .RowHeadersVisible = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
            .BackgroundColor = Color.White,
            .BorderStyle = BorderStyle.None,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
            .EnableHeadersVisualStyles = False
        }
        gridTransfer.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(224, 235, 249)
        gridTransfer.ColumnHeadersHeight = 48
        gridTransfer.RowTemplate.Height = 40
        gridTransfer.Font = New Font("Segoe UI", 12, FontStyle.Regular)
        gridTransfer.DefaultCellStyle.Font = New Font("Segoe UI", 12, FontStyle.Regular)
        gridTransfer.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI Semibold", 12, FontStyle.Bold)
        gridTransfer.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(23, 45, 77)
        gridTransfer.DefaultCellStyle.Padding = New Padding(5, 3, 5, 3)
        ' The column names are used as keys later, for example Cells("Deger") in
        ' TransferCanliOnizleme and the FillWeight settings below.
        gridTransfer.Columns.Add("No", D(205, ""))
        gridTransfer.Columns.Add("Alan", D(24, ""))
        gridTransfer.Columns.Add("Baslangic", D(85, ""))
        gridTransfer.Columns.Add("Bitis", D(86, ""))
        gridTransfer.Columns.Add("Deger", D(87, ""))
        For Each c As DataGridViewColumn In gridTransfer.Columns
            ' Only the start and end columns can be edited. The number, name and value columns are
            ' written by code.
            c.ReadOnly = c.Name <> "Baslangic" AndAlso c.Name <> "Bitis"
        Next
        ' Edits to start/end cells go through TransferHucreDogrula before they are committed, and
        ' TransferHucreDegisti runs once editing ends.
        AddHandler gridTransfer.CellValidating, AddressOf TransferHucreDogrula
        AddHandler gridTransfer.CellEndEdit, AddressOf TransferHucreDegisti
        gridTransfer.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        ' This replaces the FullRowSelect set in the initializer, so a single start or end cell
        ' can be selected and edited.
        gridTransfer.SelectionMode = DataGridViewSelectionMode.CellSelect
        ' The fill weights add up to 189. The value column gets 90/189, about 48% of the width,
        ' and the number column gets about 7%.
        gridTransfer.Columns("No").FillWeight = 13
        gridTransfer.Columns("Alan").FillWeight = 46
        gridTransfer.Columns("Baslangic").FillWeight = 20
        gridTransfer.Columns("Bitis").FillWeight = 20
        gridTransfer.Columns("Deger").FillWeight = 90
        pnlTransfer.Controls.Add(gridTransfer, 0, 2)

        Dim pnlTransferAlt As New Panel With {.Dock = DockStyle.Fill, .Margin = New Padding(0), .Padding = New Padding(0), .BackColor = Color.White}
        lblTransferStatus = New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft, .ForeColor = Color.FromArgb(54, 80, 108), .AutoEllipsis = True}
        Dim btnDegerlendir As New Button With {.Name = "btnTransferDegerlendir", .Text = D(12, "")}
        GenelSinavButonStili.Uygula(btnDegerlendir, GenelSinavButonStili.Gorev.Birincil, Nothing)
        AddHandler btnDegerlendir.Click, AddressOf TransferDegerlendir

        Dim btnOnceki As New Button With {.Name = "btnTransferOnceki", .Text = D(82, "")}
        GenelSinavButonStili.Uygula(btnOnceki, GenelSinavButonStili.Gorev.Birincil, Nothing)
        Dim btnSonraki As New Button With {.Name = "btnTransferSonraki", .Text = D(83, "")}
        GenelSinavButonStili.Uygula(btnSonraki, GenelSinavButonStili.Gorev.Birincil, Nothing)
        ' "Previous" stops at index 0. "Next" only increments the index; TransferCanliOnizleme
        ' then clamps it to the last non-blank line. For example, with 3 lines at index 2, Next
        ' gives 3, which is clamped back to 2.
        AddHandler btnOnceki.Click, Sub(s As Object, ev As EventArgs)
                                        transferOrnekSatirIndex = Math.Max(0, transferOrnekSatirIndex - 1)
                                        TransferCanliOnizleme()
                                    End Sub
        AddHandler btnSonraki.Click, Sub(s As Object, ev As EventArgs)
                                         transferOrnekSatirIndex += 1
                                         TransferCanliOnizleme()
                                     End Sub

        Dim btnCevapAnahtariAta As New Button With {.Name = "btnTransferAnahtarAta", .Text = D(89, "")}
        GenelSinavButonStili.Uygula(btnCevapAnahtariAta, GenelSinavButonStili.Gorev.Birincil, Nothing)
        AddHandler btnCevapAnahtariAta.Click, AddressOf TransferCevapAnahtariAta

        Dim btnFormSirasi As New Button With {.Name = "btnTransferFormSirasi", .Text = D(79, "")}
        GenelSinavButonStili.Uygula(btnFormSirasi, GenelSinavButonStili.Gorev.Birincil, Nothing)
        AddHandler btnFormSirasi.Click, AddressOf TransferFormSirasi

        pnlTransferAlt.Controls.Add(lblTransferStatus)
        pnlTransferAlt.Controls.Add(btnOnceki)
        pnlTransferAlt.Controls.Add(btnSonraki)
        pnlTransferAlt.Controls.Add(btnCevapAnahtariAta)
        pnlTransferAlt.Controls.Add(btnFormSirasi)
        pnlTransferAlt.Controls.Add(btnDegerlendir)

        ' Lays out the footer. The status label gets max(260, W − 28 − 128 − 4 × 142) px. The four
        ' 132 px buttons follow it, 10 px apart, and the evaluate button is fixed at W − 116. For
        ' W = 1200: the status runs from 14 to 490, the buttons start at 500, 642, 784 and 926,
        ' the last ends at 1058, and evaluate starts at 1084.
        Dim yerlestirTransferAltAlan As MethodInvoker = Sub()
                                                             Dim alanGenisligi = pnlTransferAlt.ClientSize.Width - 28
                                                             Dim altY = 14
                                                             Dim denetimAraligi = 10
                                                             Dim denetimGenisligi = 132
                                                             ' The status text leaves room for the four buttons between it and Değerlendir.
                                                             lblTransferStatus.SetBounds(14, altY, Math.Max(260, alanGenisligi - 128 - 4 * (denetimGenisligi + denetimAraligi)), 38)
                                                             btnDegerlendir.SetBounds(pnlTransferAlt.ClientSize.Width - 116, altY, 102, 38)
                                                             Dim kullanilabilirGenislik = Math.Max(280, btnDegerlendir.Left - lblTransferStatus.Right - denetimAraligi - 28)
                                                             btnSonraki.SetBounds(lblTransferStatus.Right + denetimAraligi, altY, denetimGenisligi, 38)
                                                             btnOnceki.SetBounds(btnSonraki.Right + denetimAraligi, altY, denetimGenisligi, 38)
                                                             btnCevapAnahtariAta.SetBounds(btnOnceki.Right + denetimAraligi, altY, denetimGenisligi, 38)
                                                             btnFormSirasi.SetBounds(btnCevapAnahtariAta.Right + denetimAraligi, altY, denetimGenisligi, 38)
                                                         End Sub
        ' The layout runs only on Resize. The docked panel gets its first Resize when the table
        ' lays it out.
        AddHandler pnlTransferAlt.Resize, Sub() yerlestirTransferAltAlan()
        pnlTransfer.Controls.Add(pnlTransferAlt, 0, 3)
        pnlHost.Controls.Add(pnlTransfer)
        gridTransfer.Rows.Clear()
        lblTransferStatus.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Shows a file picker for .txt/.dat (or any file). On OK, it stores the path and resets the
    ''' sample line to the first one. It also sets the encoding back to UTF-8, so a switch to 1254
    ''' made for an earlier file does not carry over. It then refreshes the preview.
    ''' </summary>
    Private Sub TransferTxtSec(sender As Object, e As EventArgs)
        Using ofd As New OpenFileDialog With _
              {.Filter = D(290, "") & " (*.txt;*.dat)|*.txt;*.dat|" & D(291, "") & " (*.*)|*.*", _
               .CheckFileExists = True}
            If ofd.ShowDialog(Me) = DialogResult.OK Then
                txtTransferTxt.Text = ofd.FileName
                transferOrnekSatirIndex = 0
                cmbTransferEncoding.SelectedIndex = 0
                TransferDosyaOnizle(Me, EventArgs.Empty)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Returns the last selected form number when it is between 1 and 5. Otherwise it returns the
    ''' stored active form number, which is not range-checked here; TransferKonumlariGoster checks
    ''' it.
    ''' </summary>
    Private Function SeciliOptikNo() As Integer
        Dim formNo = frmSabitlerModernOnizleme.LastSelectedFormNo
        If formNo >= 1 AndAlso formNo <= 5 Then Return formNo
        Return frmSabitlerModernOnizleme.KayitliAktifFormNo()
    End Function

    ''' <summary>
    ''' Maps AlanNo (1–25) to its trimmed AlanAdi for the given form. The form code is compared as
    ''' an invariant-culture string. A missing database gives an empty dictionary, numbers outside
    ''' 1–25 are skipped, and if an AlanNo appears twice the row read last wins.
    ''' </summary>
    Private Function TransferAlanAdlariOku(formNo As Integer) As Dictionary(Of Integer, String)
        Dim sablonlar As New Dictionary(Of Integer, String)
        Dim yol = GenelSinavOptikDbV106.AnaDb
        If Not File.Exists(yol) Then Return sablonlar

        Using cn As New SQLiteConnection("Data Source=" & yol & ";Version=3;Read Only=True;")
            cn.Open()
            Using cm As New SQLiteCommand("SELECT AlanNo,AlanAdi FROM OptikFormAlanlari WHERE FormKodu=@k ORDER BY AlanNo", cn)
                cm.Parameters.AddWithValue("@k", formNo.ToString(CultureInfo.InvariantCulture))
                Using rd = cm.ExecuteReader()
                    While rd.Read()
                        Dim no = Convert.ToInt32(rd("AlanNo"))
                        If no < 1 OrElse no > 25 Then Continue While
                        sablonlar(no) = Convert.ToString(rd("AlanAdi")).Trim
                    End While
                End Using
            End Using
        End Using
        Return sablonlar
    End Function

    ''' <summary>
    ''' Builds two parallel lists of exactly 25 entries: field names and field lengths. The order
    ''' is: form fields with a positive length, then one extra entry (D(84)) of length 1 if there is
    ''' room, then the exam's subjects using their question counts as lengths, then blanks of length
    ''' 0. For example, 8 fields + 1 + 4 subjects = 13 entries, padded with 12 blanks.
    ''' </summary>
    Private Sub TransferAlanTanimlariniOku(formNo As Integer)
        Dim adlar = TransferAlanAdlariOku(formNo)
        Dim boylar = TransferAlanUzunluklariOku(formNo)
        Dim isimler As New List(Of String)()
        Dim alanBoylari As New List(Of Integer)()

        For i = 0 To 24
            ' Lengths of zero or below are dropped. The reader returns 0 for blank names and lets
            ' −1 and −2 through, so all of these are skipped.
            If boylar(i) <= 0 Then Continue For
            ' The fallback name uses the original field number, so a skipped field leaves a gap in
            ' the numbering (Alan 1, Alan 3, ...).
            isimler.Add(If(adlar.ContainsKey(i + 1), adlar(i + 1), "Alan " & (i + 1).ToString))
            alanBoylari.Add(boylar(i))
        Next

        Dim dbPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")
        Dim sinavId = Convert.ToString(SinavNo).Trim
        ' A blank SinavNo falls back to the exam stored as active.
        If sinavId.Length = 0 Then sinavId = frmSabitlerModernOnizleme.KayitliAktifSinav()

        Dim dersSatirlari As New List(Of KeyValuePair(Of String, Integer))()
        If IO.File.Exists(dbPath) Then
            Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;Read Only=True;")
                cn.Open()
                Using cm As New SQLiteCommand("SELECT DersNo,DersAdi,SoruSayisi FROM SinavDersleri WHERE SinavNo=@id ORDER BY DersNo", cn)
                    cm.Parameters.AddWithValue("@id", sinavId)
                    Using rd = cm.ExecuteReader()
                        While rd.Read()
                            Dim soruSayisi = Convert.ToInt32(rd("SoruSayisi"))
                            ' Question counts outside 0–500 are treated as 0, so that subject
                            ' takes a row but no columns.
                            If soruSayisi < 0 OrElse soruSayisi > 500 Then soruSayisi = 0
                            dersSatirlari.Add(New KeyValuePair(Of String, Integer)(Convert.ToString(rd("DersAdi")), soruSayisi))
                        End While
                    End Using
                End Using
            End Using
        End If

        If isimler.Count < 25 Then
            isimler.Add(D(84, ""))
            alanBoylari.Add(1)
        End If

        For Each p In dersSatirlari
            If isimler.Count >= 25 Then Exit For
            isimler.Add(p.Key)
            alanBoylari.Add(p.Value)
        Next
        ' Padding to 25 keeps every later 0–24 loop within the bounds of both lists.
        While isimler.Count < 25 : isimler.Add(String.Empty) : alanBoylari.Add(0) : End While
        transferAlanIsimleri = isimler
        transferAlanBoylari = alanBoylari
    End Sub

    Private Function TransferDegIniKismenOku(dosya As String) As List(Of TransferMotor.Konum)
        Dim liste As New List(Of TransferMotor.Konum)()
        Dim satirlar = IO.File.ReadAllLines(dosya)
        For i = 0 To 24
            Dim b As Integer = 0, s As Integer = 0
            Dim bSatir = i * 2, sSatir = bSatir + 1
            If bSatir < satirlar.Length Then Integer.TryParse(satirlar(bSatir).Trim, b)
            If sSatir < satirlar.Length Then Integer.TryParse(satirlar(sSatir).Trim, s)
            If b < 0 OrElse s < 0 OrElse b > 100000 OrElse s > 100000 Then
                b = 0
                s = 0
            End If
            liste.Add(New TransferMotor.Konum(b, s))
        Next
        Return liste
    End Function


    ''' <summary>
    ''' Rebuilds the 25 grid rows from the current form's field definitions and then refreshes the
    ''' preview. transferGridGuncelleniyor is set during the rebuild so that TransferCanliOnizleme
    ''' (and any handler that checks the flag) skips the half-built grid. The Finally block clears
    ''' the flag even on the early Return below. That Return leaves the method, so no preview runs
    ''' for an invalid form number.
    ''' </summary>
    Private Sub TransferKonumlariGoster()
        If gridTransfer Is Nothing OrElse lblTransferStatus Is Nothing Then Return
        Dim formNo = SeciliOptikNo()

        transferGridGuncelleniyor = True
        Try
            gridTransfer.Rows.Clear()
            If formNo < 1 OrElse formNo > 5 Then
                lblTransferStatus.Text = D(292, "")
                Return
            End If

            Dim uyari = String.Empty
            ' A failure while reading definitions, such as the InvalidDataException for a bad
            ' length, becomes a warning in the status line rather than an error. The earlier lists
            ' are kept if they already hold 25 entries; otherwise 25 zero-length placeholders
            ' replace them.
            Try
                TransferAlanTanimlariniOku(formNo)
            Catch ex As Exception
                uyari = D(293, "") & " " & ex.Message
                If transferAlanIsimleri Is Nothing OrElse transferAlanIsimleri.Count <> 25 Then
                    transferAlanIsimleri = New List(Of String)()
                    transferAlanBoylari = New List(Of Integer)()
                    For i = 1 To 25
                        transferAlanIsimleri.Add("Alan " & i.ToString)
                        transferAlanBoylari.Add(0)
                    Next
                End If
            End Try

            ' Positions are derived from the lengths by TransferMotor.SiradanKonumUret. The loop
            ' below reads its entries 0–24.
            transferKonum = TransferMotor.SiradanKonumUret(transferAlanBoylari)

            For i = 0 To 24
                Dim konum = transferKonum(i)
                gridTransfer.Rows.Add(New Object() {
                    (i + 1).ToString,
                    transferAlanIsimleri(i),
                    konum.Baslangic.ToString,
                    konum.Bitis.ToString,
                    String.Empty})
            Next

            lblTransferStatus.Text = "Form " & formNo.ToString & " · " & D(294, "") & If(uyari = "", "", " · " & uyari)
        Catch ex As Exception
            gridTransfer.Rows.Clear()
            transferAlanIsimleri = New List(Of String)()
            transferAlanBoylari = New List(Of Integer)()
            transferKonum = New List(Of TransferMotor.Konum)()
            For i = 1 To 25
                transferAlanIsimleri.Add("Alan " & i.ToString)
                transferAlanBoylari.Add(0)
                transferKonum.Add(New TransferMotor.Konum(0, 0))
                gridTransfer.Rows.Add(New Object() {i.ToString, "Alan " & i.ToString, "0", "0", String.Empty})
            Next
            lblTransferStatus.Text = D(295, "") & " " & ex.Message
        Finally
            transferGridGuncelleniyor = False
        End Try
        TransferCanliOnizleme()
    End Sub

    ''' <summary>
    ''' Recomputes start/end columns from the form order, replacing any values typed into the grid.
    ''' </summary>
    Private Sub TransferFormSirasi(sender As Object, e As EventArgs)
        TransferKonumlariGoster()
    End Sub

    ''' <summary>
    ''' Returns 25 lengths indexed by AlanNo − 1, with zeros for fields not found or when the
    ''' database is missing. A blank or null name forces the length to 0, and a null length reads as
    ''' 0. Lengths outside −2 to 500 throw with the field number and value, which stops the whole
    ''' read.
    ''' </summary>
    Private Function TransferAlanUzunluklariOku(formNo As Integer) As List(Of Integer)
        Dim yol = GenelSinavOptikDbV106.AnaDb
        ' Seeding from a 25-element array (upper bound 24) lets the loop assign liste(idx)
        ' directly instead of adding items.
        Dim liste As New List(Of Integer)(New Integer(24) {})
        If Not File.Exists(yol) Then Return liste

        Using cn As New SQLiteConnection("Data Source=" & yol & ";Version=3;Read Only=True;")
            cn.Open()
            Using cm As New SQLiteCommand("SELECT AlanNo,AlanAdi,AlanUzunlugu FROM OptikFormAlanlari WHERE FormKodu=@k ORDER BY AlanNo", cn)
                cm.Parameters.AddWithValue("@k", formNo.ToString(CultureInfo.InvariantCulture))
                Using rd = cm.ExecuteReader()
                    While rd.Read()
                        Dim idx = Convert.ToInt32(rd("AlanNo")) - 1
                        If idx < 0 OrElse idx > 24 Then Continue While
                        Dim ad = (If(Convert.IsDBNull(rd("AlanAdi")), String.Empty, Convert.ToString(rd("AlanAdi")))).Trim
                        Dim boy = If(Convert.IsDBNull(rd("AlanUzunlugu")), 0, Convert.ToInt32(rd("AlanUzunlugu")))
                        If ad.Length = 0 Then
                            liste(idx) = 0
                            Continue While
                        End If
                        If boy < -2 OrElse boy > 500 Then
                            Throw New InvalidDataException(String.Format(D(328, ""), idx + 1, boy))
                        End If
                        liste(idx) = boy
                    End While
                End Using
            End Using
        End Using
        Return liste
    End Function

    ''' <summary>
    ''' Looks for "Deg&lt;form&gt;.ini" in the startup folder, the application folder and the
    ''' current folder, and in up to four parents above each. The visited set (case-insensitive)
    ''' checks a folder shared by several roots only once. Returns the first existing path, or an
    ''' empty string.
    ''' </summary>
    Private Function FindLegacyPositions(formNo As Integer) As String
        Dim fileName = "Deg" & formNo.ToString() & ".ini"
        Dim roots As New List(Of String)()
        roots.Add(Application.StartupPath)
        roots.Add(My.Application.Info.DirectoryPath)
        roots.Add(Environment.CurrentDirectory)

        Dim visited As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each root In roots
            If String.IsNullOrWhiteSpace(root) Then Continue For
            Dim current = New DirectoryInfo(root)
            For level = 0 To 4
                If current Is Nothing Then Exit For
                If visited.Add(current.FullName) Then
                    Dim candidate = Path.Combine(current.FullName, fileName)
                    If File.Exists(candidate) Then Return candidate
                End If
                current = current.Parent
            Next
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns the first non-blank line of the file. UTF-8 is strict here, so invalid bytes throw
    ''' DecoderFallbackException instead of being replaced.
    ''' </summary>
    Private Function IlkTxtKaydiniOku(dosya As String) As String
        Dim enc As Encoding = If(cmbTransferEncoding.SelectedIndex = 1,
            Encoding.GetEncoding(1254),
            New UTF8Encoding(False, True))

        Try
            Return IlkDoluSatiriOku(dosya, enc)
        Catch ex As DecoderFallbackException When cmbTransferEncoding.SelectedIndex = 0
            cmbTransferEncoding.SelectedIndex = 1
            Return IlkDoluSatiriOku(dosya, Encoding.GetEncoding(1254))
        End Try
    End Function

    ''' <summary>
    ''' Because BOM detection is on, a byte-order mark in the file overrides enc. A file that is
    ''' empty or all whitespace throws InvalidDataException.
    ''' </summary>
    Private Function IlkDoluSatiriOku(dosya As String, enc As Encoding) As String
        Using reader As New StreamReader(dosya, enc, True)
            While Not reader.EndOfStream
                Dim satir = reader.ReadLine()
                If Not String.IsNullOrWhiteSpace(satir) Then Return satir
            End While
        End Using
        Throw New InvalidDataException(D(296, ""))
    End Function

    ''' <summary>
    ''' Returns all lines with the selected encoding. With UTF-8 it uses the same strict decode and
    ''' the same fallback to 1254 as IlkTxtKaydiniOku, including switching the list.
    ''' </summary>
    Private Function TransferSatirlariOku(path As String) As String()
        If cmbTransferEncoding.SelectedIndex = 1 Then Return File.ReadAllLines(path, Encoding.GetEncoding(1254))
        Try
            Return File.ReadAllLines(path, New UTF8Encoding(False, True))
        Catch ex As DecoderFallbackException
            cmbTransferEncoding.SelectedIndex = 1
            Return File.ReadAllLines(path, Encoding.GetEncoding(1254))
        End Try
    End Function

    ''' <summary>
    ''' Fills the value column with the text each field cuts from the current sample line. It does
    ''' nothing while the grid is being rebuilt or when the path does not point to an existing file.
    ''' Any error, including an empty file, is shown in the status label rather than raised.
    ''' </summary>
    Private Sub TransferCanliOnizleme()
        If transferGridGuncelleniyor OrElse gridTransfer Is Nothing Then Return
        If txtTransferTxt Is Nothing OrElse Not File.Exists(txtTransferTxt.Text) Then Return
        Try
            ' EkranKonumlariniOku(False) supplies the positions, indexed 0–24 to match the grid
            ' rows.
            Dim konumlar = EkranKonumlariniOku(False)
            Dim satirlar As New List(Of String)()
            For Each satir In TransferSatirlariOku(txtTransferTxt.Text)
                If Not String.IsNullOrWhiteSpace(satir) Then satirlar.Add(satir)
            Next
            If satirlar.Count = 0 Then Throw New InvalidDataException(D(296, ""))
            ' Blank lines are dropped first, so the index counts only non-blank lines. Clamping
            ' keeps "Next" and a shorter new file within range.
            transferOrnekSatirIndex = Math.Max(0, Math.Min(transferOrnekSatirIndex, satirlar.Count - 1))
            Dim ornekSatir = satirlar(transferOrnekSatirIndex)

            transferGridGuncelleniyor = True
            Try
                For i = 0 To 24
                    Dim k = konumlar(i)
                    Dim deger = String.Empty
                    ' Positions are 1-based and inclusive. A field gets a value only when its
                    ' start is at least 1 and its end is not before the start; otherwise it shows
                    ' empty.
                    If k.Baslangic > 0 AndAlso k.Bitis >= k.Baslangic Then
                        Dim uzunluk = k.Bitis - k.Baslangic + 1
                        If uzunluk > 100000 Then Throw New InvalidDataException(D(297, ""))
                        ' Padding to the end column avoids Substring going out of range on short
                        ' lines. For example, line "ABC" with start 2 and end 5 gives length 4,
                        ' padded to "ABC  ", and the value is "BC  ".
                        Dim temp = ornekSatir.PadRight(k.Bitis, " "c)
                        deger = temp.Substring(k.Baslangic - 1, uzunluk)
                    End If
                    gridTransfer.Rows(i).Cells("Deger").Value = deger
                Next
            Finally
                transferGridGuncelleniyor = False
            End Try
            ' Shows the 1-based sample position out of the non-blank line count, e.g. "2/10",
            ' followed by the sample line's length.
            lblTransferStatus.Text = (transferOrnekSatirIndex + 1).ToString & "/" & satirlar.Count.ToString & " · " & String.Format(D(327, ""), ornekSatir.Length)
        Catch ex As Exception
            lblTransferStatus.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Lets TransferTxtSec trigger a preview through an event-handler signature.
    ''' </summary>
    Private Sub TransferDosyaOnizle(sender As Object, e As EventArgs)
        TransferCanliOnizleme()
    End Sub

End Class
