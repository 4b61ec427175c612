Partial Class frmKodBilgiModern
    Inherits System.Windows.Forms.Form

    Private ReadOnly baslik As New Label
    Private ReadOnly lblGrup As New Label
    Private ReadOnly lblAciklama As New Label
    Private ReadOnly cbKategori As New ComboBox
    Private ReadOnly grid As New DataGridView
    Private ReadOnly lblDurum As New Label
    Private ReadOnly btnKaydet As New Button
    Private ReadOnly btnSil As New Button
    Private ReadOnly btnYeni As New Button
    Private ReadOnly btnKapatX As New Button

End Class
