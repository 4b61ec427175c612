''' <summary>
''' Computes and stores total scores and ranks for the exam records held in the table "oss" &amp;
''' SinavNo of the Access file SinavDosyaAdi. On load, the ten combo boxes are filled with the
''' labels that the Kod_001 row for SinavTipNo marks as active, framed by a placeholder and a
''' "Kitapçık" entry. Button1 turns the chosen labels back into column names and has AlanEkle add
''' any missing result columns. It then writes toppuan for every record and, for six sort orders,
''' writes an overall rank plus up to four nested group ranks. Each method that uses the database
''' opens and works on its own connection, and closing the form resets the cursor and calls menuGel.
''' </summary>
Public Class frmSiralama
    ''' <summary>
    ''' Runs however the form closes, including through Button2, so the cursor is reset even if a
    ''' long ranking run left it changed.
    ''' </summary>
    Private Sub frmSiralama_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Cursor.Current = Cursors.Default
        menuGel()
    End Sub
    Private Sub frmSiralama_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Errors are stepped over, so a missing file, a missing Kod_001 row or a failed Seek still
        ' leaves every combo holding at least the placeholder and "Kitapçık".
        On Error Resume Next

        ' Clearing first keeps a reload from duplicating items, and all ten lists are then built
        ' in the same order, so index 0 is the placeholder in every combo.
        ComboBox0.Items.Clear()
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox7.Items.Clear()
        ComboBox8.Items.Clear()
        ComboBox9.Items.Clear()

        ComboBox0.Items.Add("Seçiniz")
        ComboBox1.Items.Add("Seçiniz")
        ComboBox2.Items.Add("Seçiniz")
        ComboBox3.Items.Add("Seçiniz")
        ComboBox4.Items.Add("Seçiniz")
        ComboBox5.Items.Add("Seçiniz")
        ComboBox6.Items.Add("Seçiniz")
        ComboBox7.Items.Add("Seçiniz")
        ComboBox8.Items.Add("Seçiniz")
        ComboBox9.Items.Add("Seçiniz")

        '############################################################################

        Dim CommonDB As Microsoft.Office.Interop.Access.Dao.Database = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Dim Kod_001_Set As DAO.Recordset = CommonDB.OpenRecordset("Kod_001")

        With Kod_001_Set
            ' Seek works only on a table-type recordset with an Index set, so the Sec_Kod index
            ' must be chosen before looking up the row for SinavTipNo.
            .Index = ("Sec_Kod")
            .MoveFirst()
            Dim wsecim As String = SinavTipNo
            .Seek("=", wsecim)
            ' With no matching row, no labels are added and the combos end up with only the
            ' placeholder and "Kitapçık".
            If .NoMatch Then
            Else
                ' Fields are read in pairs, J = 1, 3, ..., 59, so fields 1 to 60 are touched:
                ' field J holds a label and field J+1 decides whether it is offered. For example,
                ' if field 2 is "1", field 1's text is listed; if field 4 is "0" or text that Val
                ' reads as 0, field 3 is skipped.
                For J As Integer = 1 To 60 Step 2
                    If Val(.Fields(J + 1).Value) = 0 Then
                        Continue For
                    End If
                    ' The same text is later matched against the Kod_001 row in Button1_Click to
                    ' recover a column name, and the first field holding that text wins, so
                    ' repeated labels all map to the same column.
                    Dim sctrdeger As String = CStr(.Fields(J).Value)
                    ComboBox0.Items.Add(sctrdeger)
                    ComboBox1.Items.Add(sctrdeger)
                    ComboBox2.Items.Add(sctrdeger)
                    ComboBox3.Items.Add(sctrdeger)
                    ComboBox4.Items.Add(sctrdeger)
                    ComboBox5.Items.Add(sctrdeger)
                    ComboBox6.Items.Add(sctrdeger)
                    ComboBox7.Items.Add(sctrdeger)
                    ComboBox8.Items.Add(sctrdeger)
                    ComboBox9.Items.Add(sctrdeger)
                Next
            End If
        End With

        ' "Kitapçık" does not come from Kod_001; in Button1_Click only ComboBox0 translates it, to
        ' the column E_KT.
        ComboBox0.Items.Add("Kitapçık")
        ComboBox1.Items.Add("Kitapçık")
        ComboBox2.Items.Add("Kitapçık")
        ComboBox3.Items.Add("Kitapçık")
        ComboBox4.Items.Add("Kitapçık")
        ComboBox5.Items.Add("Kitapçık")
        ComboBox6.Items.Add("Kitapçık")
        ComboBox7.Items.Add("Kitapçık")
        ComboBox8.Items.Add("Kitapçık")
        ComboBox9.Items.Add("Kitapçık")

        ' Starting on the placeholder means no grouping level is chosen until the user picks one.
        ComboBox0.SelectedIndex = 0
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
        ComboBox3.SelectedIndex = 0
        ComboBox4.SelectedIndex = 0
        ComboBox5.SelectedIndex = 0
        ComboBox6.SelectedIndex = 0
        ComboBox7.SelectedIndex = 0
        ComboBox8.SelectedIndex = 0
        ComboBox9.SelectedIndex = 0


        ' The recordset is released before the database it belongs to is closed.
        Kod_001_Set = Nothing

        CommonDB.Close()
        CommonDB = Nothing

    End Sub
    ''' <summary>
    ''' Ensures the exam table has the toppuan and rank columns that Button1_Click writes, and is
    ''' called by it before any write. Only the column sira21 is checked, and its presence is taken
    ''' to mean that all 61 columns (toppuan plus ten per group for six groups) are already there.
    ''' </summary>
    Private Sub AlanEkle()
        On Error Resume Next
        Dim CommonTable As DAO.TableDef
        Dim CommonDB As Microsoft.Office.Interop.Access.Dao.Database = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        CommonTable = CommonDB.TableDefs("oss" & SinavNo)
        Dim CommonField As Microsoft.Office.Interop.Access.Dao.Field

        Dim wvarmi As Boolean = False
        ' A linear scan of the table's fields, stopped at the first name match.
        For Each CommonField In CommonTable.Fields
            If CommonField.Name = "sira21" Then
                wvarmi = True : Exit For
            End If
        Next

        If wvarmi = False Then
            With CommonTable
                ' All columns are Single. Rank names are "sira" & group & position, where group 1
                ' to 6 matches the six sort orders in Button1_Click. For example, sira31 holds the
                ' overall rank for the DersPuan2 order and sira35 holds its fourth-level group
                ' rank.
                .Fields.Append(.CreateField("toppuan", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira11", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira12", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira13", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira14", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira15", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira16", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira17", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira18", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira19", DAO.DataTypeEnum.dbSingle))
                ' Plain concatenation makes this group 1, position 10, not a group 11.
                .Fields.Append(.CreateField("sira110", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira21", DAO.DataTypeEnum.dbSingle))

                .Fields.Append(.CreateField("sira22", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira23", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira24", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira25", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira26", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira27", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira28", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira29", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira210", DAO.DataTypeEnum.dbSingle))

                .Fields.Append(.CreateField("sira31", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira32", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira33", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira34", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira35", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira36", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira37", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira38", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira39", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira310", DAO.DataTypeEnum.dbSingle))

                .Fields.Append(.CreateField("sira41", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira42", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira43", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira44", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira45", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira46", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira47", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira48", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira49", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira410", DAO.DataTypeEnum.dbSingle))

                .Fields.Append(.CreateField("sira51", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira52", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira53", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira54", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira55", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira56", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira57", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira58", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira59", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira510", DAO.DataTypeEnum.dbSingle))

                .Fields.Append(.CreateField("sira61", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira62", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira63", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira64", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira65", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira66", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira67", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira68", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira69", DAO.DataTypeEnum.dbSingle))
                .Fields.Append(.CreateField("sira610", DAO.DataTypeEnum.dbSingle))

            End With

            ' Refreshing the collection lets the appended fields be seen through TableDefs.
            CommonDB.TableDefs.Refresh()
        End If

        CommonTable = Nothing
        ' This runs whether or not fields were added and closes only this method's own connection;
        ' the caller's connection stays open.
        CommonDB.TableDefs.Refresh()
        CommonDB.Close()
        CommonDB = Nothing
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Closing here raises the Closed event, which resets the cursor and calls menuGel.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Ranks everyone in the exam table. The steps are: map the chosen labels to column names,
    ''' write toppuan for each record, then for each of six metrics write an overall rank and nested
    ''' rank levels into the sira columns.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' No error stops the run; the final check of Err decides whether an error text or the
        ' completion message is shown.
        On Error Resume Next

        Dim CommonDB As Microsoft.Office.Interop.Access.Dao.Database = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Dim wsinavtablosu As String = "oss" & SinavNo
        ' Slots 1 to 10 hold the column names chosen in ComboBox0 to ComboBox9 in that order; slot
        ' 0 is cleared but never read.
        Dim wsirsira(10) As String
        Dim wyssvarmi As Boolean = False, wyssfieldadi As String = ""
        Dim Sinav_Set, Kod_001_Set As DAO.Recordset
        ' Slots 1 to 12 hold the current record's DersPuan1 to DersPuan12.
        Dim wdersPuanlari(12) As Single
        Dim wokunansayisi As Integer
        Dim J, K As Integer

        ' The result columns must exist before any Edit below assigns to them.
        AlanEkle()

        wyssvarmi = False
        wyssfieldadi = ""
        Sinav_Set = Nothing
        Sinav_Set = CommonDB.OpenRecordset(wsinavtablosu)
        ' The row is fetched with SQL here rather than with Seek. Single quotes in SinavTipNo are
        ' doubled so that the text stays inside the literal.
        Kod_001_Set = CommonDB.OpenRecordset("select * from [Kod_001] where Sec_Kod = '" & Replace(SinavTipNo, "'", "''") & "'")

        For J = 0 To 10 : wsirsira(J) = "" : Next
        wokunansayisi = 0

        ' Finds the first field (field 0 is never scanned) whose value contains "Score". That
        ' field's name is then read as a column of the exam table, so Kod_001 column names must
        ' match exam table column names.
        For J = 1 To Kod_001_Set.Fields.Count - 1
            If InStr(Kod_001_Set.Fields(J).Value & "", "Score") > 0 Then
                wyssvarmi = True : wyssfieldadi = Kod_001_Set.Fields(J).Name
                Exit For
            End If
        Next

        ' A combo's text maps back to the name of the first field whose value equals it; a
        ' placeholder or an unmatched text leaves the slot empty.
        For J = 1 To Kod_001_Set.Fields.Count - 1
            If Kod_001_Set.Fields(J).Value = ComboBox0.Text Then
                wsirsira(1) = Kod_001_Set.Fields(J).Name : Exit For
            End If
        Next
        ' This overrides the loop above for the first level only, sending "Kitapçık" to column
        ' E_KT.
        If ComboBox0.Text = "Kitapçık" Then wsirsira(1) = "E_KT"

        For J = 1 To Kod_001_Set.Fields.Count - 1
            If Kod_001_Set.Fields(J).Value = ComboBox1.Text Then
                wsirsira(2) = Kod_001_Set.Fields(J).Name : Exit For
            End If
        Next
        For J = 1 To Kod_001_Set.Fields.Count - 1
            If Kod_001_Set.Fields(J).Value = ComboBox2.Text Then
                wsirsira(3) = Kod_001_Set.Fields(J).Name : Exit For
            End If
        Next
        For J = 1 To Kod_001_Set.Fields.Count - 1
            If Kod_001_Set.Fields(J).Value = ComboBox3.Text Then
                wsirsira(4) = Kod_001_Set.Fields(J).Name : Exit For
            End If
        Next
        For J = 1 To Kod_001_Set.Fields.Count - 1
            If Kod_001_Set.Fields(J).Value = ComboBox4.Text Then
                wsirsira(5) = Kod_001_Set.Fields(J).Name : Exit For
            End If
        Next
        For J = 1 To Kod_001_Set.Fields.Count - 1
            If Kod_001_Set.Fields(J).Value = ComboBox5.Text Then
                wsirsira(6) = Kod_001_Set.Fields(J).Name : Exit For
            End If
        Next
        For J = 1 To Kod_001_Set.Fields.Count - 1
            If Kod_001_Set.Fields(J).Value = ComboBox6.Text Then
                wsirsira(7) = Kod_001_Set.Fields(J).Name : Exit For
            End If
        Next
        For J = 1 To Kod_001_Set.Fields.Count - 1
            If Kod_001_Set.Fields(J).Value = ComboBox7.Text Then
                wsirsira(8) = Kod_001_Set.Fields(J).Name : Exit For
            End If
        Next
        For J = 1 To Kod_001_Set.Fields.Count - 1
            If Kod_001_Set.Fields(J).Value = ComboBox8.Text Then
                wsirsira(9) = Kod_001_Set.Fields(J).Name : Exit For
            End If
        Next
        For J = 1 To Kod_001_Set.Fields.Count - 1
            If Kod_001_Set.Fields(J).Value = ComboBox9.Text Then
                wsirsira(10) = Kod_001_Set.Fields(J).Name : Exit For
            End If
        Next

        ' Levels must be filled without gaps from the first combo. The first empty slot ends the
        ' list, and that combo and every later one are reset to the placeholder so the form shows
        ' what will be used. For example, with combos 0 and 1 set, combo 2 empty and combo 3 set,
        ' combos 2 to 9 are reset.
        For J = 1 To 10
            If wsirsira(J) = "" Or wsirsira(J) = "Seçiniz" Then
                For K = J To 10
                    Select Case K
                        Case 1 : ComboBox0.SelectedIndex = 0
                        Case 2 : ComboBox1.SelectedIndex = 0
                        Case 3 : ComboBox2.SelectedIndex = 0
                        Case 4 : ComboBox3.SelectedIndex = 0
                        Case 5 : ComboBox4.SelectedIndex = 0
                        Case 6 : ComboBox5.SelectedIndex = 0
                        Case 7 : ComboBox6.SelectedIndex = 0
                        Case 8 : ComboBox7.SelectedIndex = 0
                        Case 9 : ComboBox8.SelectedIndex = 0
                        Case 10 : ComboBox9.SelectedIndex = 0
                    End Select
                Next
                Exit For
            End If
        Next

        ' For the example above the gap is found at J = 3, giving 2 levels. If there is no gap,
        ' the For loop leaves J at 11, giving 10, though only four levels are ranked below.
        wokunansayisi = J - 1


        Sinav_Set = Nothing
        ' Reopening starts the total pass from the first record.
        Sinav_Set = CommonDB.OpenRecordset(wsinavtablosu)

        With Sinav_Set
            .MoveFirst()
            While Not .EOF
                For J = 1 To 12
                    wdersPuanlari(J) = 0
                    ' A Null subject score counts as 0 in the total.
                    If Not System.DBNull.Value.Equals(.Fields("DersPuan" & J.ToString).Value) Then wdersPuanlari(J) = .Fields("DersPuan" & J.ToString).Value
                Next

                .Edit()
                Dim wtoppuan As Single = 0
                For J = 1 To 12
                    wtoppuan = wtoppuan + wdersPuanlari(J)
                Next J
                ' When a Score column exists, CheckBox1 chooses between averaging it with the
                ' subject sum and adding it to the sum. For example, a sum of 240 and a Score of
                ' 300 give 270 when checked and 540 when not.
                If wyssvarmi = True Then
                    If CheckBox1.Checked = True Then
                        .Fields("toppuan").Value = (wtoppuan + Val(.Fields(wyssfieldadi).Value)) / 2
                    Else
                        .Fields("toppuan").Value = wtoppuan + Val(.Fields(wyssfieldadi).Value)
                    End If
                Else
                    .Fields("toppuan").Value = wtoppuan
                End If
                .Update(DAO.UpdateTypeEnum.dbUpdateRegular) : .MoveNext()
            End While
        End With

        'Sıralama kısmı
        '****************************************************************************************************
        Dim wozelpuan As Single = -9999, wtoplamsirasay As Integer = 0, wsirasay As Integer
        ' Entries with the same index belong together: each sort order is paired with the field
        ' whose value decides ties and new ranks. Slot 1 is the total, and slots 2 to 6 are
        ' DersPuan1 to DersPuan5, with the total breaking order within equal subject scores.
        Dim wsirlamayonu(6) As String, wsirlamaalanlari(6) As String, wozelsirala As String = ""

        wsirlamayonu(1) = "toppuan DESC"
        wsirlamayonu(2) = "DersPuan1 DESC, toppuan DESC"
        wsirlamayonu(3) = "DersPuan2 DESC, toppuan DESC"
        wsirlamayonu(4) = "DersPuan3 DESC, toppuan DESC"
        wsirlamayonu(5) = "DersPuan4 DESC, toppuan DESC"
        wsirlamayonu(6) = "DersPuan5 DESC, toppuan DESC"

        wsirlamaalanlari(1) = "toppuan" : wsirlamaalanlari(2) = "DersPuan1" : wsirlamaalanlari(3) = "DersPuan2"
        wsirlamaalanlari(4) = "DersPuan3" : wsirlamaalanlari(5) = "DersPuan4" : wsirlamaalanlari(6) = "DersPuan5"


        ' Each metric J writes its overall rank to sira J1, then group ranks to sira J2 up to sira
        ' J5 for as many grouping levels as were chosen.
        For J = 1 To 6

            Sinav_Set = Nothing
            ' The table name and sort text are joined directly into the SQL.
            Sinav_Set = CommonDB.OpenRecordset("Select * from " & wsinavtablosu & " Order By " & wsirlamayonu(J))

            With Sinav_Set
                .MoveFirst()
                ' Both counters and the previous value start afresh for each metric.
                wsirasay = 0 : wtoplamsirasay = 0 : wozelpuan = -9999
                While Not .EOF
                    .Edit()
                    ' wtoplamsirasay counts the rows seen so far and wsirasay is the rank being
                    ' given out.
                    wtoplamsirasay = wtoplamsirasay + 1
                    If Not .BOF Then
                        If J = 7 Then
                            If Val(.Fields(wsirlamaalanlari(J)).Value) = wozelpuan Then
                            Else
                                If RadioButton1.Checked = True Then wsirasay = wtoplamsirasay Else wsirasay = wsirasay + 1
                            End If
                            wozelpuan = Val(.Fields(wsirlamaalanlari(J)).Value)
                        Else
                            ' A row equal to the previous value keeps the previous rank. Otherwise
                            ' RadioButton1 makes the rank the row count (90, 90, 85 give 1, 1, 3),
                            ' and without it the rank rises by one (1, 1, 2). Only the compared
                            ' field is checked, so for J = 2 to 6, rows tied on the subject score
                            ' share a rank even when toppuan differs. The start value of -9999
                            ' makes the first row open a new rank.
                            If .Fields(wsirlamaalanlari(J)).Value = wozelpuan Then
                            Else
                                If RadioButton1.Checked = True Then wsirasay = wtoplamsirasay Else wsirasay = wsirasay + 1
                            End If
                            wozelpuan = .Fields(wsirlamaalanlari(J)).Value
                        End If
                    End If
                    ' For J = 2, for example, this writes sira21.
                    .Fields("sira" & J.ToString & "1").Value = wsirasay
                    .Update(DAO.UpdateTypeEnum.dbUpdateRegular) : .MoveNext()
                End While
            End With

            ' With one grouping level, rows are sorted by the first chosen column and then by the
            ' overall rank just written, so each group's rows arrive in overall order. Counters
            ' restart at every change of group value, and the in-group rank goes to sira J2.
            If wokunansayisi > 0 Then

                wozelpuan = -9999 : wtoplamsirasay = 0 : wsirasay = 0
                wozelsirala = ""
                Sinav_Set = Nothing
                Sinav_Set = CommonDB.OpenRecordset("Select * from " & wsinavtablosu & " Order By " & wsirsira(1) & ", sira" & J.ToString & "1")

                With Sinav_Set
                    .MoveFirst()
                    ' The key is primed from the first row so that the first group is not treated
                    ' as a change.
                    wozelsirala = .Fields(wsirsira(1)).Value
                    While Not .EOF
                        ' The group value is compared as text, so any change in its string form
                        ' starts a new group.
                        If wozelsirala <> .Fields(wsirsira(1)).Value Then
                            wtoplamsirasay = 0 : wsirasay = 0 : wozelpuan = -9999
                            wozelsirala = .Fields(wsirsira(1)).Value
                        End If
                        .Edit() : wtoplamsirasay = wtoplamsirasay + 1
                        If Not .BOF Then
                            If J = 7 Then
                                If Val(.Fields(wsirlamaalanlari(J)).Value) = wozelpuan Then
                                Else
                                    If RadioButton1.Checked = True Then wsirasay = wtoplamsirasay Else wsirasay = wsirasay + 1
                                End If
                                wozelpuan = Val(.Fields(wsirlamaalanlari(J)).Value)
                            Else
                                If .Fields(wsirlamaalanlari(J)).Value = wozelpuan Then
                                Else
                                    If RadioButton1.Checked = True Then wsirasay = wtoplamsirasay Else wsirasay = wsirasay + 1
                                End If
                                wozelpuan = .Fields(wsirlamaalanlari(J)).Value
                            End If
                        End If
                        .Fields("sira" & J.ToString & "2").Value = wsirasay
                        .Update(DAO.UpdateTypeEnum.dbUpdateRegular) : .MoveNext()
                    End While
                End With

            End If

            ' With two levels, groups are the combinations of the first two chosen columns, and
            ' ranks go to sira J3.
            If wokunansayisi > 1 Then
                wozelpuan = -9999 : wtoplamsirasay = 0 : wsirasay = 0
                wozelsirala = ""
                Sinav_Set = Nothing
                ' The group key joins the field values as text, a tab between them, and a change in
                ' any of them starts a new group.
                Sinav_Set = CommonDB.OpenRecordset("Select * from " & wsinavtablosu & " Order By " & wsirsira(1) & "," & wsirsira(2) & ", sira" & J.ToString & "1")

                With Sinav_Set
                    .MoveFirst()
                    wozelsirala = .Fields(wsirsira(1)).Value & vbTab & .Fields(wsirsira(2)).Value
                    While Not .EOF
                        If wozelsirala <> .Fields(wsirsira(1)).Value & vbTab & .Fields(wsirsira(2)).Value Then
                            wtoplamsirasay = 0 : wsirasay = 0 : wozelpuan = -9999
                            wozelsirala = .Fields(wsirsira(1)).Value & vbTab & .Fields(wsirsira(2)).Value
                        End If
                        .Edit() : wtoplamsirasay = wtoplamsirasay + 1
                        If Not .BOF Then
                            If J = 7 Then
                                If Val(.Fields(wsirlamaalanlari(J)).Value) = wozelpuan Then
                                Else
                                    If RadioButton1.Checked = True Then wsirasay = wtoplamsirasay Else wsirasay = wsirasay + 1
                                End If
                                wozelpuan = Val(.Fields(wsirlamaalanlari(J)).Value)
                            Else
                                If .Fields(wsirlamaalanlari(J)).Value = wozelpuan Then
                                Else
                                    If RadioButton1.Checked = True Then wsirasay = wtoplamsirasay Else wsirasay = wsirasay + 1
                                End If
                                wozelpuan = .Fields(wsirlamaalanlari(J)).Value
                            End If
                        End If
                        .Fields("sira" & J.ToString & "3").Value = wsirasay
                        .Update(DAO.UpdateTypeEnum.dbUpdateRegular) : .MoveNext()
                    End While
                End With

            End If

            ' With three levels, groups combine the first three chosen columns, and ranks go to
            ' sira J4.
            If wokunansayisi > 2 Then
                wozelpuan = -9999 : wtoplamsirasay = 0 : wsirasay = 0
                wozelsirala = ""
                Sinav_Set = Nothing
                Sinav_Set = CommonDB.OpenRecordset("Select * from " & wsinavtablosu & " Order By " & wsirsira(1) & "," & wsirsira(2) & "," & wsirsira(3) & ", sira" & J.ToString & "1")

                With Sinav_Set
                    .MoveFirst()
                    wozelsirala = .Fields(wsirsira(1)).Value & vbTab & .Fields(wsirsira(2)).Value & vbTab & .Fields(wsirsira(3)).Value
                    While Not .EOF
                        If wozelsirala <> .Fields(wsirsira(1)).Value & vbTab & .Fields(wsirsira(2)).Value & vbTab & .Fields(wsirsira(3)).Value Then
                            wtoplamsirasay = 0 : wsirasay = 0 : wozelpuan = -9999
                            wozelsirala = .Fields(wsirsira(1)).Value & vbTab & .Fields(wsirsira(2)).Value & vbTab & .Fields(wsirsira(3)).Value
                        End If
                        .Edit() : wtoplamsirasay = wtoplamsirasay + 1
                        If Not .BOF Then
                            If J = 7 Then
                                If Val(.Fields(wsirlamaalanlari(J)).Value) = wozelpuan Then
                                Else
                                    If RadioButton1.Checked = True Then wsirasay = wtoplamsirasay Else wsirasay = wsirasay + 1
                                End If
                                wozelpuan = Val(.Fields(wsirlamaalanlari(J)).Value)
                            Else
                                If .Fields(wsirlamaalanlari(J)).Value = wozelpuan Then
                                Else
                                    If RadioButton1.Checked = True Then wsirasay = wtoplamsirasay Else wsirasay = wsirasay + 1
                                End If
                                wozelpuan = .Fields(wsirlamaalanlari(J)).Value
                            End If
                        End If
                        .Fields("sira" & J.ToString & "4").Value = wsirasay
                        .Update(DAO.UpdateTypeEnum.dbUpdateRegular) : .MoveNext()
                    End While
                End With

            End If

            ' With four or more levels, only the first four columns form groups, and ranks go to
            ' sira J5; further chosen levels add no finer grouping.
            If wokunansayisi > 3 Then
                wozelpuan = -9999 : wtoplamsirasay = 0 : wsirasay = 0
                wozelsirala = ""
                Sinav_Set = Nothing
                Sinav_Set = CommonDB.OpenRecordset("Select * from " & wsinavtablosu & " Order By " & wsirsira(1) & "," & wsirsira(2) & "," & wsirsira(3) & "," & wsirsira(4) & ", sira" & J.ToString & "1")

                With Sinav_Set
                    .MoveFirst()
                    wozelsirala = .Fields(wsirsira(1)).Value & vbTab & .Fields(wsirsira(2)).Value & vbTab & .Fields(wsirsira(3)).Value & vbTab & .Fields(wsirsira(4)).Value
                    While Not .EOF
                        If wozelsirala <> .Fields(wsirsira(1)).Value & vbTab & .Fields(wsirsira(2)).Value & vbTab & .Fields(wsirsira(3)).Value & vbTab & .Fields(wsirsira(4)).Value Then
                            wtoplamsirasay = 0 : wsirasay = 0 : wozelpuan = -9999
                            wozelsirala = .Fields(wsirsira(1)).Value & vbTab & .Fields(wsirsira(2)).Value & vbTab & .Fields(wsirsira(3)).Value & vbTab & .Fields(wsirsira(4)).Value
                        End If
                        .Edit() : wtoplamsirasay = wtoplamsirasay + 1
                        If Not .BOF Then
                            If J = 7 Then
                                If Val(.Fields(wsirlamaalanlari(J)).Value) = wozelpuan Then
                                Else
                                    If RadioButton1.Checked = True Then wsirasay = wtoplamsirasay Else wsirasay = wsirasay + 1
                                End If
                                wozelpuan = Val(.Fields(wsirlamaalanlari(J)).Value)
                            Else
                                If .Fields(wsirlamaalanlari(J)).Value = wozelpuan Then
                                Else
                                    If RadioButton1.Checked = True Then wsirasay = wtoplamsirasay Else wsirasay = wsirasay + 1
                                End If
                                wozelpuan = .Fields(wsirlamaalanlari(J)).Value
                            End If
                        End If
                        .Fields("sira" & J.ToString & "5").Value = wsirasay
                        .Update(DAO.UpdateTypeEnum.dbUpdateRegular) : .MoveNext()
                    End While
                End With
            End If
        Next

        ' Because errors were resumed past, the completion message appears only if Err holds no
        ' error at this point.
        If Err.Number <> 0 Then MessageBox.Show(Err.Description) Else MessageBox.Show("Sıralama tamam")

        '****************************************************************************************************

    End Sub
End Class
