Partial Class frmEskiVtAktarModern
    Inherits Form

    Private ReadOnly lblTitle As New Label()
    Private ReadOnly lblFolder As New Label()
    Private ReadOnly filesList As New CheckedListBox()
    Private ReadOnly lblInfo As New Label()
    Private ReadOnly btnTransfer As New Button()
    Private ReadOnly btnSelectAll As New Button()
    Private ReadOnly btnClearAll As New Button()
    Private ReadOnly btnFolder As New Button()
    Private ReadOnly btnCloseX As New Button()
    Private ReadOnly progress As New ProgressBar()
End Class
