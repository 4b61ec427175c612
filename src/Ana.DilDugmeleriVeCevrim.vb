' Two toolbar buttons each set DilAnadan and a language code in KullanilanDil, call diliayarla,
' then open GenSabit as a modal dialog. CevrimTablosuEkle opens the Access database named by
' SinavDosyaAdi and adds a "Cevrim" table with an index on Sec_Kod only when no table of that name
' exists yet.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports Microsoft.Office.Interop
Imports GemBox.Document
Partial Friend Class Ana
	Inherits System.Windows.Forms.Form

	Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
		DilAnadan = True
		' The code "001" is stored before diliayarla runs, so the dialog opens with the new
		' language already applied.
		KullanilanDil = "001"
		diliayarla()
		GenSabit.ShowDialog()
	End Sub

	Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
		DilAnadan = True
		KullanilanDil = "002"
		diliayarla()
		GenSabit.ShowDialog()
	End Sub

    Private Sub CevrimTablosuEkle()


        Dim tdfNew As Access.Dao.TableDef
        Dim idxNew As DAO.Index
        Dim i As Integer
        Dim Tablo As Access.Dao.Database
        Dim Tamam As Boolean

        Tamam = False

        Tablo = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)

        Err.Clear()

        ' Both names are trimmed, so a table named " Cevrim " also counts as present and no second
        ' table is created.
        For i = 0 To Tablo.TableDefs.Count - 1
            If Trim("Cevrim") = Trim(Tablo.TableDefs(i).Name) Then
                Tamam = True
                Exit For
            End If
        Next

        If Tamam = False Then

            tdfNew = Tablo.CreateTableDef("Cevrim")

            With tdfNew
                .Fields.Append(.CreateField("Sec_Kod", DAO.DataTypeEnum.dbInteger))
                .Fields.Append(.CreateField("Sec_Ad", DAO.DataTypeEnum.dbInteger))
                .Fields.Append(.CreateField("Rezerve", DAO.DataTypeEnum.dbText, 255))
            End With

            ' The table is appended before its index is built and appended.
            Tablo.TableDefs.Append(tdfNew)

            With tdfNew
                idxNew = .CreateIndex("Sec_Kod")
                idxNew.Fields.Append(.CreateField("Sec_Kod"))
                .Indexes.Append(idxNew)
                .Indexes.Refresh()
            End With

            Err.Clear()
            idxNew = Nothing
            tdfNew = Nothing

        End If

        ' The database is closed whether or not the table was created.
        Tablo.Close()
        Tablo = Nothing
    End Sub
End Class
