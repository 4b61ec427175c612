Partial Class frmKonuMaddeModern
    Inherits Form

    Private ReadOnly txtFile As TextBox = New TextBox()
    Private ReadOnly cboSheet As ComboBox = New ComboBox()
    Private ReadOnly grid As DataGridView = New DataGridView()
    Private ReadOnly lblStatus As Label = New Label()
    Private ReadOnly btnSave As BeyazYaziliKaydetButonu = New BeyazYaziliKaydetButonu()
    Private ReadOnly lblTitle As Label = New Label()
    Private ReadOnly lblExcelFile As Label = New Label()
    Private ReadOnly lblSheet As Label = New Label()
    Private ReadOnly btnBrowse As Button = New Button()
    Private ReadOnly btnPreview As Button = New Button()
    Private ReadOnly btnCloseTop As Button = New Button()
End Class
