' TEMPORARY placeholder so the build runs; replaced by the real designer body.
Partial Class transferD
    Private Sub InitializeComponent()
    End Sub
    Sub Text2_TextChanged(a As Object, b As EventArgs)
    End Sub
End Class
