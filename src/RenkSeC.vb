''' <summary>
''' Shows a palette of 56 colour buttons coloured from renkler and records which one is clicked. The
''' click handler stores the button's number in BirinciRenk or IkinciRenk, depending on HangiRenk,
''' then hides the form.
''' </summary>
Public Class RenkSec

    Private Sub RenkSec_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim a, b, c As Integer
        Dim SagAlt(56) As Button
        Dim yer As Point

        a = 1
        For b = 1 To 4
            For c = 1 To 14
                SagAlt(a) = New Button()
                SagAlt(a).Text = "  "
                SagAlt(a).BackColor = renkler(a)
                SagAlt(a).Name = "Butt" & Trim(Str(a))
                ' Buttons fill each column from top to bottom, so button 15 starts column 2 at
                ' (180, 30).
                yer.X = (b - 1) * 140 + 40
                yer.Y = (c - 1) * 35 + 30
                SagAlt(a).Location = yer
                AddHandler SagAlt(a).Click, AddressOf Tiklandi
                Me.Controls.Add(SagAlt(a))
                a = a + 1
            Next
        Next

    End Sub

    Private Sub Tiklandi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Mid from position 5 reads the number after "Butt", so "Butt23" gives 23.
        If HangiRenk = 1 Then BirinciRenk = CInt(Mid(sender.name, 5))
        If HangiRenk = 2 Then IkinciRenk = CInt(Mid(sender.name, 5))
        Me.Hide()
    End Sub

End Class
