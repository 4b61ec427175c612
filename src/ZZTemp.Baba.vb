' TEMPORARY placeholder so the build runs; replaced by the real designer body.
Partial Class Baba
    Private Sub InitializeComponent()
    End Sub
End Class
