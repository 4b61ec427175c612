' TEMPORARY placeholder so the build runs; replaced by the real classes.
Partial Class Ana
    Sub ExcelYazModul1()
    End Sub
End Class
Class frmSABITLER
    Inherits Form
    Sub doldur()
    End Sub
End Class
Class frmImage
    Inherits Form
End Class
