' Wires main-form menu items and a button to open the frmYorum form, open frmSiralama after
' calling menuIptal, and set the Duracak flag.
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports GemBox.Document

Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        ' Show is non-modal, so this returns at once and the main form stays usable.
        frmYorum.Show()
    End Sub

    ' frmSiralama's Closed handler calls menuGel.
    Private Sub SiralamaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SiralamaToolStripMenuItem.Click
        menuIptal()
        frmSiralama.Show()
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' Only sets Duracak; nothing else happens here.
        Duracak = True
    End Sub


End Class
