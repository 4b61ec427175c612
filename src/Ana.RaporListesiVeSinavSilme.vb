' Handles two list-driven actions on the form, field lookup and exam deletion, against the DAO
' database in dbsOss. Picking an entry in List3 fills Combo2 with the field labels stored for that
' code in Kod_002. Button1 deletes each exam selected in List4, except one matching SinavNo. For
' each, it removes the oss-prefixed table, the answer record in rsCevap, the rows in PuanTablo and
' finally the rsSabit record, then drops the items from the list. The handlers share the
' form-level gecstr buffer and the open rsSabit and rsCevap recordsets. All run under On Error
' Resume Next, so a failing step is passed over rather than stopping the handler.
Imports GemBox.Document
Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    'Form değişkenleri


    Private Sub List3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List3.SelectedIndexChanged
        'List3'de seçili yerin kodu alınır
        On Error Resume Next
        ' The first two characters go through Val and Str, so a leading zero is dropped: "07 ..."
        ' becomes 7, then " 7", trimmed to "7", which is the Sec_Kod value looked up.
        gecstr = Trim(Str(Val(Mid(List3.Text, 1, 2))))

        Dim rs As DAO.Recordset = dbsOss.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" & gecstr & "'")
        Combo2.Items.Clear()
        ' Index 0 always holds this fixed language text, and the field labels follow it.
        Combo2.Items.Add(DilKarsiligi(186))
        With rs
            If Not ((.EOF) And (.BOF)) Then
                .MoveFirst()

                ' Only the first matching record is read, and its columns Alan01 to Alan99 are
                ' visited in order.
                For gecInt As Integer = 1 To 99

                    gecstr = Trim(Str(gecInt))

                    ' Pads to two digits, so 5 gives "05" and the column name Alan05.
                    If Len(gecstr) = 1 Then
                        gecstr = "0" & gecstr
                    End If
                    gecstr = "Alan" & gecstr
                    'Null seçeneği var ise sakla

                    If (DBNull.Value).Equals(.Fields(gecstr).Value) Then
                    Else
                        ' Null, "0" and the Sıra Numarası label are left out of Combo2, and any
                        ' other value is added as a label.
                        If .Fields(gecstr).Value = "0" Then
                        Else
                            'Combo2'ye yerleştir
                            If .Fields(gecstr).Value <> "Sıra Numarası" Then
                                Combo2.Items.Add(.Fields(gecstr).Value)
                            End If
                        End If
                        'Aralarda kod boşluğu olabiliyor ...
                    End If
                Next
            End If
        End With
        'index 1 seçiliyor çünkü boş olmamalı
        Combo2.SelectedIndex = 1
        rs.Close()
        rs = Nothing
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Seçilenleri Sil
        'Önce access'den sil
        On Error Resume Next
        Cursor.Current = Cursors.WaitCursor

        Dim gecStr As String
        For gecint As Integer = 0 To List4.SelectedItems.Count - 1 Step 1

            gecstr = ""

            gecstr = List4.SelectedItems(gecint).ToString
            ' The exam number is the first four characters of the list text, trimmed, which
            ' overwrites the value set on the line above.
            gecstr = Trim(Mid(List4.SelectedItems(gecint).ToString, 1, 4))

            ' With no current exam in SinavNo, any selected exam may be deleted; otherwise the
            ' current one is refused in the Else branch.
            If IsNothing(SinavNo) Then
                With rsSabit
                    .Index = "S_NO"
                    If Not ((.EOF) And (.BOF)) Then
                        .MoveFirst()
                        ' Seek needs the S_NO index set first, and the EOF and BOF check skips an
                        ' empty table.
                        .Seek("=", gecstr)

                        If .NoMatch Then
                        Else
                            ' The oss-prefixed table is deleted only if a TableDef with that name
                            ' exists; the other branch deletes it without this check.
                            For i As Integer = 0 To dbsOss.TableDefs.Count - 1 Step 1
                                If Trim("oss" & gecstr) = Trim(dbsOss.TableDefs(i).Name) Then
                                    dbsOss.TableDefs.Delete("oss" & gecstr)
                                    Exit For
                                End If
                            Next
                            'rsCevapplar tablosu temizleniyor
                            With rsCevap
                                .Index = "S_No"
                                If Not ((.EOF) And (.BOF)) Then
                                    .MoveFirst()
                                    ' Seek lands on the first record with this number, and only
                                    ' that one record is deleted.
                                    .Seek("=", gecstr)
                                    If .NoMatch Then
                                    Else

                                        .Delete()
                                    End If
                                End If
                            End With
                            'PuanTablosundakiler de siliniyor
                            Dim rsPuanTablo As DAO.Recordset = dbsOss.OpenRecordset("Select * from PuanTablo where s_no='" & Replace(gecstr, "'", "''") & "'")
                            ' Single quotes in the number are doubled for the SQL literal above,
                            ' then every matching PuanTablo row is deleted one by one, moving on
                            ' after each delete.
                            If Not ((rsPuanTablo.EOF) And (rsPuanTablo.BOF)) Then
                                With rsPuanTablo
                                    .moveFirst()
                                    Do While Not .eof
                                        .Delete()
                                        .movenext()
                                    Loop
                                End With
                            End If
                            rsPuanTablo.Close()
                            rsPuanTablo = Nothing
                            'Kayıt Silinsin
                            .Delete()

                        End If

                    End If
                End With
            Else
                ' Selecting the exam held in SinavNo only shows a two-part message and deletes
                ' nothing for that item.
                If Trim(gecstr) = Trim(SinavNo) Then
                    MsgBox(DilKarsiligi(174) & vbCr & DilKarsiligi(175))
                Else 'Silme ...

                    With rsSabit
                        .Index = "S_NO"
                        If Not ((.EOF) And (.BOF)) Then
                            .MoveFirst()
                            .Seek("=", gecstr)
                            If .NoMatch Then
                            Else

                                dbsOss.TableDefs.Delete("oss" & gecstr)

                                'rsCevapplar tablosu temizleniyor
                                With rsCevap
                                    .Index = "S_No"
                                    If Not ((.EOF) And (.BOF)) Then
                                        .MoveFirst()
                                        .Seek("=", gecstr)
                                        If .NoMatch Then
                                        Else

                                            .Delete()
                                        End If
                                    End If
                                End With
                                'PuanTablosundakiler de siliniyor
                                Dim rsPuanTablo As DAO.Recordset = dbsOss.OpenRecordset("Select * from PuanTablo where s_no='" & Replace(gecstr, "'", "''") & "'")
                                If Not ((rsPuanTablo.EOF) And (rsPuanTablo.BOF)) Then
                                    With rsPuanTablo
                                        .moveFirst()
                                        Do While Not .eof
                                            .Delete()
                                            .movenext()
                                        Loop
                                    End With
                                End If
                                rsPuanTablo.Close()
                                rsPuanTablo = Nothing
                                'Kayıt Silinsin
                                .Delete()


                            End If

                        End If
                    End With
                End If
            End If 'sinavno

        Next
        'Listte de silinsin
        For gecint As Integer = List4.SelectedIndices.Count - 1 To 0 Step -1
            ' Indices are walked from last to first so that removing an item does not shift the
            ' positions still to be removed.
            List4.Items.RemoveAt(List4.SelectedIndices(gecint))
        Next
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Dikkat
        'Katılımcıları silmez
        'Katılımcılar ayrı form'dan silinmelidir
        On Error Resume Next
        ' Only hides the panel; nothing is saved or deleted here.
        Frame1.Visible = False
    End Sub

End Class
