Imports System.Drawing.Drawing2D

''' <summary>
''' Form üzerindeki renkli başlık panellerini tek ana renk gradient'e çeviren ortak yardımcı.
''' Kullanım:  Dim setColors = GenelSinavBaslikStandardi.Bagla(Panel1, Label1)
'''           setColors(Color.FromArgb(...), Color.FromArgb(51, 51, 51))
'''           ' Renk değiştiğinde yeniden çiz ve başlık yazısına yeni kontrast rengi ver.
''' Başlık yazısı için okunabilir renk otomatik seçilir.
''' </summary>
Public NotInheritable Class GenelSinavBaslikStandardi

    Private Sub New()
    End Sub

    Public Shared Function Bagla(panel As Control, baslik As Label) As Action(Of Color, Color)
        Dim arkaPlan As Color = Color.FromArgb(57, 102, 182)
        Dim yazi As Color = Color.White

        ' The handler reads arkaPlan when it runs, so a later call to repaint changes the
        ' gradient.
        AddHandler panel.Paint,
            Sub(sender As Object, e As PaintEventArgs)
                ' Width and height are at least 1 because LinearGradientBrush rejects an empty
                ' rectangle.
                Dim rec As New Rectangle(0, 0, Math.Max(1, panel.ClientSize.Width), Math.Max(1, panel.ClientSize.Height))
                ' An angle of 0 gives a left-to-right gradient toward the darker tone.
                Using b As New LinearGradientBrush(rec, arkaPlan, GenelSinavGradientBaslik.KoyuTon(arkaPlan), 0.0F)
                    e.Graphics.FillRectangle(b, rec)
                End Using
            End Sub

        panel.Margin = New Padding(0)
        baslik.Font = New Font("Segoe UI Semibold", 16.0F, FontStyle.Bold)
        baslik.TextAlign = ContentAlignment.MiddleLeft
        baslik.Padding = New Padding(12, 0, 0, 0)
        ' Transparent so the gradient shows behind the title.
        baslik.BackColor = Color.Transparent

        Dim repaint As Action(Of Color, Color) =
            Sub(renk, tercih)
                arkaPlan = renk
                yazi = GenelSinavGradientBaslik.OkunabilirYaziRengi(renk, tercih)
                If Not baslik.IsDisposed Then baslik.ForeColor = yazi
                If Not panel.IsDisposed Then panel.Invalidate()
            End Sub
        ' Applies the default colours once before returning.
        repaint(arkaPlan, yazi)
        Return repaint
    End Function

End Class
