''' <summary>
''' Applies one button standard across every open form. It walks each control tree and gives each
''' button a role colour inferred from its text and name, a 40 px height and text shrunk to fit. It
''' also reorders a close, clear and save trio so that save ends up on the right. Baslat hooks
''' Application.Idle once, and every idle pass rescans all open forms through Uygula, so buttons
''' added later are also handled. Two shared collections carry state between passes: the containers
''' already reordered and each button's first-seen font, and both are pruned when the control is
''' disposed.
''' </summary>
Public NotInheritable Class GenelSinavButonTemasi

    ' Tek noktadan tüm butonlara uygulanan standart tema.
    '
    ' Hedefler:
    ' 1) Tüm butonlar tek tasarım standardına sahip: 40px yükseklik,
    '    mat (flat) görünüm, renk-kodlu arkaplan.
    ' 2) Araç çubuğundaki yan eylem butonları her formda aynı
    '    sırayla dizilir: Kapat -> Temizle -> Kaydet (en sağda).
    '    Sol taraftaki özel butonlara karışılmaz.
    '
    ' Buton rolü metinden türetilir; Kaydet/Kapat/Temizle/Sil yeşil/gri/sarı/
    ' kırmızı, diğer etkileyici butonlar mavi. Boşta çalışan tarama,
    ' dinamik eklenen butonları da yakalar.

    Private Sub New()
    End Sub

    Public Shared Sub Baslat()
        ' The flag keeps a second Baslat call from adding another Idle handler, which would rescan
        ' every form twice per idle.
        If hooked Then Return
        hooked = True
        AddHandler Application.Idle, AddressOf OnIdle
    End Sub

    Private Shared Sub OnIdle(sender As Object, e As EventArgs)
        ' Runs on every idle pass, so each step below has to be cheap and give the same result
        ' when repeated.
        For Each f As Form In Application.OpenForms
            Uygula(f)
        Next
    End Sub

    Public Shared Sub Uygula(root As Control)
        If root Is Nothing OrElse root.IsDisposed Then Return

        Dim btn = TryCast(root, Button)
        If btn IsNot Nothing Then
            ' A sidebar exit button is not standardized and is refreshed through its Baba host
            ' instead.
            If IsSidebarExit(btn) Then
                Dim host = TryCast(btn.FindForm(), Baba)
                If host IsNot Nothing Then host.SidebarExitYenile()
            Else
                Standardize(btn)
            End If
        End If

        ' The recursion is depth-first, so nested panels are styled before their parent is checked
        ' for ordering.
        For Each item In root.Controls.OfType(Of Control)()
            Uygula(item)
        Next

        ' Only a successful reorder is remembered, so containers that fail the checks are tried
        ' again on every idle pass.
        If Not ordered.Contains(root) Then
            If NormalizeOrder(root) Then
                ordered.Add(root)
                AddHandler root.Disposed, AddressOf OnControlDisposed
            End If
        End If
    End Sub

    ' Sağ sidebar çıkış butonu ayrı kural olduğundan standart taramaya
    ' bırakılmaz.
    Private Shared Function IsSidebarExit(btn As Button) As Boolean
        Dim f = btn.FindForm()
        Return String.Equals(btn.Name, "btnKapat", StringComparison.OrdinalIgnoreCase) AndAlso
               f IsNot Nothing AndAlso
               String.Equals(f.GetType().Name, "Baba", StringComparison.OrdinalIgnoreCase)
    End Function

    ' Butona anlamını veren sınıfı metin ve isminden üretir.
    Private Shared Function ActionOf(btn As Button) As String
        Dim t = btn.Text.Trim().Replace("&", "").ToLowerInvariant()
        Dim n = btn.Name.ToLowerInvariant()

        ' Checks run in priority order with substring matching, so a text containing both "kaydet"
        ' and "kapat" is classed as save. Close needs an exact text or a name match, and anything
        ' unmatched falls to secondary.
        If HasAny(t, "kaydet", "save") OrElse HasAny(n, "btnsave", "btnkaydet") Then Return "save"
        If HasAny(t, "temizle", "clear") OrElse HasAny(n, "btnclear", "btntemizle") Then Return "clear"
        If t = "close" OrElse t = "exit" OrElse t = "kapat" OrElse t = "çıkış" OrElse
           HasAny(n, "btnclose", "btnkapat") Then Return "close"
        If HasAny(t, "sil", "delete", "kaldır", "remove") Then Return "delete"
        If HasAny(t, "aktar", "seç", "select", "aç", "open", "tamam", "yeni", "new",
                  "ekle", "add", "hesapla", "değerlendir") OrElse t = "ok" Then Return "primary"
        Return "secondary"
    End Function

    Private Shared Sub Standardize(btn As Button)
        Dim action = ActionOf(btn)
        Dim t = btn.Text.Trim().Replace("&", "").ToLowerInvariant()
        ' "Çıkış" veya "Exit" kapat olarak normalize edilir.
        If t = "exit" Then btn.Text = "Close"
        If t = "çıkış" Then btn.Text = "Kapat"

        ' Öncelikle standart görünümü uygula: 40px yükseklik, mat stil,
        ' pointer imleç. Ardından rol rengini ver.
        Dim bg As Color = Color.FromArgb(108, 117, 125)
        ' Secondary, close and unmatched buttons keep the grey default.
        Select Case action
            Case "save" : bg = Color.FromArgb(25, 135, 84)
            Case "delete" : bg = Color.FromArgb(220, 53, 69)
            Case "clear" : bg = Color.FromArgb(153, 102, 0)
            Case "primary" : bg = Color.FromArgb(13, 110, 253)
        End Select

        btn.UseVisualStyleBackColor = False
        btn.FlatStyle = FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 0
        ' Comparing before assigning avoids setting the colours again on every idle pass.
        If btn.BackColor <> bg Then btn.BackColor = bg
        If btn.ForeColor <> Color.White Then btn.ForeColor = Color.White

        btn.Cursor = Cursors.Hand
        Dim originalBottom = btn.Bottom
        Dim originalHeight = btn.Height
        ' Raising MinimumSize keeps later layout from shrinking the button below the standard
        ' height.
        btn.MinimumSize = New Size(btn.MinimumSize.Width, StandardHeight)

        ' Yüksekliği standartlara göre eşitle. Alta sabitli butonların alt kenarı korunur.
        If btn.Dock = DockStyle.None AndAlso originalHeight <> StandardHeight Then
            btn.Height = StandardHeight

            ' For a button anchored to the bottom, the top moves so the bottom edge stays put. For
            ' example, a 30 px button with bottom 200 ends up at Top 160 with height 40.
            If btn.Anchor = (AnchorStyles.Bottom Or AnchorStyles.Right) OrElse
               btn.Anchor = (AnchorStyles.Bottom Or AnchorStyles.Left) Then
                btn.Top = originalBottom - StandardHeight
            End If
        End If

        btn.TextAlign = ContentAlignment.MiddleCenter
        FitButtonText(btn)
    End Sub

    Public Shared Sub FitButtonText(btn As Button)
        If btn Is Nothing OrElse btn.IsDisposed Then Return
        If btn.Text.Trim() = "X" OrElse btn.Text.Trim() = "×" OrElse IsSidebarExit(btn) Then Return
        ' The first font seen is stored and reused as the base, so repeated passes measure from
        ' the original size instead of shrinking an already shrunk font.
        If Not originalFonts.ContainsKey(btn) Then
            originalFonts(btn) = btn.Font
            AddHandler btn.Disposed, AddressOf OnControlDisposed
        End If

        Dim baseFont = originalFonts(btn)
        If baseFont Is Nothing Then Return

        Dim hMargin = 16 ' butonun her sağından ve solundan min. 8px boşluk
        Dim vMargin = 8
        ' The usable area excludes padding and fixed margins. An image beside the text also takes
        ' its width plus 6 px, and an image above or below it takes its height plus 4 px.
        Dim availableWidth = btn.ClientSize.Width - btn.Padding.Horizontal - hMargin
        Dim availableHeight = btn.ClientSize.Height - btn.Padding.Vertical - vMargin
        If btn.Image IsNot Nothing AndAlso btn.TextImageRelation <> TextImageRelation.Overlay Then
            If btn.TextImageRelation = TextImageRelation.ImageBeforeText OrElse
               btn.TextImageRelation = TextImageRelation.TextBeforeImage Then
                availableWidth -= btn.Image.Width + 6
            ElseIf btn.TextImageRelation = TextImageRelation.ImageAboveText OrElse
                   btn.TextImageRelation = TextImageRelation.TextAboveImage Then
                availableHeight -= btn.Image.Height + 4
            End If
        End If
        ' Buttons too small to fit anything keep their current font.
        If availableWidth < 24 OrElse availableHeight < 14 Then Return
        Dim text = btn.Text.Replace("&", "").Replace(vbCr, " ").Replace(vbLf, " ").Trim()
        If text.Length = 0 Then Return

        Dim size = baseFont.Size
        Dim flags = TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPadding
        While size > MinimumTextSize
            Using test = New Font(baseFont.FontFamily, size, baseFont.Style, baseFont.Unit)
                Dim s = TextRenderer.MeasureText(text, test, New Size(10000, 10000), flags)
                If s.Width <= availableWidth AndAlso s.Height <= availableHeight Then Exit While
            End Using

            ' Each failed size drops by 0.5 pt, rounded to one decimal and floored at 8.5.
            ' Starting from 10 pt, the tries are 10, 9.5 and 9, and then 8.5 is applied without
            ' being measured.
            size = Math.Max(MinimumTextSize, CSng(Math.Round(size - 0.5F, 1)))
        End While

        ' The font is replaced only when the size really changes, and going back to the base size
        ' reuses the stored font instead of creating a new one.
        If Math.Abs(btn.Font.Size - size) > 0.05F Then
            If Math.Abs(size - baseFont.Size) < 0.05F Then
                btn.Font = baseFont
            Else
                btn.Font = New Font(baseFont.FontFamily, size, baseFont.Style, baseFont.Unit)
            End If
        End If
    End Sub

    Private Shared Function NormalizeOrder(parent As Control) As Boolean
        ' A container with fewer than three controls cannot hold the trio, and only the first
        ' close, clear and save buttons found count.
        If parent Is Nothing OrElse parent.Controls.Count < 3 Then Return False

        Dim closeBtn As Button = Nothing
        Dim clearBtn As Button = Nothing
        Dim saveBtn As Button = Nothing
        For Each candidate As Control In parent.Controls
            Dim b = TryCast(candidate, Button)
            If b Is Nothing OrElse IsSidebarExit(b) Then Continue For
            Select Case ActionOf(b)
                Case "close" : If closeBtn Is Nothing Then closeBtn = b
                Case "clear" : If clearBtn Is Nothing Then clearBtn = b
                Case "save" : If saveBtn Is Nothing Then saveBtn = b
            End Select
        Next

        If closeBtn Is Nothing OrElse clearBtn Is Nothing OrElse saveBtn Is Nothing Then Return False

        Dim table = TryCast(parent, TableLayoutPanel)
        If table IsNot Nothing Then
            Dim row = table.GetRow(closeBtn)
            ' In a table the three buttons must share a row and sit in distinct columns. The
            ' sorted columns are then handed out as close, clear and save from left to right.
            If table.GetRow(clearBtn) <> row OrElse table.GetRow(saveBtn) <> row Then Return False

            Dim columns = New List(Of Integer) From {
                table.GetColumn(closeBtn),
                table.GetColumn(clearBtn),
                table.GetColumn(saveBtn)
            }
            columns.Sort()
            If columns(0) = columns(1) OrElse columns(1) = columns(2) Then Return False

            table.SetColumn(closeBtn, columns(0))
            table.SetColumn(clearBtn, columns(1))
            table.SetColumn(saveBtn, columns(2))
            Return True
        End If

        ' Outside a table the buttons count as one row only when their tops are within 14 px of
        ' the close button's. They then swap their existing left positions, so lefts of 300, 100
        ' and 200 become close 100, clear 200 and save 300.
        If Math.Abs(closeBtn.Top - clearBtn.Top) > 14 OrElse Math.Abs(closeBtn.Top - saveBtn.Top) > 14 Then Return False

        Dim lefts = New List(Of Integer) From {closeBtn.Left, clearBtn.Left, saveBtn.Left}
        lefts.Sort()
        closeBtn.Left = lefts(0)
        clearBtn.Left = lefts(1)
        saveBtn.Left = lefts(2)
        Return True
    End Function

    Private Shared Sub OnControlDisposed(sender As Object, e As EventArgs)
        Dim c = TryCast(sender, Control)
        If c Is Nothing Then Return
        ' Dropping disposed controls keeps the shared collections from holding on to controls of
        ' closed forms.
        ordered.Remove(c)
        Dim b = TryCast(c, Button)
        If b IsNot Nothing Then originalFonts.Remove(b)
    End Sub

    Private Shared Function HasAny(value As String, ParamArray terms() As String) As Boolean
        For Each term In terms
            ' The test is a substring match, so a term matches anywhere inside the value.
            If value.Contains(term) Then Return True
        Next
        Return False
    End Function

#Region "Ic durum ve kaynak"
    Private Const StandardHeight As Integer = 40
    Private Const MinimumTextSize As Single = 8.5F

    Private Shared hooked As Boolean = False
    ''' <summary>
    ''' Containers whose button order has already been normalized, which later idle passes skip.
    ''' </summary>
    Private Shared ReadOnly ordered As New HashSet(Of Control)()
    ''' <summary>
    ''' Each button's font as first seen, the base that FitButtonText always measures from.
    ''' </summary>
    Private Shared ReadOnly originalFonts As New Dictionary(Of Button, Font)()
#End Region
End Class
