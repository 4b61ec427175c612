Partial Class frmKonuExcelEsleme
    Inherits Form

    Private ReadOnly columnsGrid As New DataGridView()
    Private ReadOnly courseGrid As New DataGridView()
    Private ReadOnly btnApply As New Button()
End Class
