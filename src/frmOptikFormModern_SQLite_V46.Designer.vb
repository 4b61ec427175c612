Partial Class frmOptikFormModern_SQLite_V46
    Inherits System.Windows.Forms.Form

    Private root As TableLayoutPanel
    Private sidebar As TableLayoutPanel
    Private header As TableLayoutPanel
    Private center As TableLayoutPanel
    Private tabs As TableLayoutPanel
    Private body As TableLayoutPanel
    Private fields As DataGridView
    Private nameBox As TextBox
    Private heroGradient As Panel
    Private lblHeading As Label
    Private lblSubheading As Label
    Private lblGridHeading As Label
    Private infoNote As Label
    Private preview As Panel
    Private lblSaveStatus As Label
    Private btnSave As Button
    Private btnClear As Button
    Private btnCloseX As Button
    Private lblFormName As Label
    Private lblPreviewTitle As Label

End Class
