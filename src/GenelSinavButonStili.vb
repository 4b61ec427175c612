''' <summary>
''' Paints a button in a fixed flat style, with a background colour picked from the given role, and
''' keeps its bold Segoe UI text sized to the button's width. Uygula sets the look once and
''' subscribes BoyutaGoreYazi to SizeChanged, so later resizes run the font fit again.
''' </summary>
Public NotInheritable Class GenelSinavButonStili

    Private Sub New()
    End Sub

    Public Enum Gorev
        Birincil = 0
        Kaydet = 1
        Kapat = 2
        Iptal = 3
        Sil = 4
        Temizle = 5
        Tamam = 6
    End Enum

    Public Shared Sub Uygula(btn As Button, rol As Gorev, Optional yazi As String = Nothing)
        If btn Is Nothing Then Return
        If yazi IsNot Nothing Then btn.Text = yazi

        Dim bg As Color = Color.FromArgb(13, 110, 253)
        Select Case rol
            Case Gorev.Kaydet : bg = Color.FromArgb(25, 135, 84)
            ' Kapat and Iptal share grey, while Birincil, Tamam and any unlisted value keep the
            ' blue default.
            Case Gorev.Kapat, Gorev.Iptal : bg = Color.FromArgb(108, 117, 125)
            Case Gorev.Sil : bg = Color.FromArgb(220, 53, 69)
            Case Gorev.Temizle : bg = Color.FromArgb(153, 102, 0)
        End Select

        btn.UseVisualStyleBackColor = False
        btn.FlatStyle = FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 0
        btn.BackColor = bg
        btn.ForeColor = Color.White
        btn.AutoSize = False
        btn.TextAlign = ContentAlignment.MiddleCenter
        btn.Cursor = Cursors.Hand
        If btn.Dock = DockStyle.None OrElse btn.Dock = DockStyle.Left OrElse btn.Dock = DockStyle.Right Then btn.Height = 40

        ' Yazi boyutunu buton genisligine gore kucult
        RemoveHandler btn.SizeChanged, AddressOf BoyutaGoreYazi
        ' Paired with the RemoveHandler above, so calling Uygula again on the same button still
        ' leaves a single subscription.
        AddHandler btn.SizeChanged, AddressOf BoyutaGoreYazi
        BoyutaGoreYazi(btn, EventArgs.Empty)
    End Sub

    Private Shared Sub BoyutaGoreYazi(sender As Object, e As EventArgs)
        Dim btn = TryCast(sender, Button)
        If btn Is Nothing OrElse btn.IsDisposed Then Return
        Dim n As Single = 11.5F
        Dim genislik = Math.Max(20, btn.ClientSize.Width - 16)
        ' Steps down from 11.5 pt by 0.5 pt until the text fits. For a 100 px wide button the
        ' limit is 84 px, and if no larger size fits, the loop stops at 8.5 pt without measuring
        ' it.
        While n > 8.5F
            Using f = New Font("Segoe UI", n, FontStyle.Bold)
                If TextRenderer.MeasureText(btn.Text, f).Width <= genislik Then Exit While
            End Using
            n -= 0.5F
        End While
        ' Skips replacing the font when the chosen size and bold style are already set.
        If btn.Font IsNot Nothing AndAlso Math.Abs(btn.Font.SizeInPoints - n) <= 0.1F AndAlso btn.Font.Style = FontStyle.Bold Then Return
        btn.Font = New Font("Segoe UI", n, FontStyle.Bold)
    End Sub

End Class
