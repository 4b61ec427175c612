' Lets the user switch the interface to language code "003" and open GenSabit modally, and shows a
' panel (GroupBox4) laid over GroupBox1 for an Excel export. GenelSheetSayaci is counted from that
' panel's four combo boxes before ExcelYazModul1 runs.
Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        DilAnadan = True
        KullanilanDil = "003"
        diliayarla()
        My.Forms.GenSabit.ShowDialog()
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        GroupBox4.Visible = False
    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        ' Only selections past index 0 count, so index 0 and no selection (-1) add nothing.
        GenelSheetSayaci = 0
        If ComboBox5.SelectedIndex > 0 Then
            GenelSheetSayaci += 1
        End If
        If ComboBox6.SelectedIndex > 0 Then
            GenelSheetSayaci += 1
        End If
        If ComboBox7.SelectedIndex > 0 Then
            GenelSheetSayaci += 1
        End If
        If ComboBox8.SelectedIndex > 0 Then
            GenelSheetSayaci += 1
        End If
        ' If no box has a selection past index 0, the count is raised to 1.
        If GenelSheetSayaci = 0 Then GenelSheetSayaci = 1
        GroupBox4.Visible = False
        ExcelYazModul1()
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click

        My.Forms.frmDeneme.Show()
        ' Sized to fit inside GroupBox1, 8 pixels narrower and 36 pixels shorter.
        GroupBox4.Width = GroupBox1.Width - 8
        GroupBox4.Height = GroupBox1.Height - 36
        GroupBox4.Location = GroupBox1.Location
        GroupBox4.Visible = True
    End Sub

End Class
