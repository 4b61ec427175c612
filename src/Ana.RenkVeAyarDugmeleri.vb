Imports GemBox.Document
Imports System.Data.SQLite
Imports System.IO.Compression
Imports System.Drawing.Printing
Partial Class Ana
    Inherits Form

    ''' <summary>
    ''' HangiRenk is set to 1 before the shared RenkSec form is shown, so anything that reads
    ''' HangiRenk afterwards can tell this button from Button8, which stores 2.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Show is non-modal, so this handler returns while the picker stays open.
        HangiRenk = 1
        RenkSec.Show()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        HangiRenk = 2
        RenkSec.Show()
    End Sub

    Private Sub ipucu_Click(sender As Object, e As EventArgs) Handles ipucu.Click

    End Sub

  
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click

        ' Modal, so the main window stays blocked until the settings dialog closes.
        GenSabit.ShowDialog()
    End Sub

    ''' <summary>
    ''' The handler has no parameters, which Visual Basic accepts for a Handles clause; each tick
    ''' runs SilYukle again.
    ''' </summary>
    Private Sub Timer1_Tick() Handles Timer1.Tick
        SilYukle()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        GrupOrtalamalari()
    End Sub

   

    ''' <summary>
    ''' snosiralama is set before SinavNoAl runs, so it already holds "TARİH" during that call;
    ''' Button10 does the same with "NO".
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        snosiralama = "TARİH"
        SinavNoAl()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        snosiralama = "NO"
        SinavNoAl()
    End Sub
End Class
