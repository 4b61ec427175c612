' Handles Button3 by running fre1_Click, then choosing between two routines based on GenelBayrak
' and ComboBox10.
Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        fre1_Click(sender, e)
        ' If GenelBayrak is True after fre1_Click, it is reset and neither routine runs.
        If GenelBayrak = True Then
            GenelBayrak = False
        Else
            ' The placeholder text means nothing is chosen, so SA_Excel_Yaz runs; any other text
            ' runs SA_Excel_Yaz_Toplu.
            If ComboBox10.Text = "...Seçiniz" Then
                SA_Excel_Yaz()
            Else
                SA_Excel_Yaz_Toplu()

            End If

        End If

    End Sub
End Class
