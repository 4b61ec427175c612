Partial Class frmListeTasarimModern
    Inherits System.Windows.Forms.Form

    Private ReadOnly cbForm As New ComboBox()
    Private ReadOnly lbTanim, lbMevcut, lbSecili As New ListBox()
    Private ReadOnly txtIsim, txtAra As New TextBox()
    Private ReadOnly status As New Label()

    Private ReadOnly butonEkle, butonCikar, butonYukari,
        butonAsagi, butonKaydet, butonKapatX As New Button()

    Private ReadOnly lblBaslik, lblListeAdi, lblForm, lblTanim, lblMevcut, lblSecili As New Label()
End Class
