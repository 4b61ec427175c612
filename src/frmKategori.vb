' Lets the user edit a two-column code table of an Access database through DAO in the grid DGV1.
' The form opens the file named by SinavDosyaAdi, binds rsAna to table Kod_101, and switches to
' another Kod_10x table when ComboBox1 changes. KategoriYukle copies every record into the grid.
' CellBeginEdit remembers the row's old values and whether it is new, and CellEndEdit uses them to
' add or update the record found by code through the Sec_Kod index.
Imports Microsoft.Office.Interop

Public Class frmKategori

    Private dbsOss As Microsoft.Office.Interop.Access.Dao.Database
    Private rsAna As Microsoft.Office.Interop.Access.Dao.Recordset
    Private AccessDatabaseEngine As New Access.Dao.DBEngine
    Dim i As Integer
    ''' <summary>
    ''' These hold the row's code and text from when its edit began; CellEndEdit compares them with
    ''' the new values and finds the stored record by the old code.
    ''' </summary>
    Dim EskiDeger1, EskiDeger2, EskiDeger3 As String
    Dim YeniSatirmi As Boolean
    ''' <summary>
    ''' This is the index of a grid row that began as the new row and has no record yet, or -1.
    ''' </summary>
    Private DGVSatNo As Integer
    Private Sub frmKategori_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AccessDatabaseEngine = New Access.Dao.DBEngine
        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rsAna = dbsOss.OpenRecordset("Kod_101")

        ComboBox1.Text = "1"
        DGV1.Columns(0).Width = 200
        DGV1.Columns(1).Width = 200
        YeniSatirmi = False
        DGVSatNo = -1
    End Sub
    Private Sub Invoke_Click(sender As Object, e As EventArgs)
        DGV1.BeginInvoke(New InvokeDelegate(AddressOf InvokeMethod))
    End Sub
    Public Sub InvokeMethod()
        KategoriYukle()
    End Sub
    Private Sub KategoriYukle()
        ' Leading rows are removed until one is left, which is the grid's new-row placeholder and
        ' cannot be removed.
        While DGV1.Rows.Count > 1
            DGV1.Rows.RemoveAt(0)
        End While
        DGV1.ColumnCount = 2
        Dim say As Integer = 0
        With rsAna
            .Index = "Sec_Kod"
            ' EOF and BOF are both true only on an empty recordset, so an empty table leaves the
            ' grid empty.
            If (.EOF And .BOF) = False Then
                .MoveFirst()
                While .EOF = False
                    ' Rows.Add inserts above the placeholder, so the added row has index say; with
                    ' two records, rows 0 and 1 are filled and the placeholder moves to 2.
                    DGV1.Rows.Add()
                    DGV1.Rows(say).Cells(0).Value = .Fields(0).Value
                    DGV1.Rows(say).Cells(1).Value = .Fields(1).Value
                    .MoveNext()
                    say = say + 1
                End While
            End If
        End With
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If rsAna IsNot Nothing Then rsAna.Close()
        ' The table name is built from the combo text, so 3 gives Kod_103; the old recordset is
        ' closed first.
        rsAna = dbsOss.OpenRecordset("Kod_10" + ComboBox1.Text)
        Call KategoriYukle()
    End Sub

    Private Sub DGV1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DGV1.CellBeginEdit
        On Error Resume Next
        ' A new row that is still unsaved stays new, with its old values, while its other cell is
        ' edited. The number goes back to -1 once a save happens.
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
    End Sub

    Private Sub DGV1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellEndEdit
        On Error Resume Next
        ' A grid that ends the edit before the typed value reaches the new row (Mono) is answered
        ' once the row holds it.
        If DGV1.Rows(e.RowIndex).IsNewRow AndAlso sender Is DGV1 Then Me.BeginInvoke(New DataGridViewCellEventHandler(AddressOf DGV1_CellEndEdit), Me, e) : Exit Sub
        Dim aranan As String
        If YeniSatirmi = True Then
            If e.ColumnIndex = 0 Then
                'Yeni kayıt ekle
                With rsAna
                    If (.EOF And .BOF) = False Then
                        .Index = "Sec_Kod"
                        .MoveFirst()
                        ' Seek with = finds the record whose Sec_Kod key equals the typed code, or
                        ' sets NoMatch; that chooses between adding and refusing a duplicate.
                        .Seek("=", DGV1.Rows(e.RowIndex).Cells(0).Value)
                        If .NoMatch Then
                            .AddNew()
                            ' Only the code field is written; the text column is stored later,
                            ' when it is edited after the row has a record.
                            .Fields(e.ColumnIndex).Value = DGV1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                            .Update()
                            ' Under On Error Resume Next, a failed Update leaves EditMode nonzero,
                            ' so the pending change is cancelled, the swallowed error is shown and
                            ' the grid is reloaded after this event.
                            If .EditMode <> 0 Then .CancelUpdate() : MsgBox(Err.Description) : Me.BeginInvoke(New MethodInvoker(AddressOf InvokeMethod))
                            DGVSatNo = -1
                        Else
                            MsgBox("Aynı kod verilmiş")
                            DGV1.Rows(e.RowIndex).Cells(0).Value = ""
                            ' HucreyeDon moves focus back to the blanked cell once the current
                            ' event has finished.
                            Me.BeginInvoke(New Action(Of DataGridViewCell)(AddressOf HucreyeDon), DGV1(e.ColumnIndex, e.RowIndex))
                        End If
                    Else
                        'tablo bos
                        .AddNew()
                        .Fields(e.ColumnIndex).Value = DGV1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                        .Update()
                        If .EditMode <> 0 Then .CancelUpdate() : MsgBox(Err.Description) : Me.BeginInvoke(New MethodInvoker(AddressOf InvokeMethod))
                        DGVSatNo = -1
                    End If
                End With
            Else
                ' On a new row, editing the text column writes nothing and only warns when no code
                ' is present.
                If DGV1.Rows(e.RowIndex).Cells(0).Value = Nothing Then
                    MsgBox("Önce kod girin lütfen")
                End If
            End If
        Else
            Dim degisti As Boolean = False
            If EskiDeger1 <> DGV1.Rows(e.RowIndex).Cells(0).Value Then degisti = True
            If EskiDeger2 <> DGV1.Rows(e.RowIndex).Cells(1).Value Then degisti = True

            ' If both cells still equal their old values, nothing is written and the grid is not
            ' reloaded.
            If degisti = False Then Exit Sub
            aranan = ""
            ' A cell that is blank after Trim skips every write but still reaches the reload
            ' below.
            aranan = Trim(DGV1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            If aranan <> "" Then
                With rsAna
                    If (.EOF And .BOF) = True Then
                        Exit Sub
                    Else
                        .Index = "Sec_Kod"
                        .MoveFirst()
                        If e.ColumnIndex = 0 Then
                            ' A changed code is first sought as itself to refuse duplicates; only
                            ' if it is free is the record with the old code given the new code.
                            .Seek("=", aranan)
                            If .NoMatch Then
                                'aranan degeri bulamadi
                                .MoveFirst()
                                .Seek("=", EskiDeger1)
                                If .NoMatch = True Then
                                    'aranan degeri bulamadi
                                Else
                                    .Edit()
                                    .Fields(e.ColumnIndex).Value = DGV1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                                    .Update()
                                    If .EditMode <> 0 Then .CancelUpdate() : MsgBox(Err.Description) : Me.BeginInvoke(New MethodInvoker(AddressOf InvokeMethod))
                                    DGVSatNo = -1
                                End If
                            Else
                                MsgBox("Aynı kod verilmiş")
                            End If
                        Else
                            .MoveFirst()
                            ' A changed text is stored on the record found by the row's old code.
                            .Seek("=", EskiDeger1)
                            If .NoMatch = True Then
                                'aranan degeri bulamadi
                            Else
                                .Edit()
                                .Fields(e.ColumnIndex).Value = DGV1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                                .Update()
                                If .EditMode <> 0 Then .CancelUpdate() : MsgBox(Err.Description) : Me.BeginInvoke(New MethodInvoker(AddressOf InvokeMethod))
                                DGVSatNo = -1
                            End If
                        End If
                    End If
                End With
            End If
            ' Reloading removes every grid row, so it waits while a cell is still being edited.
            If DGV1.IsCurrentCellInEditMode = True Then Exit Sub
            Me.BeginInvoke(New MethodInvoker(AddressOf InvokeMethod))
        End If
    End Sub
    Private Sub HucreyeDon(hucre As DataGridViewCell)
        DGV1.CurrentCell = hucre
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub frmKategori_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If rsAna IsNot Nothing Then rsAna.Close()
        If dbsOss IsNot Nothing Then dbsOss.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim aranan As String
        ' If the current row's code is blank, nothing is deleted and the grid is only reloaded.
        If Trim(DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells(0).Value) = "" Then
            GoTo Son
        Else
            aranan = Trim(DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells(0).Value)
        End If
        With rsAna
            .MoveFirst()
            ' Seek uses the Index last set on rsAna; a code that is not found is ignored.
            .Seek("=", aranan)
            If .NoMatch Then
                'aranan degeri bulamadi
            Else
                .Delete()
            End If
        End With
Son:    Call KategoriYukle()
    End Sub

    Private Sub frmKategori_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The captions are taken from DilKarsiligi each time the form is activated.
        Button2.Text = DilKarsiligi(128)
        Button1.Text = DilKarsiligi(8)
    End Sub

    Public Delegate Sub InvokeDelegate()

End Class
