Partial Class frmOptikFormSQLiteTest
    Inherits System.Windows.Forms.Form

    Private ReadOnly btnCalistir As New Button()
    Private ReadOnly txtSonuc As New TextBox()

End Class
