''' <summary>
''' Shared color helpers for a gradient header: one derives a darker lower tone from a color, the
''' other picks a text color readable on a background.
''' </summary>
Public NotInheritable Class GenelSinavGradientBaslik

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Üst renkten daha koyu ton (alt gradyan).
    ''' </summary>
    Public Shared Function KoyuTon(ByVal renk As Color) As Color
        ' Each channel is scaled to 62%; for example, R=200 becomes 124. The result is opaque,
        ' because the input alpha is not passed on.
        Const carpan As Double = 0.62
        Dim r As Double = renk.R / 255.0
        Dim g As Double = renk.G / 255.0
        Dim b As Double = renk.B / 255.0
        Return Color.FromArgb(CInt(r * carpan * 255.0), CInt(g * carpan * 255.0), CInt(b * carpan * 255.0))
    End Function

    Public Shared Function OkunabilirYaziRengi(ByVal arka As Color, ByVal tercih As Color) As Color
        ' Relative luminance on a 0–255 scale uses Rec. 709 weights.
        Dim arkaParlaklik As Double = 0.2126 * arka.R + 0.7152 * arka.G + 0.0722 * arka.B
        Dim tercihParlaklik As Double = 0.2126 * tercih.R + 0.7152 * tercih.G + 0.0722 * tercih.B
        ' The preferred color is kept if its luminance differs from the background's by at least
        ' 115. Otherwise, bright backgrounds (≥142) get black text and darker ones get white.
        If Math.Abs(arkaParlaklik - tercihParlaklik) >= 115.0 Then Return tercih
        Return If(arkaParlaklik >= 142.0, Color.Black, Color.White)
    End Function
End Class
