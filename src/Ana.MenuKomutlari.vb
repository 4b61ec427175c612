' Holds the menu command handlers of the main form, and each handler runs under On Error Resume
' Next, so a failing step is skipped and the rest still runs. The report-list handler reads
' several tables from the shared DAO database dbsOss. It fills the date combo boxes from sabit,
' the field names from Kod_001, the shared KodDosyalari array from Kod_003 and the saved lists
' from Kod_002. It then runs the List3 selection handler so the first list's details show. The
' other handlers start an external program, apply the form colours and ask for an exam number, or
' open the constants dialog only after an exam number is set.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Imports Microsoft.Office
Imports Microsoft.Office.Interop.Access.Dao
Imports System.Drawing.Text
Imports System.Data.Odbc

Partial Friend Class Ana
    Inherits System.Windows.Forms.Form
    '*** kod dosyalarını okumak için

    Public Sub karneliste_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles karneliste.Click

        ' Any error, such as a missing table or a Seek on an empty recordset, is skipped and the
        ' next line runs.
        On Error Resume Next

        menuIptal()
        ' Sorting by TARIH DESC puts the newest rows first in all four combo boxes.
        rsSabit = dbsOss.OpenRecordset("select * from sabit order by TARIH DESC")
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox7.Items.Clear()
        ComboBox8.Items.Clear()
        ComboBox5.Items.Add("...Seçiniz")
        ComboBox6.Items.Add("...Seçiniz")
        ComboBox7.Items.Add("...Seçiniz")
        ComboBox8.Items.Add("...Seçiniz")
        Dim TarihAciklama As String
        Dim KNo As String
        With rsSabit
            If .EOF And .BOF Then
            Else
                .MoveFirst()
                Do Until .EOF
                    TarihAciklama = ""
                    If Not IsDBNull(.Fields("TARIH").Value) Then
                        TarihAciklama = .Fields("TARIH").Value
                    Else
                        ' Ten spaces keep the date column the same width when TARIH is null.
                        TarihAciklama = "          "
                    End If
                    If Not IsDBNull(.Fields("Aciklama").Value) Then
                        TarihAciklama = TarihAciklama + " - " + .Fields("Aciklama").Value
                    End If
                    ' Rows with no S_NO are left out, and the rest are padded to four characters,
                    ' so S_NO "7" gives "7   - " followed by the date and description.
                    If Not IsDBNull(.Fields("S_NO").Value) Then
                        KNo = .Fields("S_NO").Value
                        If Len(KNo) < 4 Then
                            KNo = KNo & Space(4 - Len(KNo))
                        End If
                        ComboBox5.Items.Add(KNo & " - " & TarihAciklama)
                        ComboBox6.Items.Add(KNo & " - " & TarihAciklama)
                        ComboBox7.Items.Add(KNo & " - " & TarihAciklama)
                        ComboBox8.Items.Add(KNo & " - " & TarihAciklama)
                    End If
                    .MoveNext()
                Loop
            End If
        End With
        rsSabit.Close()
        ' rsSabit is reopened on the whole table and stays open for later use, because it is a
        ' shared variable.
        rsSabit = dbsOss.OpenRecordset("sabit")
        ' Index 0 is the "...Seçiniz" placeholder, which is always present even when sabit has no
        ' rows.
        ComboBox5.SelectedIndex = 0
        ComboBox6.SelectedIndex = 0
        ComboBox7.SelectedIndex = 0
        ComboBox8.SelectedIndex = 0
        ' Discards any error left by the steps above.
        Err.Clear()
        staLabel.Text = ""
        staLabel.Refresh()
        menuIptal()
        List3.Items.Clear()
        Combo2.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        Dim mListeAdi As String
        mListeAdi = ""

        ComboBox1.Items.Clear()
        ComboBox10.Items.Clear()
        Dim Kod_001 As Recordset
        Dim Kod_003 As Recordset
        Kod_001 = dbsOss.OpenRecordset("Kod_001")
        Kod_003 = dbsOss.OpenRecordset("Kod_003")
        With Kod_001
            .Index = "Sec_Kod"
            .MoveFirst()
            ' Seeks the row for the current exam type SinavTipNo, and on NoMatch ComboBox1 stays
            ' empty.
            .Seek("=", SinavTipNo)
            Dim Alan_No As Integer
            Dim Alan_Adi As String
            If .NoMatch Then
            Else
                For i As Integer = 1 To 25
                    Alan_Adi = ""
                    ' The fields come in pairs: the odd field 1, 3, … 49 holds a name and the next
                    ' one a flag. For i=3 the name in field 5 is padded to 15 characters and added
                    ' only when Val of field 6 is not 0.
                    Alan_No = (i - 1) * 2 + 1
                    Alan_Adi = .Fields(Alan_No).Value
                    If Len(Alan_Adi) < 15 Then
                        Alan_Adi = Alan_Adi & Space(15 - Len(Alan_Adi))
                    End If
                    If Val(.Fields(Alan_No + 1).Value) <> 0 Then
                        ComboBox1.Items.Add(Alan_Adi)
                    End If
                Next
            End If
        End With

        '*** kod dosyası bitti

        Dim recKarneListe As DAO.Recordset
        Dim mLngKayitSayisi As Integer

        Dim Degisken1 As Integer
        Dim Degisken2 As Integer

        Degisken2 = Year(Now)
        ComboBox10.Items.Add("...Seçiniz")
        ' Lists the current year and the ten years before it, eleven entries after the
        ' placeholder.
        For Degisken1 = Degisken2 To Degisken2 - 10 Step -1
            ComboBox10.Items.Add(Degisken1.ToString)
        Next Degisken1
        ComboBox10.SelectedIndex = 0

        ' Resets slots 1 to 30 to "0", so they stay "0" when Kod_003 has no row for this exam
        ' type.
        For i As Integer = 1 To 30
            KodDosyalari(i) = "0"
        Next
        With Kod_003
            .Index = "Sec_Kod"
            .MoveFirst()
            .Seek("=", SinavTipNo)
            Dim Alan_No As Integer
            Dim Alan_Adi As String
            If .NoMatch Then
            Else
                For i As Integer = 1 To 30
                    Alan_Adi = ""
                    Alan_No = i
                    Alan_Adi = .Fields(Alan_No).Value
                    KodDosyalari(i) = Alan_Adi
                Next
            End If
        End With
        Kod_001.Close()
        Kod_003.Close()

        ' ABS(Sec_Kod) makes the list sort by number instead of as text.
        recKarneListe = dbsOss.OpenRecordset("select * from [Kod_002] order by ABS(Sec_Kod) ASC")
        With recKarneListe 'kayıtlı karne listesinin dosyalarını ekliyor
            mLngKayitSayisi = .RecordCount
            If mLngKayitSayisi > 0 Then
                .MoveFirst()
                Do While Not .EOF
                    If Not IsDBNull(.Fields("SinavTipi").Value) Then
                        If .Fields("SinavTipi").Value = SinavTipNo Then
                            ' A ListeAdi of "0" is shown as "İsimsiz".
                            If .Fields("ListeAdi").Value = "0" Then
                                mListeAdi = "İsimsiz"
                            Else
                                mListeAdi = .Fields("ListeAdi").Value
                            End If
                            List3.Items.Add(.Fields("Sec_Kod").Value + " - " + mListeAdi)
                        End If
                    End If
                    .MoveNext()
                Loop
            End If
        End With
        List3.SelectedIndex = 0

        ' Calls the selection handler directly, with this click's event arguments, so the selected
        ' list's settings load.
        List3_SelectedIndexChanged(Me, eventArgs)

        recKarneListe.Close()
        recKarneListe = Nothing
        RadioButton1.Checked = True 'Eklendi
        Frame3.Location = New System.Drawing.Point(4, 68) 'Eklendi
        Frame3.Visible = True 'Eklendi
        CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        ' Enter now presses Command12 and Escape presses Command5.
        Me.AcceptButton = Command12
        Me.CancelButton = Command5

    End Sub
    Public Sub optik_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles optik.Click
        On Error Resume Next
        staLabel.Text = ""
        staLabel.Refresh()

        ' Dir looks in the current working directory; when the program is not found, the message
        ' DilKarsiligi(155) is shown instead.
        If Dir("sekoku.exe") <> "" Then
            Shell("sekoku.exe", AppWinStyle.NormalFocus)
        Else
            MsgBox(DilKarsiligi(155))
        End If


    End Sub
    Public Sub OSS_Click()
        On Error Resume Next

        AnaKepsin()

        ' Colours come from the shared red, green and blue components, built into OLE colour
        ' values with RGB.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(ArkaKirmizi, ArkaYesil, ArkaMavi))
        Me.ForeColor = System.Drawing.ColorTranslator.FromOle(RGB(OnKirmizi, OnYesil, OnMavi))
        Toolbar1.Refresh()
        staLabel.Refresh()
        ' With no exam number set, the user is asked for one and focus moves to Combo12; otherwise
        ' Frame13 is hidden.
        If SinavNo = "" Then
            SinavNoAl()
            Me.Focus()
            Combo12.Focus()
        Else
            Frame13.Visible = False
        End If
    End Sub

    Public Sub sabit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles sabit.Click
        On Error Resume Next

        staLabel.Text = ""
        staLabel.Refresh()
        ' With no exam number the click does nothing, and no message is shown.
        If SinavNo <> "" Then 'Eklendi
            menuIptal()
            frmSABITLER.ShowDialog()
        End If
    End Sub

End Class
