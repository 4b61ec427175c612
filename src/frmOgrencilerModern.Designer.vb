Imports System.Windows.Forms

Partial Class frmOgrencilerModern
    Inherits Form

    Private ReadOnly grid As New DataGridView()
    Private ReadOnly txtAra As New TextBox()
    Private ReadOnly txtNo As New TextBox()
    Private ReadOnly txtAd As New TextBox()
    Private ReadOnly txtSoyad As New TextBox()
    Private ReadOnly txtTam As New TextBox()
    Private ReadOnly txtGrup As New TextBox()
    Private ReadOnly cmbGrupKural As New ComboBox()
    Private ReadOnly txtGrupFiltre As New TextBox()
    Private ReadOnly txtEskiGrup As New TextBox()
    Private ReadOnly txtYeniGrup As New TextBox()
    Private ReadOnly btnHepsi As New Button()
    Private ReadOnly btnTemizleSecim As New Button()
    Private ReadOnly btnGrupSec As New Button()
    Private ReadOnly btnGrupYukselt As New Button()
    Private ReadOnly lblGrupFiltre As New Label()
    Private ReadOnly lblEskiGrup As New Label()
    Private ReadOnly lblYeniGrup As New Label()
    Private ReadOnly lblSecimBilgisi As New Label()
    Private ReadOnly secimKolonu As New DataGridViewCheckBoxColumn()
    Private ReadOnly lblDurum As New Label()
End Class
