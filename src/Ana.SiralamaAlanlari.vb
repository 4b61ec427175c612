' Builds cascading sort-key choices: choosing a key in Combo2 fills ComboBox2 with the captions
' stored for the current section in Kod_002, and each later box then gets the previous box's list
' minus its selection, so one caption is not offered twice along the chain.
Imports DAO

Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    Private Sub Combo2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo2.SelectedIndexChanged

        ComboBox2.Items.Clear()

        If Combo2.Text = DilKarsiligi(186) Then Exit Sub

        Dim rsset As Recordset
        Dim I As Integer
        ' Section code comes from List3's first two characters, e.g. "07 ..." becomes "7" because
        ' Val drops the leading zero and Trim removes Str's sign space.
        Dim sec As String = Trim(Str(Val(Mid(List3.Text, 1, 2))))
        rsset = dbsOss.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" & sec & "'")
        With rsset
            If .EOF And .BOF Then
            Else
                .MoveFirst()
                For I = 1 To 99
                    sec = Trim(Str(I))
                    ' Pads to two digits so the column names run Alan01 through Alan99.
                    If Len(sec) = 1 Then sec = "0" & sec
                    sec = "Alan" & sec
                    ' Null and "0" columns are skipped as empty slots.
                    If DBNull.Value.Equals(.Fields(sec).Value) Then Continue For
                    If .Fields(sec).Value = "0" Then Continue For
                    If .Fields(sec).Value <> Combo2.Text Then ComboBox2.Items.Add(.Fields(sec).Value)
                Next I
            End If
        End With
        rsset.Close()


    End Sub

    ' The 3rd and 4th sort keys offer the previous box's captions minus its choice.
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged, ComboBox3.SelectedIndexChanged
        Dim sonraki As ComboBox = If(sender Is ComboBox2, ComboBox3, ComboBox4)
        sonraki.Items.Clear()
        For Each s In sender.Items
            If s <> sender.Text Then sonraki.Items.Add(s)
        Next
    End Sub

End Class
