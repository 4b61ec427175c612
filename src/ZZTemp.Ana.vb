' TEMPORARY placeholder so the build runs; replaced by the real designer body.
Partial Class Ana
    Private Sub InitializeComponent()
    End Sub
End Class
