' Adds a new table, named by the caller, to the exam database whose path is held in SinavDosyaAdi,
' using DAO. CreateTableDefX opens that database, builds a table definition in memory with 106
' fields, and appends it to TableDefs so that it is written to the file. It then closes the
' database. The columns form fixed groups: a 4-character s_no, twenty-four 255-character text
' fields, a one-character E_KT, four groups of twelve Single fields, two groups of twelve
' 250-character text fields, and eight trailing total and reserve fields. Errors are suppressed
' for the whole method, so the caller gets no sign of failure.
Imports Microsoft.Office.Interop.Access.Dao

Partial Friend Class Ana
    Inherits Form

#Region "ANAEKRAN KoduBitTi"

    '******SINAV DOSYASI OLUSTURMA VE DEGISIKLIKLER ARALIGI******
#Region "SINAV DOSYASI YENI DOSYA OLUSTURMA SAYFASI"

    ''' <summary>
    ''' sinav dosyalarindaki OgrenciTablosu ve TestDosyasi yi olusturuyor
    ''' </summary>
    ''' <param name="YeniDosya"></param>
    ''' <remarks></remarks>
    Private Sub CreateTableDefX(ByRef YeniDosya As String)

        ' Any runtime error sends execution to the next statement. For example, if OpenDatabase
        ' fails, DB stays Nothing and every later call on it also fails silently. If the file
        ' already holds a table with this name, the Append below fails and nothing changes, with
        ' no message.
        On Error Resume Next

        Dim DB As Database
        Dim TDF As TableDef 'Table def objesi
        Dim IDX As DAO.Index 'Index degiskeni

        ' The database opened is the one named in SinavDosyaAdi. YeniDosya is used only as the
        ' table name inside that file, not as a file path.
        DB = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)

        ' CreateTableDef only builds the definition in memory. The fields appended below exist on
        ' disk only after TableDefs.Append succeeds.
        TDF = DB.CreateTableDef(YeniDosya)

        With TDF
            ' A text field sized 4 accepts at most four characters, so a value such as "1234"
            ' fits. A five-character value is rejected when a record is written.
            .Fields.Append(.CreateField("s_no", DAO.DataTypeEnum.dbText, 4))

            ' Alan01 to Alan24 use two-digit suffixes and size 255, the largest size a DAO text
            ' field allows. Names built from a counter must therefore pad single digits, as in
            ' Alan05.
            .Fields.Append(.CreateField("Alan01", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan02", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan03", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan04", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan05", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan06", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan07", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan08", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan09", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan10", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan11", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan12", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan13", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan14", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan15", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan16", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan17", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan18", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan19", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan20", DAO.DataTypeEnum.dbText, 255))


            ' The second run of Alan fields continues the same numbering and size. The total is 24
            ' Alan columns, Alan01 through Alan24.
            .Fields.Append(.CreateField("Alan21", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan22", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan23", DAO.DataTypeEnum.dbText, 255))
            .Fields.Append(.CreateField("Alan24", DAO.DataTypeEnum.dbText, 255))


            ' E_KT holds a single character. Any longer value is rejected on write.
            .Fields.Append(.CreateField("E_KT", DAO.DataTypeEnum.dbText, 1))
            ' DersDog, DersYan, DersNet and DersPuan are four groups of twelve Single columns.
            ' Their suffixes run 1 to 12 without a leading zero, unlike the Alan fields, so names
            ' built from a counter use forms such as DersNet7, not DersNet07.
            .Fields.Append(.CreateField("DersDog1", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog2", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog3", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog4", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog5", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog6", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog7", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog8", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog9", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog10", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog11", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersDog12", DAO.DataTypeEnum.dbSingle))

            '======
            .Fields.Append(.CreateField("DersYan1", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan2", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan3", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan4", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan5", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan6", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan7", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan8", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan9", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan10", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan11", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersYan12", DAO.DataTypeEnum.dbSingle))
            '======
            .Fields.Append(.CreateField("DersNet1", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet2", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet3", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet4", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet5", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet6", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet7", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet8", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet9", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet10", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet11", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersNet12", DAO.DataTypeEnum.dbSingle))
            '======
            .Fields.Append(.CreateField("DersPuan1", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan2", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan3", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan4", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan5", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan6", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan7", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan8", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan9", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan10", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan11", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("DersPuan12", DAO.DataTypeEnum.dbSingle))
            '======
            .Fields.Append(.CreateField("Dogru1", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru2", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru3", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru4", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru5", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru6", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru7", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru8", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru9", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru10", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru11", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("Dogru12", DAO.DataTypeEnum.dbText, 250))

            ' OgrCev1 to OgrCev12 follow the same 1 to 12 numbering and the same 250-character
            ' size as the Dogru group above.
            .Fields.Append(.CreateField("OgrCev1", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev2", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev3", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev4", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev5", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev6", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev7", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev8", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev9", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev10", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev11", DAO.DataTypeEnum.dbText, 250))
            .Fields.Append(.CreateField("OgrCev12", DAO.DataTypeEnum.dbText, 250))


            ' The last eight columns are tt, TDogru, TYanlis and rezerve1 to rezerve4 as Single,
            ' plus rezerve5 as 120-character text. That brings the table to 1 + 24 + 1 + 48 + 24 +
            ' 8 = 106 fields, within DAO's limit of 255 fields per table.
            .Fields.Append(.CreateField("tt", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("TDogru", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("TYanlis", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("rezerve1", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("rezerve2", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("rezerve3", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("rezerve4", DAO.DataTypeEnum.dbSingle))
            .Fields.Append(.CreateField("rezerve5", DAO.DataTypeEnum.dbText, 120))
        End With
        ' This Append writes the definition into the database file. Until this point the file is
        ' unchanged, so an error before it leaves no partial table behind.
        DB.TableDefs.Append(TDF)

        'CreateTableDef nesnesinin katsayisini bosaltiyorum
        IDX = Nothing

        'Table def katsayisini da bosaltiyorum
        TDF = Nothing

        'DB nesnesinin de katsayisini bosaltiyorum
        DB.Close()
        ' Close has already released the database file. Setting the variable to Nothing drops this
        ' method's reference to the DAO object.
        DB = Nothing

    End Sub

#End Region

#End Region

End Class
