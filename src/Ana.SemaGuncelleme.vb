' Brings an existing exam database up to the schema this form expects by adding missing fields and
' indexes through DAO, then fills the newly added PuanTablo "Ders" column in existing rows. It
' opens the file named by SinavDosyaAdi into the shared dbsOss handle, falling back to
' "sinav.accdb" when that file cannot be opened, and leaves dbsOss and rsDiller open for the rest
' of the form. For each table it scans the Fields or Indexes collection for a marker name and
' appends only when the marker is absent, so a later run mostly leaves the schema as it is.
Partial Class Ana
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the updates in a fixed order (Cevap, sabit, Kod_002, sabit again, PuanTablo) and reuses
    ''' one TableDef variable and one found flag for every check.
    ''' </summary>
    Private Sub Sabit_Alan_Ekle()
        ' With On Error Resume Next, any statement that raises an error, such as an append or a
        ' table lookup, is passed over and execution goes on with the next line, so the routine
        ' never throws to its caller.
        On Error Resume Next
        Dim TableDef As DAO.TableDef
        Dim Field As Microsoft.Office.Interop.Access.Dao.Field
        Dim Index As Microsoft.Office.Interop.Access.Dao.Index
        ' Reset to False before each search, because every check reuses this flag.
        Dim varBulundu As Boolean = False
        '--------------------------------------------
        ' tablo guncelle
        '--------------------------------------------
        Err.Clear()
        ' The error is cleared just before this open so that the 3024 test below sees only the
        ' result of this call.
        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        ' Error 3024 means the file could not be found; any other error number falls through and
        ' the updates go on with whatever dbsOss holds.
        If (Err.Number = 3024) Then '.MDB veritabanı bulunamadı
            Err.Clear()
            ' Changes the shared file name, so later code that opens SinavDosyaAdi will also use
            ' "sinav.accdb".
            SinavDosyaAdi = "sinav.accdb"
            dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
            ' If the fallback file is missing too, no table is touched.
            If (Err.Number = 3024) Then Exit Sub
        End If
        ' The "Cevap" table gets a 3-character "eklenti" column and a 25-character "testkodu"
        ' column, each added only when absent.
        TableDef = dbsOss.TableDefs("Cevap")
        For Each Field In TableDef.Fields
            If Field.Name = "eklenti" Then
                varBulundu = True
                Exit For
            End If
        Next
        If varBulundu = False Then
            With TableDef
                .Fields.Append(.CreateField("eklenti", DAO.DataTypeEnum.dbText, 3))
            End With
            ' Refreshing the collection lets the index step below refer to the newly appended
            ' columns.
            dbsOss.TableDefs.Refresh()
        End If
        varBulundu = False
        For Each Field In TableDef.Fields
            If Field.Name = "testkodu" Then
                varBulundu = True
                Exit For
            End If
        Next
        If varBulundu = False Then
            With TableDef
                .Fields.Append(.CreateField("testkodu", DAO.DataTypeEnum.dbText, 25))
            End With
            dbsOss.TableDefs.Refresh()
        End If
        varBulundu = False
        ' Only the index name is checked; an existing "testkodu" index is kept as it is, whatever
        ' its fields.
        For Each Index In TableDef.Indexes
            If Index.Name = "testkodu" Then
                varBulundu = True
                Exit For
            End If
        Next
        If varBulundu = False Then
            With TableDef
                ' The index is built on S_No, testkodu and eklenti in that order; CreateField here
                ' only names a column of the table, and the index is not marked unique.
                Index = .CreateIndex("testkodu")
                Index.Fields.Append(.CreateField("S_No"))
                Index.Fields.Append(.CreateField("testkodu"))
                Index.Fields.Append(.CreateField("eklenti"))
                .Indexes.Append(Index)
                .Indexes.Refresh()
            End With
        End If
        ' Releases this table before the next one is loaded into the same variable.
        TableDef = Nothing
        '------------------------------------------------------------------------------------------
        varBulundu = False
        TableDef = dbsOss.TableDefs("sabit")
        For Each Field In TableDef.Fields
            If Field.Name = "aKat13" Then
                varBulundu = True
                Exit For
            End If
        Next
        ' Every append in this block runs; one whose field already exists raises an error that is
        ' skipped, and the following appends still run, so only the missing sabit columns end up
        ' being created.
        With TableDef
            .Fields.Append(.CreateField("aKat13", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat14", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat15", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat16", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat17", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat18", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat19", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat20", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat21", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat22", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat23", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat24", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DegerSekil", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat1", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat2", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat3", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat4", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat5", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat6", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat7", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat8", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat9", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat10", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat11", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("aKat12", DAO.DataTypeEnum.dbSingle))
            ' Twelve Boolean coklu flags follow the twenty-four Single aKat values and DegerSekil.
            .Fields.Append(.CreateField("coklu1", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu2", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu3", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu4", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu5", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu6", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu7", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu8", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu9", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu10", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu11", DAO.DataTypeEnum.dbBoolean))
            .Fields.Append(.CreateField("coklu12", DAO.DataTypeEnum.dbBoolean))
        End With
        dbsOss.TableDefs.Refresh()
        TableDef = Nothing
        ' Kod_002 is widened with text columns Alan31 to Alan99, checked only through Alan31.
        TableDef = dbsOss.TableDefs("Kod_002")
        varBulundu = False
        For Each Field In TableDef.Fields
            If Field.Name = "Alan31" Then
                varBulundu = True
                Exit For
            End If
        Next
        ' If Alan31 already exists, none of Alan32 to Alan99 is added, even if some are missing.
        If varBulundu = False Then
            With TableDef
                For i As Integer = 31 To 99
                    ' Str returns a leading space for positive numbers, so Str(31) is " 31" and
                    ' Trim gives "Alan31"; the loop adds 69 fields of 250 characters each.
                    .Fields.Append(.CreateField("Alan" & Trim(Str(i)), DAO.DataTypeEnum.dbText, 250))
                Next i
            End With
        End If
        TableDef = Nothing
        dbsOss.TableDefs.Refresh()

        '-------------------------------------------------------------------
        TableDef = dbsOss.TableDefs("sabit")
        ' This check repeats the coklu appends above, so it only adds them when the earlier block
        ' did not.
        varBulundu = False
        For Each Field In TableDef.Fields
            If Field.Name = "coklu1" Then
                varBulundu = True
                Exit For
            End If
        Next
        If varBulundu = False Then
            With TableDef
                .Fields.Append(.CreateField("coklu1", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu2", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu3", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu4", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu5", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu6", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu7", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu8", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu9", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu10", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu11", DAO.DataTypeEnum.dbBoolean))
                .Fields.Append(.CreateField("coklu12", DAO.DataTypeEnum.dbBoolean))
            End With
        End If

        ' A Boolean "kitda" flag is added to sabit on its own check, separate from the coklu
        ' group.
        varBulundu = False
        For Each Field In TableDef.Fields
            If Field.Name = "kitda" Then
                varBulundu = True
                Exit For
            End If
        Next
        If varBulundu = False Then
            With TableDef
                .Fields.Append(.CreateField("kitda", DAO.DataTypeEnum.dbBoolean))
            End With
        End If
        TableDef = Nothing

        ''PuanTablo guncelle
        ''--------------------------------------------------------------------------

        TableDef = dbsOss.TableDefs("PuanTablo")
        varBulundu = False
        For Each Field In TableDef.Fields
            If Field.Name = "Ders" Then
                varBulundu = True
                Exit For
            End If
        Next
        ' "Ders" is a 4-character text column; the loop at the end fills it in rows where it is
        ' still empty.
        If varBulundu = False Then
            With TableDef
                .Fields.Append(.CreateField("Ders", DAO.DataTypeEnum.dbText, 4))
            End With
            dbsOss.TableDefs.Refresh()
        End If
        ' The presence of A1 alone decides whether all six indexes A1 to F1 are created.
        varBulundu = False
        For Each Index In TableDef.Indexes
            If Index.Name = "A1" Then
                varBulundu = True
                Exit For
            End If
        Next
        If varBulundu = False Then
            With TableDef

                ' Each of the six indexes keys on s_no, Ders and one of the columns A to F, so
                ' lookups by student and course can use any one answer column.
                Index = .CreateIndex("A1")
                Index.Fields.Append(.CreateField("s_no"))
                Index.Fields.Append(.CreateField("Ders"))
                Index.Fields.Append(.CreateField("A"))
                .Indexes.Append(Index)
                Index = Nothing

                Index = .CreateIndex("B1")
                Index.Fields.Append(.CreateField("s_no"))
                Index.Fields.Append(.CreateField("Ders"))
                Index.Fields.Append(.CreateField("B"))
                .Indexes.Append(Index)
                Index = Nothing

                Index = .CreateIndex("C1")
                Index.Fields.Append(.CreateField("s_no"))
                Index.Fields.Append(.CreateField("Ders"))
                Index.Fields.Append(.CreateField("C"))
                .Indexes.Append(Index)
                Index = Nothing

                Index = .CreateIndex("D1")
                Index.Fields.Append(.CreateField("s_no"))
                Index.Fields.Append(.CreateField("Ders"))
                Index.Fields.Append(.CreateField("D"))
                .Indexes.Append(Index)
                Index = Nothing

                Index = .CreateIndex("E1")
                Index.Fields.Append(.CreateField("s_no"))
                Index.Fields.Append(.CreateField("Ders"))
                Index.Fields.Append(.CreateField("E"))
                .Indexes.Append(Index)
                Index = Nothing

                Index = .CreateIndex("F1")
                Index.Fields.Append(.CreateField("s_no"))
                Index.Fields.Append(.CreateField("Ders"))
                Index.Fields.Append(.CreateField("F"))
                .Indexes.Append(Index)
                Index = Nothing
                ' The collection is refreshed once, after all six indexes have been appended.
                .Indexes.Refresh()
            End With
        End If
        TableDef = Nothing
        ' The recordset is kept in the shared rsDiller field and is not closed here.
        rsDiller = dbsOss.OpenRecordset("PuanTablo")
        If Not rsDiller Is Nothing Then
            With rsDiller
                ' EOF and BOF both True means the table has no rows, so the pass below is skipped.
                If Not (.EOF And .BOF) Then
                    .MoveFirst()
                    While Not .EOF
                        ' Only rows whose Ders is Null are changed; a row that already has a
                        ' value, including an empty string, is left alone.
                        If System.DBNull.Value.Equals(.Fields("Ders").Value) Then
                            .Edit()
                            ' Existing rows are given course "1" so that they keep a value in the
                            ' new Ders column and can be matched through the indexes above.
                            .Fields("Ders").Value = "1"
                            .Update()
                        End If
                        .MoveNext()
                    End While
                End If
            End With
        End If

    End Sub


End Class
