' Validates an exam number chosen in Combo12, compacts the shared DAO database, and applies colour
' and first-run setup when the main form activates. These handlers share module state: the open
' database dbsOss, the recordsets rsCevap, rsSabit, rsGecici and rsOss, and the values SinavNo,
' SinavTipNo, Coklumu and ilkgecis. The compaction handler must release every recordset and the
' database before compacting, then reopen them all so later code finds them open again. After
' compaction, table Kod_004 is normalised so that codes 1 to 5 each have exactly one usable row.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop.Access.Dao

Partial Friend Class Ana
	Inherits System.Windows.Forms.Form

	Public WithEvents Button17 As System.Windows.Forms.Button
	Public WithEvents Button16 As System.Windows.Forms.Button
	Public WithEvents Button18 As System.Windows.Forms.Button
	Public WithEvents Button19 As System.Windows.Forms.Button
	Public WithEvents ComboBox9 As System.Windows.Forms.ComboBox
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Button20 As System.Windows.Forms.Button
	Public WithEvents Button21 As System.Windows.Forms.Button
	Public WithEvents ComboBox10 As System.Windows.Forms.ComboBox

    Public Sub cikis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cikis.Click
        ' End stops the application at once, so no form closing events run.
        On Error Resume Next

        End

    End Sub

    Private Sub Command44_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command44.Click
        On Error Resume Next

        Dim xsoru, vsoz As String
        Dim vsinav As Boolean
        vsinav = False

        ' SinavTipNo is cleared here, and the Seek below uses whatever value the calls in between
        ' leave in it.
        SinavTipNo = ""
        vsoz = Trim(Mid(Combo12.Text, 1, 4))

        ' Val returns 0 for non-numeric text, so such text passes this check; a negative entry
        ' such as "-1" exits here silently, before the "-" check below can show its message.
        If Val(vsoz) < 0 Or Val(vsoz) > 9999 Then
            vsinav = True
            Exit Sub
        End If

        If InStr(vsoz, ".") > 0 Then
            vsinav = True
            MsgBox(DilKarsiligi(150))
            Exit Sub
        End If

        If InStr(vsoz, "!") > 0 Then
            vsinav = True
            MsgBox(DilKarsiligi(151))
            Exit Sub
        End If

        If InStr(vsoz, "[") > 0 Then
            vsinav = True
            MsgBox(DilKarsiligi(152))
            Exit Sub
        End If

        If InStr(vsoz, "]") > 0 Then
            vsinav = True
            MsgBox(DilKarsiligi(152))
            Exit Sub
        End If

        If InStr(vsoz, "-") > 0 Then
            vsinav = True
            MsgBox(DilKarsiligi(153))
            Exit Sub
        End If

        If InStr(Trim(vsoz), " ") > 0 Then
            vsinav = True
            MsgBox(DilKarsiligi(265))
            Exit Sub
        End If

        Frame13.Visible = False
        menuGel()

        ' Clearing ilkgecis stops the first-activation block in Ana_Activated from running again.
        ilkgecis = 0

        ' An empty entry exits only after the frame is hidden and the menu restored, so the form
        ' returns to its normal state.
        If vsoz = "" Then Exit Sub

        SinavNo = vsoz
        xsoru = "oss" + SinavNo
        AnaKepsin()
        List2Sayaci = 0

        ''''''''''''''' Bilgilerin Alınması 					
        Dersane_Adi = ""
        frmSABITLER.doldur()

        Dim rsKoc As Microsoft.Office.Interop.Access.Dao.Recordset
        rsKoc = dbsOss.OpenRecordset("Kod_001", System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
        With rsKoc
            ' A DAO table recordset must have its Index set before Seek can search on it.
            .Index = "Sec_Kod" 'indexi seçiyoruz				
            .MoveFirst()
            .Seek("=", SinavTipNo)
            ' If no row matches, Coklumu keeps its previous value.
            If .NoMatch Then .Close() : Exit Sub
            If Not IsDBNull(.Fields("Alan30U").Value) Then
                ' Only a positive Alan30U overwrites Coklumu, so a null or 0 value leaves it
                ' unchanged.
                If .Fields("Alan30U").Value > 0 Then
                    Coklumu = .Fields("Alan30U").Value
                End If
            End If
        End With
        rsKoc.Close()

    End Sub

    Private Sub Command45_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command45.Click
        On Error Resume Next
        menuGel()
        Frame13.Visible = False
    End Sub

    Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
        On Error Resume Next
        menuGel()
        Frame3.Visible = False
    End Sub

    Public Sub degerlendirme_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles degerlendirme.Click
        On Error Resume Next
        menuIptal()
        YuzdeSifir()
        gDeger()
    End Sub

    Public Sub dosduz_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dosduz.Click
        On Error Resume Next
        menuIptal()

        staLabel.Text = DilKarsiligi(161)
        staLabel.Refresh()

        ' Leftover work files are deleted first, because CompactDatabase and Rename fail when the
        ' target file already exists.
        If Dir("kemo.accdb") <> "" Then Kill("kemo.accdb")
        If Dir("yedek.accdb") <> "" Then Kill("yedek.accdb")

        ' The database file must not be open while it is compacted, so every recordset and the
        ' database are released first.
        rsCevap = Nothing
        rsSabit = Nothing
        rsGecici = Nothing
        rsOss = Nothing

        dbsOss.Close()
        dbsOss = Nothing

        ' Under On Error Resume Next, clearing Err means the check below reflects only the
        ' compaction result.
        Err.Clear()
        AccessDatabaseEngine.CompactDatabase(SinavDosyaAdi, "yedek.accdb", ";LANGID=0x041F;CP=1254;COUNTRY=0")

        ' The files are swapped in three renames: the compacted copy takes the original name, and
        ' the old file remains as yedek.accdb. If compaction failed, the untouched original is
        ' simply reopened.
        If Err.Number = 0 Then
            Rename("yedek.accdb", "kemo.accdb")
            Rename(SinavDosyaAdi, "yedek.accdb")
            Rename("kemo.accdb", SinavDosyaAdi)
        End If

        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rsCevap = dbsOss.OpenRecordset("Cevap")
        rsSabit = dbsOss.OpenRecordset("sabit")
        rsGecici = dbsOss.OpenRecordset("gecicicevap")
        rsOss = dbsOss.OpenRecordset("OSGECICI")

        Dim rsSef As DAO.Recordset
        rsSef = dbsOss.OpenRecordset("Kod_004")

        'BOŞ BOŞ OLANLARA SİLİNDİ DAMGASI VURULUYOR... 				
        With rsSef
            ' Each row with a null code, a code above 5, or a null or blank Sec_Ad is deleted.
            ' Codes of 0 or below are kept.
            If .EOF And .BOF Then
            Else
                Do While Not .EOF
                    If IsDBNull(.Fields("Sec_Kod").Value) Then
                        .Delete()
                    Else
                        If Val(.Fields("Sec_Kod").Value) > 5 Then
                            .Delete()
                        Else
                            If IsDBNull(.Fields("Sec_Ad").Value) Then
                                .Delete()
                            Else
                                If IsDBNull(.Fields("Sec_Ad").Value) Then
                                    .Delete()
                                Else
                                    If Trim(.Fields("Sec_Ad").Value) = "" Then
                                        .Delete()
                                    End If
                                End If
                            End If
                        End If
                    End If
                    .MoveNext()
                Loop
            End If
        End With

        ' Slots 0 to 5 exist, and only slots 1 to 5 are checked, so a code of 0 marks slot 0
        ' without effect.
        Dim xSef(5) As String
        Dim xss As Integer

        For xss = 1 To 5
            xSef(xss) = "YOK"
        Next xss

        With rsSef
            If .EOF And .BOF Then
            Else
                .MoveFirst()
                Do While Not .EOF
                    If IsDBNull(.Fields("Sec_Kod").Value) Then
                    Else
                        xSef(Val(.Fields("Sec_Kod").Value)) = "VAR"
                    End If
                    .MoveNext()
                Loop
            End If

            ' For each missing code a placeholder row is added; for example, if only codes 1 and 3
            ' remain, rows 2, 4 and 5 are added. Their single-space name counts as blank in the
            ' cleanup above, so these rows are deleted and recreated on every compaction.
            For xss = 1 To 5
                If xSef(xss) = "VAR" Then
                Else
                    .AddNew()
                    .Fields("Sec_Kod").Value = Trim(Str(xss))
                    .Fields("Sec_Ad").Value = " "
                    .Update()
                End If
            Next xss
        End With
        rsSef.Close()

        staLabel.Text = DilKarsiligi(162)
        staLabel.Refresh()

        menuGel()

    End Sub

    Private Sub Ana_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error Resume Next

        ' Both colours are built from the shared RGB components, background from the Arka values
        ' and foreground from the On values.
        MainMenu1.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(ArkaKirmizi, ArkaYesil, ArkaMavi))
        MainMenu1.ForeColor = System.Drawing.ColorTranslator.FromOle(RGB(OnKirmizi, OnYesil, OnMavi))

        Me.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(ArkaKirmizi, ArkaYesil, ArkaMavi))
        Me.ForeColor = System.Drawing.ColorTranslator.FromOle(RGB(OnKirmizi, OnYesil, OnMavi))

        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(ArkaKirmizi, ArkaYesil, ArkaMavi))
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(RGB(OnKirmizi, OnYesil, OnMavi))

        Label15.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(ArkaKirmizi, ArkaYesil, ArkaMavi))
        Label15.ForeColor = System.Drawing.ColorTranslator.FromOle(RGB(OnKirmizi, OnYesil, OnMavi))


        ' ComboBox9 is reset to its first entry each time the form is activated.
        ComboBox9.SelectedIndex = 0

        ' A non-zero ilkgecis marks the first activation. It is reset before the modal login, so
        ' the reactivation that follows when the login closes skips this block.
        If ilkgecis <> 0 Then

            ilkgecis = 0

            Timer1_Tick()

            menuIptal()

            ' The login form receives the translation function and the current language.
            Call New frmLogin303(Function(n) DilKarsiligi(n), KullanilanDil).ShowDialog() 'Modal Form'

            OSS_Click()

            Combo12.Focus()
            Dim MousePos As Point = Cursor.Position
            ' The cursor moves to screen point 40,40.
            Cursor.Position = New Point(40, 40)
        End If

        ' Both buttons take their colours from renkler, looked up by the stored colour indexes.
        Button7.BackColor = renkler(BirinciRenk)
        Button8.BackColor = renkler(IkinciRenk)

        Frame13.Focus()
        Combo12.Focus()

        CheckBox4.Text = DilKarsiligi(192)


    End Sub



    Private Sub Ana_KeyUp(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles Me.KeyUp

        On Error Resume Next
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData holds the modifier keys in its high word (Shift &H10000, Control &H20000, Alt
        ' &H40000), so dividing gives 1, 2 and 4. For example, Ctrl+Shift gives 3.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        Call TusBasildi(KeyCode, Shift)

    End Sub

End Class
