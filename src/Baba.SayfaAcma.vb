' Swaps the page shown inside pnlHost. Each opener checks its preconditions, asks
' CloseCurrentChild to release the current page, and removes any control named pnlIslemlerV48. It
' then embeds a new Form as a borderless, docked, non-top-level child and records it in
' currentChild and currentPage. It updates lblTitle, lblSubtitle and the selected menu button, and
' routes FormClosed to EmbeddedChild_FormClosed. If setup fails, the half-built child is removed
' and disposed, an error box is shown and ShowWelcome restores the start view. The transfer page
' is a reusable panel rather than a form, and its file handling is deferred with BeginInvoke.
Imports System.IO

Partial Public Class Baba
    Inherits System.Windows.Forms.Form

    Private Sub SoruAnaliziAc(sender As Object, e As EventArgs)
        ' The exam check runs before CloseCurrentChild, so with no exam selected the current page
        ' is left untouched.
        If Not SinavSeciliMi() Then Return
        ' A False result means the current page refused to close; nothing is changed and it stays
        ' on screen.
        If Not CloseCurrentChild() Then Return

        ' ToArray takes a snapshot because removing items from Controls while enumerating it
        ' directly would throw InvalidOperationException.
        Dim oldChildren = pnlHost.Controls.OfType(Of Control).ToArray()
        For Each ctl In oldChildren
            If ctl.Name = "pnlIslemlerV48" Then
                pnlHost.Controls.Remove(ctl)
                ctl.Dispose()
            End If
        Next

        ' Declared outside the Try and set to Nothing so the Catch can tell whether the
        ' constructor got far enough to need cleanup.
        Dim child As frmSoruAnaliziModern = Nothing
        Try
            child = New frmSoruAnaliziModern(Convert.ToString(SinavNo))
            ' A Form must have TopLevel set to False before it can be added to another control's
            ' Controls collection; otherwise Add throws.
            child.TopLevel = False
            child.FormBorderStyle = FormBorderStyle.None
            child.Dock = DockStyle.Fill
            pnlHost.Controls.Add(child)
            child.BringToFront()
            ' currentPage is the string other openers compare against, for example "optik",
            ' "sabitler" and "transfer", to avoid reopening a page that is already shown.
            currentChild = child
            currentPage = "soruanalizi"
            SelectMenu(btnOrnek)
            lblTitle.Text = D(105, "Soru Analizi")
            lblSubtitle.Text = String.Empty
            ' The handler is attached before Show, so a close triggered while the form is shown
            ' still reaches EmbeddedChild_FormClosed.
            AddHandler child.FormClosed, AddressOf EmbeddedChild_FormClosed
            child.Show()
        Catch ex As Exception
            ' Child stays Nothing if the constructor threw; otherwise it may already sit in
            ' pnlHost and must be removed before disposal.
            If child IsNot Nothing Then
                pnlHost.Controls.Remove(child)
                child.Dispose()
            End If
            MessageBox.Show(ex.Message, D(105, "Soru Analizi"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowWelcome()
        End Try
    End Sub

    Private Sub ListeAlAc(sender As Object, e As EventArgs)
        If Not SinavSeciliMi() Then Return
        If Not CloseCurrentChild() Then Return

        Dim oldChildren = pnlHost.Controls.OfType(Of Control).ToArray()
        For Each ctl In oldChildren
            If ctl.Name = "pnlIslemlerV48" Then
                pnlHost.Controls.Remove(ctl)
                ctl.Dispose()
            End If
        Next

        Dim child As frmListeAlModern = Nothing
        Try
            ' Only optical form numbers 1 to 5 are accepted. A value such as 0 or 6 throws here
            ' before child exists, so the Catch skips cleanup and only shows the message and the
            ' welcome view.
            Dim seciliForm = SeciliOptikNo()
            If seciliForm < 1 OrElse seciliForm > 5 Then
                Throw New InvalidDataException("Sabitler'de optik form seçilmemiş.")
            End If
            ' The lambda forwards an integer key to D with String.Empty as the second argument, so
            ' the child form receives a Func(Of Integer, String) instead of a reference to this
            ' form.
            child = New frmListeAlModern(Convert.ToString(SinavNo), seciliForm, Function(n) D(n, String.Empty))
            child.BaslikTemasiniYenile(temaArka, temaYazi)
            child.TopLevel = False
            child.FormBorderStyle = FormBorderStyle.None
            child.Dock = DockStyle.Fill
            pnlHost.Controls.Add(child)
            child.BringToFront()
            currentChild = child
            currentPage = "listeal"
            ' Unlike SoruAnaliziAc, this page hides pnlTop.
            pnlTop.Visible = False
            SelectMenu(btnOptik)
            lblTitle.Text = D(15, "Liste")
            lblSubtitle.Text = String.Empty
            AddHandler child.FormClosed, AddressOf EmbeddedChild_FormClosed
            child.Show()
        Catch ex As Exception
            If child IsNot Nothing Then
                pnlHost.Controls.Remove(child)
                child.Dispose()
            End If
            MessageBox.Show(ex.Message, "Liste (Excel)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowWelcome()
        End Try
    End Sub

    Private Sub ListeTasarimAc(sender As Object, e As EventArgs)
        If Not SinavSeciliMi() Then Return
        If Not CloseCurrentChild() Then Return

        Dim oldChildren = pnlHost.Controls.OfType(Of Control).ToArray()
        For Each ctl In oldChildren
            If ctl.Name = "pnlIslemlerV48" Then
                pnlHost.Controls.Remove(ctl)
                ctl.Dispose()
            End If
        Next

        Dim child As frmListeTasarimModern = Nothing
        Try
            ' Unlike the other openers, no exam number is passed to this form.
            child = New frmListeTasarimModern(Function(n) D(n, String.Empty))
            child.BaslikTemasiniYenile(temaArka, temaYazi)
            child.TopLevel = False
            child.FormBorderStyle = FormBorderStyle.None
            ' Clearing MinimumSize lets the docked form shrink with pnlHost instead of being held
            ' at a designer minimum.
            child.MinimumSize = System.Drawing.Size.Empty
            child.Dock = DockStyle.Fill
            pnlHost.Controls.Add(child)
            child.BringToFront()
            currentChild = child
            currentPage = "listetanim"
            pnlTop.Visible = False
            lblTitle.Text = D(31, "Liste Tanımları")
            lblSubtitle.Text = String.Empty
            SelectMenu(btnOrnek)
            AddHandler child.FormClosed, AddressOf EmbeddedChild_FormClosed
            child.Show()
        Catch ex As Exception
            If child IsNot Nothing Then
                pnlHost.Controls.Remove(child)
                child.Dispose()
            End If
            MessageBox.Show(ex.Message, D(31, "Liste Tanımları"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowWelcome()
        End Try
    End Sub

    Private Sub SinavSilAc(sender As Object, e As EventArgs)
        ' No SinavSeciliMi check is made here, so this page opens without a selected exam; SinavNo
        ' is still converted and passed as a string.
        If Not CloseCurrentChild() Then Return

        Dim oldChildren = pnlHost.Controls.OfType(Of Control).ToArray()
        For Each ctl In oldChildren
            If ctl.Name = "pnlIslemlerV48" Then
                pnlHost.Controls.Remove(ctl)
                ctl.Dispose()
            End If
        Next

        Dim child As frmSinavSilModern = Nothing
        Try
            child = New frmSinavSilModern(Convert.ToString(SinavNo), Function(n) D(n, String.Empty))
            child.BaslikTemasiniYenile(temaArka, temaYazi)
            child.TopLevel = False
            child.FormBorderStyle = FormBorderStyle.None
            child.MinimumSize = System.Drawing.Size.Empty
            child.Dock = DockStyle.Fill
            ' The form is reset to the Normal window state before embedding, so Dock.Fill governs
            ' its size.
            child.WindowState = FormWindowState.Normal
            pnlHost.Controls.Add(child)
            child.BringToFront()
            currentChild = child
            currentPage = "sinavsil"
            pnlTop.Visible = False
            lblTitle.Text = D(6, "Sınav Sil")
            lblSubtitle.Text = String.Empty
            SelectMenu(btnOrnek)
            AddHandler child.FormClosed, AddressOf EmbeddedChild_FormClosed
            child.Show()
        Catch ex As Exception
            If child IsNot Nothing Then
                pnlHost.Controls.Remove(child)
                child.Dispose()
            End If
            MessageBox.Show(ex.Message, D(6, "Sınav Sil"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowWelcome()
        End Try
    End Sub

    Private Sub KodBilgiAc(sender As Object, e As EventArgs)
        If Not SinavSeciliMi() Then Return
        If Not CloseCurrentChild() Then Return

        Dim oldChildren = pnlHost.Controls.OfType(Of Control).ToArray()
        For Each ctl In oldChildren
            If ctl.Name = "pnlIslemlerV48" Then
                pnlHost.Controls.Remove(ctl)
                ctl.Dispose()
            End If
        Next

        Dim child As frmKodBilgiModern = Nothing
        Try
            ' As with ListeTasarimAc, only the lambda is passed to the form.
            child = New frmKodBilgiModern(Function(n) D(n, String.Empty))
            child.BaslikTemasiniYenile(temaArka, temaYazi)
            child.TopLevel = False
            child.FormBorderStyle = FormBorderStyle.None
            child.MinimumSize = System.Drawing.Size.Empty
            child.Dock = DockStyle.Fill
            child.WindowState = FormWindowState.Normal
            pnlHost.Controls.Add(child)
            child.BringToFront()
            currentChild = child
            currentPage = "kodbilgi"
            pnlTop.Visible = False
            lblTitle.Text = D(3, "Kod Bilgi Girişi")
            lblSubtitle.Text = String.Empty
            SelectMenu(btnOrnek)
            AddHandler child.FormClosed, AddressOf EmbeddedChild_FormClosed
            child.Show()
        Catch ex As Exception
            If child IsNot Nothing Then
                pnlHost.Controls.Remove(child)
                child.Dispose()
            End If
            MessageBox.Show(ex.Message, D(3, "Kod Bilgi Girişi"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowWelcome()
        End Try
    End Sub

    Private Sub btnOrnekGizle_Click(sender As Object, e As EventArgs) Handles btnOrnekGizle.Click
        ' Hiding the sample view returns to the welcome view through ShowWelcome.
        ShowWelcome()
    End Sub

    Private Sub OptikIslemlerAc(sender As Object, e As EventArgs)
        ' Pure forwarder; the optical form is reached only through OptikFormAc.
        OptikFormAc(sender, e)
    End Sub

    Private Sub btnOptik_Click(sender As Object, e As EventArgs) Handles btnOptik.Click
        ' The optical button opens the list page, and ListeAlAc marks btnOptik as the selected
        ' menu.
        ListeAlAc(sender, e)
    End Sub

    Private Sub OptikFormAc(sender As Object, e As EventArgs)
        ' Returns immediately if the optical page is already shown, so clicking again does not
        ' rebuild it.
        If currentPage = "optik" Then Return

        Dim child As frmOptikFormModern_SQLite_V46 = Nothing
        ' The form is built and configured before the current page is closed. A constructor
        ' failure therefore leaves the existing page in place, and GetBaseException surfaces the
        ' innermost error message.
        Try
            Dim ceviri As Func(Of Integer, String) = Function(i) D(i, String.Empty)
            child = New frmOptikFormModern_SQLite_V46(ceviri)
            child.SetEmbeddedMode(True)
            child.BaslikTemasiniYenile(temaArka, temaYazi)
        Catch ex As Exception
            If child IsNot Nothing Then child.Dispose()
            MessageBox.Show(ex.GetBaseException().Message, D(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try

        ' If the current page will not close, the prepared form is discarded rather than kept.
        If Not CloseCurrentChild() Then
            child.Dispose()
            Return
        End If

        Try
            child.TopLevel = False
            child.FormBorderStyle = FormBorderStyle.None
            child.Dock = DockStyle.Fill
            child.WindowState = FormWindowState.Normal
            ' The embedded form scales by DPI.
            child.AutoScaleMode = AutoScaleMode.Dpi
            ' This opener hides the transfer panel, the sample group and the welcome panel itself
            ' and stops the temaSaat timer before embedding.
            HideTransfer()
            grpOrnek.Visible = False
            temaSaat.Stop()
            pnlWelcome.Visible = False

            ' Same snapshot-and-remove cleanup as the other openers, written on one line.
            Dim did = pnlHost.Controls.OfType(Of Control).ToArray()
            For Each c In did
                If c.Name = "pnlIslemlerV48" Then pnlHost.Controls.Remove(c) : c.Dispose()
            Next

            pnlHost.Controls.Add(child)
            child.BringToFront()
            ' Here Show runs before currentChild, currentPage and the FormClosed handler are set.
            child.Show()
            currentChild = child
            currentPage = "optik"
            AddHandler child.FormClosed, AddressOf EmbeddedChild_FormClosed

            pnlTop.Visible = False
            lblTitle.Text = D(20, "Optik Form Bildirimi")
            lblSubtitle.Text = String.Empty
            SelectMenu(btnOrnek)
        Catch ex As Exception
            ' Child cannot be Nothing here, because the first Try returns when construction fails.
            pnlHost.Controls.Remove(child)
            child.Dispose()
            ShowWelcome()
            MessageBox.Show(ex.Message, D(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnSabitler_Click(sender As Object, e As EventArgs) Handles btnSabitler.Click
        If Not SinavSeciliMi() Then Return
        ' Clicking Sabitler again while it is shown does nothing.
        If currentPage = "sabitler" Then Return

        Dim child As frmSabitlerModernOnizleme = Nothing
        Try
            Dim ceviri As Func(Of Integer, String) = Function(i) D(i, String.Empty)
            child = New frmSabitlerModernOnizleme(ceviri)
            child.BaslikTemasiniYenile(temaArka, temaYazi)
            child.SetEmbeddedMode(True)
            ' Save notifications from the form are routed to SabitlerKaydedildi, which writes the
            ' subtitle.
            AddHandler child.KayitBasarili, AddressOf SabitlerKaydedildi
        Catch ex As Exception
            If child IsNot Nothing Then child.Dispose()
            MessageBox.Show(ex.GetBaseException().Message, D(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try

        If Not CloseCurrentChild() Then
            child.Dispose()
            Return
        End If

        Try
            child.TopLevel = False
            child.FormBorderStyle = FormBorderStyle.None
            child.Dock = DockStyle.Fill
            child.WindowState = FormWindowState.Normal
            HideTransfer()
            grpOrnek.Visible = False
            temaSaat.Stop()
            pnlWelcome.Visible = False

            pnlHost.Controls.Add(child)
            child.BringToFront()
            child.Show()
            currentChild = child
            currentPage = "sabitler"
            pnlTop.Visible = False
            AddHandler child.FormClosed, AddressOf EmbeddedChild_FormClosed

            lblTitle.Text = D(32, "Sabitler")
            lblSubtitle.Text = String.Empty
            SelectMenu(btnSabitler)
        Catch ex As Exception
            pnlHost.Controls.Remove(child)
            child.Dispose()
            ShowWelcome()
            MessageBox.Show(ex.Message, D(9, "Bilgi"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub SabitlerKaydedildi(sender As Object, e As EventArgs)
        ' The page check stops a save event that arrives after the user has navigated away from
        ' overwriting another page's subtitle.
        If currentPage = "sabitler" Then lblSubtitle.Text = D(326, "Kaydedildi")
    End Sub

    Private Sub btnTransfer_Click(sender As Object, e As EventArgs) Handles btnTransfer.Click
        If Not SinavSeciliMi() Then Return
        If currentPage = "transfer" Then Return
        ' The guards run in this order: exam selected, not already on the transfer page, then the
        ' current child must close.
        If Not CloseCurrentChild() Then Return

        ' The panel is built lazily on the first visit and reused on later ones.
        If pnlTransfer Is Nothing Then BuildTransferPreview()
        grpOrnek.Visible = False
        temaSaat.Stop()
        pnlWelcome.Visible = False
        pnlTransfer.Visible = True
        pnlTransfer.BringToFront()
        currentPage = "transfer"
        pnlTop.Visible = False

        lblTitle.Text = D(12, "Değerlendirme")
        lblSubtitle.Text = String.Empty
        SelectMenu(btnTransfer)

        ' TransferKonumlariGoster runs synchronously before the deferred file step below.
        TransferKonumlariGoster()

        ' BeginInvoke queues the file step until the current click has finished processing, so the
        ' panel is shown before any dialog or preview runs. The lambda checks IsDisposed and
        ' currentPage again because the form may close, or the user may switch pages, before it
        ' runs.
        BeginInvoke(New MethodInvoker(Sub()
                                          If IsDisposed OrElse currentPage <> "transfer" Then Return
                                          ' An empty, whitespace-only or nonexistent path opens
                                          ' TransferTxtSec; for example an empty txtTransferTxt
                                          ' leads to file selection, while an existing path goes
                                          ' straight to TransferDosyaOnizle.
                                          If String.IsNullOrWhiteSpace(txtTransferTxt.Text) OrElse Not File.Exists(txtTransferTxt.Text) Then
                                              TransferTxtSec(Me, EventArgs.Empty)
                                          Else
                                              TransferDosyaOnizle(Me, EventArgs.Empty)
                                          End If
                                      End Sub))
    End Sub

    Private Sub HideTransfer()
        ' Safe to call before BuildTransferPreview has ever run, since the panel may still be
        ' Nothing.
        If pnlTransfer IsNot Nothing Then pnlTransfer.Visible = False
    End Sub

End Class
