' Edits the Kod_999 table of the Access database at SinavDosyaAdi through DAO and mirrors it in a
' three-column grid. The form load opens a single table recordset, every handler shares it, and
' the form closes it on exit. Each handler sets the Sec_Kod index and seeks on the first two
' columns. CellBeginEdit records whether the row is new and its old values; CellEndEdit uses them
' to add or update the record. After a delete, the grid is rebuilt from the table.
Imports Microsoft.Office.Interop

''' <summary>
''' Lists the records of the Kod_999 table in the grid, saves edited rows and deletes the
''' selected row.
''' </summary>
Public Class frmYorum
    Dim dbsOss As Microsoft.Office.Interop.Access.Dao.Database
    Dim rsAna As Microsoft.Office.Interop.Access.Dao.Recordset
    Dim AccessDatabaseEngine As New Microsoft.Office.Interop.Access.Dao.DBEngine
    Dim i As Integer
    ''' <summary>
    ''' Column values of the row as they were when editing began; CellEndEdit seeks the existing
    ''' record with the first two.
    ''' </summary>
    Dim EskiDeger1, EskiDeger2, EskiDeger3 As String
    Dim YeniSatirmi As Boolean
    ''' <summary>
    ''' Index of the new row being entered, kept across its cell edits; -1 when there is none.
    ''' </summary>
    Dim DGVSatNo As Integer

    Private Sub frmKategori_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AccessDatabaseEngine = New Access.Dao.DBEngine
        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        ' Opening the local table by name gives a table-type recordset, which is what allows Index
        ' and Seek below.
        rsAna = dbsOss.OpenRecordset("Kod_999")
        DGV1.ColumnCount = 3
        DGV1.Columns(0).Width = 200
        DGV1.Columns(1).Width = 200
        DGV1.Columns(2).Width = 400
        YeniSatirmi = False
        DGVSatNo = -1
        KategoriYukle()
    End Sub


    Private Sub Invoke_Click(sender As Object, e As EventArgs)
        DGV1.BeginInvoke(New InvokeDelegate(AddressOf InvokeMethod))
    End Sub

    Public Delegate Sub InvokeDelegate()

    ''' <summary>
    ''' Rebuilds the grid; it is posted through BeginInvoke after a failed save, so the reload runs
    ''' once the end-edit handler has returned.
    ''' </summary>
    Public Sub InvokeMethod()
        KategoriYukle()
    End Sub


    Private Sub KategoriYukle()
        Dim i As Integer
        '
        'Her çağrıldığında önceki kayıtlar silinir.
        '
        While DGV1.Rows.Count > 1
            DGV1.Rows.RemoveAt(0)
        End While
        DGV1.ColumnCount = 3
        '
        i = 0
        With rsAna
            .Index = "Sec_Kod"
            ' EOF and BOF are both true only for an empty recordset, where MoveFirst would fail.
            If .EOF And .BOF Then
                '
                'Table is empty, so do nothing
                '
            Else
                .MoveFirst()
                While Not .EOF
                    DGV1.Rows.Add()
                    DGV1.Rows(i).Cells(0).Value = .Fields(0).Value
                    DGV1.Rows(i).Cells(1).Value = .Fields(1).Value
                    DGV1.Rows(i).Cells(2).Value = .Fields(2).Value
                    .MoveNext()
                    i = i + 1
                End While
            End If
        End With
    End Sub
    Private Sub DGV1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DGV1.CellBeginEdit
        On Error Resume Next
        ' Editing the same new row again keeps it new, with the old values captured at its first
        ' edit.
        If DGVSatNo = e.RowIndex Then
            YeniSatirmi = True
            Exit Sub
        End If
        If DGV1.Rows(e.RowIndex).IsNewRow = True Then
            YeniSatirmi = True
            DGVSatNo = e.RowIndex
        Else
            YeniSatirmi = False
        End If
        EskiDeger1 = DGV1.Rows(e.RowIndex).Cells(0).Value
        EskiDeger2 = DGV1.Rows(e.RowIndex).Cells(1).Value
        EskiDeger3 = DGV1.Rows(e.RowIndex).Cells(2).Value
    End Sub

    ''' <summary>
    ''' Saves the edited row. A new row is added once its lesson and number are both given; an
    ''' existing row is found by its old lesson and number.
    ''' </summary>
    Private Sub DGV1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellEndEdit
        On Error Resume Next
        Dim satir As DataGridViewRow = DGV1.Rows(e.RowIndex)
        With rsAna
            .Index = "Sec_Kod"
            If YeniSatirmi = True Then
                ' A new row is not saved until both key columns hold text; until then it stays
                ' marked new, and later edits to it retry the save.
                If Trim(satir.Cells(0).Value) = "" Or Trim(satir.Cells(1).Value) = "" Then Exit Sub
                .Seek("=", satir.Cells(0).Value, satir.Cells(1).Value)
                If Not .NoMatch Then MsgBox("Aynı kod verilmiş") : Exit Sub
                .AddNew()
            Else
                .Seek("=", EskiDeger1, EskiDeger2)
                If .NoMatch Then Exit Sub
                .Edit()
            End If
            For i = 0 To 2
                .Fields(i).Value = satir.Cells(i).Value
            Next
            .Update()
            ' With errors resumed, a failed Update leaves the edit pending (EditMode not 0). The
            ' pending edit is cancelled, the error is shown and the grid is reloaded from the
            ' table.
            If .EditMode <> 0 Then .CancelUpdate() : MsgBox(Err.Description) : Me.BeginInvoke(New MethodInvoker(AddressOf InvokeMethod))
            DGVSatNo = -1
        End With
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub frmYorum_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If rsAna IsNot Nothing Then rsAna.Close()
        If dbsOss IsNot Nothing Then dbsOss.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Deletes the record whose key matches the trimmed first two columns of the current row. A
        ' row with an empty first column is skipped, and the grid is reloaded either way.
        If Trim(DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells(0).Value) <> "" Then
            With rsAna
                Dim vAranacak As String = Trim(DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells(0).Value)
                .MoveFirst()
                .Seek("=", vAranacak, Trim(DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells(1).Value))
                If .NoMatch Then
                Else
                    .Delete()
                End If
            End With
        End If


        KategoriYukle()
    End Sub
End Class
