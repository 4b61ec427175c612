Partial Class frmLogin303
    Inherits System.Windows.Forms.Form

    Private ReadOnly txtUser As New TextBox()
    Private ReadOnly txtPassword As New TextBox()
    Private ReadOnly txtNew As New TextBox()
    Private ReadOnly txtRepeat As New TextBox()
    Private ReadOnly lblNew As New Label()
    Private ReadOnly lblRepeat As New Label()
    Private ReadOnly btnChange As New Button()
    Private ReadOnly btnOK As New Button()
    Private ReadOnly btnCancel As New Button()
    Private ReadOnly etiketler As New TableLayoutPanel()
End Class
