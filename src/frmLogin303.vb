' Shows a fixed-size modal sign-in dialog for the current Windows user. It checks a typed password
' and can optionally replace it with a new one. The constructor builds the layout in code, wires
' the buttons and starts with the change fields hidden; the change button reveals them through
' DegistirmeGoster. On OK, LoginOK first verifies the current password with SifreDogru. In change
' mode it then encodes the new password with EskiSifrele and writes it as the first line of the
' password file. Both routines share the template and the rule that character i is stored at
' offset 6 + 2*i, shifted up by 7.
Imports System.IO
Imports System.Text

Partial Public Class frmLogin303
    Private ReadOnly Diller As Func(Of Integer, String)
    Private ReadOnly Ingilizce As Boolean
    ''' <summary>
    ''' Kept beside the executable; when this file is absent, SifreDogru compares against a fixed
    ''' literal instead.
    ''' </summary>
    Private ReadOnly sifreDosyasi As String = Path.Combine(Application.StartupPath, "sifre.ini")
    ''' <summary>
    ''' Set to true only by the change button; LoginOK reads it to decide whether to save a new
    ''' password.
    ''' </summary>
    Private Degistiriliyor As Boolean = False
    ''' <summary>
    ''' Each encoded password starts as a copy of this 30-character template, and only even offsets
    ''' 6 through 28 are overwritten. SifreDogru compares the untouched offset after the password
    ''' against it.
    ''' </summary>
    Private Const KodKalibi As String = "ONNPKPNOQKVW`dKPPSWSbbbKcQTTWS"

    Public Sub New(Optional ByVal ceviri As Func(Of Integer, String) = Nothing, Optional ByVal dilKodu As String = "001")
        Diller = ceviri
        ' Any code other than "002", including Nothing, selects the Turkish strings in T.
        Ingilizce = (If(dilKodu, "").Trim() = "002")

        ' Captions come from the translation delegate with empty fallbacks, so without a delegate
        ' the title and labels are blank.
        Text = L(129, "")
        Font = New Font("Segoe UI", 11.0!)
        BackColor = Color.FromArgb(245, 248, 252)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(480, 230)
        ' Pinning both limits to the current size keeps the dialog from being resized.
        MinimumSize = Size
        MaximumSize = Size

        Dim root As New TableLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(18), .ColumnCount = 2, .RowCount = 5}
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 155.0!))
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        For i As Integer = 0 To 3
            root.RowStyles.Add(New RowStyle(SizeType.Absolute, 39.0!))
        Next
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 50.0!))
        Controls.Add(root)

        txtUser.Text = Environment.UserName
        txtUser.ReadOnly = True
        txtUser.TabStop = False
        txtPassword.UseSystemPasswordChar = True
        txtNew.UseSystemPasswordChar = True
        txtRepeat.UseSystemPasswordChar = True
        AddField(root, L(130, ""), txtUser, 0)
        AddField(root, L(131, ""), txtPassword, 1)
        lblNew.Text = L(134, "")
        lblRepeat.Text = L(135, "")
        AddField(root, lblNew, txtNew, 2)
        AddField(root, lblRepeat, txtRepeat, 3)

        btnOK.Text = L(127, "")
        btnCancel.Text = L(133, "")
        btnChange.Text = L(132, "")

        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft, .WrapContents = False}
        ' With right-to-left flow the first button added, btnOK, sits at the right edge.
        For Each b As Button In {btnOK, btnCancel, btnChange}
            b.Size = New Size(125, 38)
            b.FlatStyle = FlatStyle.Flat
            b.FlatAppearance.BorderSize = 0
            buttons.Controls.Add(b)
        Next
        btnOK.BackColor = Color.FromArgb(35, 126, 89)
        btnOK.ForeColor = Color.White
        btnCancel.BackColor = Color.FromArgb(108, 117, 125)
        btnCancel.ForeColor = Color.White
        btnChange.BackColor = Color.FromArgb(40, 102, 151)
        btnChange.ForeColor = Color.White
        root.Controls.Add(buttons, 0, 4)
        root.SetColumnSpan(buttons, 2)

        AcceptButton = btnOK
        CancelButton = btnCancel
        AddHandler btnOK.Click, AddressOf LoginOK
        ' Setting DialogResult on a modally shown form closes it.
        AddHandler btnCancel.Click, Sub(sender, e) DialogResult = DialogResult.Cancel
        AddHandler btnChange.Click, AddressOf ChangeMode
        DegistirmeGoster(False)
        ' Focus only takes effect once the form is visible, so fitting and focusing are deferred
        ' to Shown.
        AddHandler Shown, Sub(sender, e)
                              GenelSinavButonTemasi.FitButtonText(btnOK)
                              GenelSinavButonTemasi.FitButtonText(btnCancel)
                              GenelSinavButonTemasi.FitButtonText(btnChange)
                              txtPassword.Focus()
                          End Sub
    End Sub

    ''' <summary>
    ''' Returns the fallback when there is no delegate, when it throws, or when it returns blank
    ''' text or "***".
    ''' </summary>
    Private Function L(ByVal num As Integer, ByVal fallback As String) As String
        If Diller IsNot Nothing Then
            Try
                Dim value As String = Diller(num)
                If Not String.IsNullOrWhiteSpace(value) AndAlso value <> "***" Then Return value
            Catch
            End Try
        End If
        Return fallback
    End Function

    Private Function T(ByVal tr As String, ByVal en As String) As String
        Return If(Ingilizce, en, tr)
    End Function

    ''' <summary>
    ''' Wraps a plain caption in a new label. The other overload takes existing labels so lblNew and
    ''' lblRepeat can be hidden later.
    ''' </summary>
    Private Shared Sub AddField(ByVal root As TableLayoutPanel, ByVal caption As String, ByVal input As TextBox, ByVal row As Integer)
        AddField(root, New Label() With {.Text = caption}, input, row)
    End Sub

    Private Shared Sub AddField(ByVal root As TableLayoutPanel, ByVal caption As Label, ByVal input As TextBox, ByVal row As Integer)
        caption.Dock = DockStyle.Fill
        caption.TextAlign = ContentAlignment.MiddleLeft
        input.Dock = DockStyle.Fill
        input.Margin = New Padding(0, 5, 0, 5)
        root.Controls.Add(caption, 0, row)
        root.Controls.Add(input, 1, row)
    End Sub

    ''' <summary>
    ''' Only the constructor (False) and ChangeMode (True) call this, so once revealed the change
    ''' fields stay visible and the change button stays disabled.
    ''' </summary>
    Private Sub DegistirmeGoster(ByVal visible As Boolean)
        Degistiriliyor = visible
        txtNew.Visible = visible
        txtRepeat.Visible = visible
        lblNew.Visible = visible
        lblRepeat.Visible = visible
        btnChange.Enabled = Not visible
        If visible Then txtNew.Focus()
    End Sub

    Private Sub ChangeMode(ByVal sender As Object, ByVal e As EventArgs)
        DegistirmeGoster(True)
    End Sub

    ''' <summary>
    ''' Only the first line of the file is compared. For example, entered "ab" matches when offset 6
    ''' holds 'h' (97+7), offset 8 holds 'i' (98+7), and offset 10 still equals the template.
    ''' </summary>
    Private Function SifreDogru(ByVal girilen As String) As Boolean
        If Not File.Exists(sifreDosyasi) Then Return String.Equals(girilen, "123456", StringComparison.Ordinal)

        Dim kaydedilmis As String
        Using sr As New StreamReader(sifreDosyasi, Encoding.Default, True)
            kaydedilmis = sr.ReadLine()
        End Using
        If String.IsNullOrEmpty(kaydedilmis) Then Return False
        ' Same 1 to 12 length range that EskiSifrele accepts.
        If girilen.Length > 12 OrElse girilen.Length = 0 Then Return False

        For i As Integer = 0 To girilen.Length - 1
            Dim index As Integer = 6 + 2 * i
            ' A stored line too short for the next slot means the passwords differ.
            If index >= kaydedilmis.Length Then Return False
            If AscW(kaydedilmis(index)) <> AscW(girilen(i)) + 7 Then Return False
        Next
        ' The slot after the last entered character must still hold the template, else the stored
        ' password is longer.
        Dim sonraki As Integer = 6 + 2 * girilen.Length
        Return sonraki >= kaydedilmis.Length OrElse kaydedilmis(sonraki) = KodKalibi(sonraki)
    End Function

    ''' <summary>
    ''' Builds the stored form. Any character above code 248 would exceed 255 after the +7 shift, so
    ''' it is refused.
    ''' </summary>
    Private Shared Function EskiSifrele(ByVal girilen As String) As String
        If girilen.Length < 1 OrElse girilen.Length > 12 Then
            Throw New ArgumentException("Password must contain 1 to 12 characters.")
        End If

        Dim chars() As Char = KodKalibi.ToCharArray()
        For i As Integer = 0 To girilen.Length - 1
            Dim encoded As Integer = AscW(girilen(i)) + 7
            If encoded > 255 Then
                Throw New ArgumentException("Password contains unsupported characters.")
            End If
            chars(6 + 2 * i) = ChrW(encoded)
        Next
        Return New String(chars)
    End Function

    Private Sub LoginOK(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The current password must pass even in change mode, so a new one is saved only after
            ' the old one is verified.
            If Not SifreDogru(txtPassword.Text) Then
                MessageBox.Show(Me, L(460, T("Geçersiz şifre. Lütfen tekrar deneyin.", "Invalid password. Please try again.")),
                                L(129, ""), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtPassword.SelectAll()
                txtPassword.Focus()
                Exit Sub
            End If

            If Degistiriliyor Then
                ' Empty or mismatched entries stop here, leaving both the file and the dialog
                ' unchanged.
                If txtNew.Text.Length = 0 OrElse txtNew.Text <> txtRepeat.Text Then
                    MessageBox.Show(Me, T("Yeni şifreler uyuşmuyor.", "New passwords do not match."),
                                    L(129, ""), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' An ArgumentException for length or characters lands in the Catch below, and the
                ' dialog stays open.
                Dim encoded As String = EskiSifrele(txtNew.Text)
                ' The trailing newline is harmless because SifreDogru reads only the first line
                ' with ReadLine.
                File.WriteAllText(sifreDosyasi, encoded & Environment.NewLine, Encoding.Default)
            End If

            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            ' Read and write errors and rejected new passwords are all reported here, leaving the
            ' dialog open for another attempt.
            MessageBox.Show(Me, T("Şifre dosyası işlemi tamamlanamadı: ", "Password file operation failed: ") & ex.Message,
                            L(129, ""), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
