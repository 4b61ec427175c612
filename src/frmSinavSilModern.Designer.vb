Partial Class frmSinavSilModern
    Inherits System.Windows.Forms.Form

    Private ReadOnly cbDonem As New ComboBox()
    Private ReadOnly lblDonem As New Label()
    Private ReadOnly lblBaslik As New Label()
    Private ReadOnly lblIpucu As New Label()
    Private ReadOnly liste As New CheckedListBox()
    Private ReadOnly durum As New Label()
    Private ReadOnly btnSil As New Button()
    Private ReadOnly btnKapatX As New Button()

End Class
