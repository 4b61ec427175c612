' Lets the user pick an academic period, lists that period's exams from a local SQLite database,
' and permanently deletes the checked exams along with every row in any table that has a SinavNo
' column. On Load, DonemleriYukle fills the period combo, and setting its selection fires Yenile,
' which fills the checklist and the parallel sinavlar list. Checking items enables the delete
' button. SecilenleriSil asks for confirmation, gets a child-first table order from
' SinavTablolari, and runs all deletes in one transaction. The active exam passed to the
' constructor is never listed and is filtered out again before deleting.
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO

Public Class frmSinavSilModern

    ''' <summary>
    ''' Holds the callback returned when the title strip is bound at construction;
    ''' BaslikTemasiniYenile forwards to it and does nothing while it is Nothing.
    ''' </summary>
    Private BaslikGradientYenile As Action(Of Color, Color)

    ' Yalnızca mevcut sınav dışındaki sınavları seçtirir; otomatik seçim ya da kapanma onayı yoktur.
    Private ReadOnly aktifSinav As String
    ''' <summary>
    ''' May be Nothing, in which case D returns its fallback text for every id.
    ''' </summary>
    Private ReadOnly ceviri As Func(Of Integer, String)
    Private ReadOnly dbFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GenelSinav3", "SQLiteV4", "sinav.db")

    ''' <summary>
    ''' Parallel to liste.Items by index: entry i is the exam number for list row i. Yenile always
    ''' clears and refills both together, so SecilenleriSil can map checked indices through it.
    ''' </summary>
    Private ReadOnly sinavlar As New List(Of String)()

    Public Sub BaslikTemasiniYenile(arka As Color, yazi As Color)
        If BaslikGradientYenile IsNot Nothing Then BaslikGradientYenile(arka, yazi)
    End Sub

    Public Sub New(currentExam As String, Optional translate As Func(Of Integer, String) = Nothing)
        ' A Nothing exam becomes an empty string, which means no exam is protected, and the trim
        ' makes later comparisons ignore surrounding spaces.
        aktifSinav = If(currentExam, String.Empty).Trim()
        ceviri = translate
        Font = New Font("Segoe UI", 14.0F)
        BackColor = Color.FromArgb(245, 248, 252)
        MinimumSize = Size.Empty
        Text = D(6, "Delete Exam")

        Dim root As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .Padding = New Padding(16),
            .ColumnCount = 1, .RowCount = 4, .BackColor = BackColor
        }
        ' Row heights for the title, the period filter, the list (takes all remaining space) and
        ' the footer with status and button.
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 52.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 82.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 80.0F))
        Controls.Add(root)

        lblBaslik.Dock = DockStyle.Fill
        lblBaslik.ForeColor = Color.FromArgb(28, 51, 77)
        lblBaslik.Font = New Font("Segoe UI", 23.0F, FontStyle.Bold)
        lblBaslik.TextAlign = ContentAlignment.MiddleLeft
        ' Title strip matches the main form: one gradient band containing both the title text and the × button.
        Dim titleStrip As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1, .Margin = New Padding(0)
        }
        titleStrip.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        titleStrip.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 40.0F))
        titleStrip.Controls.Add(lblBaslik, 0, 0)
        KapatXDugmesiniHazirla(btnKapatX)
        titleStrip.Controls.Add(btnKapatX, 1, 0)
        BaslikGradientYenile = LanteLix.GenelSinavBaslikStandardi.Bagla(titleStrip, lblBaslik)
        root.Controls.Add(titleStrip, 0, 0)

        Dim filterPanel As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 2}
        filterPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 160.0F))
        filterPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        filterPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        filterPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

        lblDonem.Text = "Dönem:"
        lblDonem.Dock = DockStyle.Fill
        lblDonem.TextAlign = ContentAlignment.MiddleLeft
        lblDonem.Font = New Font("Segoe UI", 14.0F, FontStyle.Bold)
        filterPanel.Controls.Add(lblDonem, 0, 0)

        cbDonem.Dock = DockStyle.Fill
        cbDonem.DropDownStyle = ComboBoxStyle.DropDownList
        cbDonem.Font = New Font("Segoe UI", 14.0F)
        filterPanel.Controls.Add(cbDonem, 1, 0)

        lblIpucu.Dock = DockStyle.Fill
        lblIpucu.ForeColor = Color.FromArgb(83, 100, 122)
        lblIpucu.TextAlign = ContentAlignment.MiddleLeft
        filterPanel.Controls.Add(lblIpucu, 0, 1)
        filterPanel.SetColumnSpan(lblIpucu, 2)
        root.Controls.Add(filterPanel, 0, 1)

        ' Fires when DonemleriYukle sets the selection, so the list loads without a separate call;
        ' index -1 (for example after Items.Clear) is ignored.
        AddHandler cbDonem.SelectedIndexChanged, Sub() If cbDonem.SelectedIndex >= 0 Then Yenile()

        liste.Dock = DockStyle.Fill
        liste.CheckOnClick = True
        liste.Font = New Font("Segoe UI", 17.0F, FontStyle.Regular)
        liste.ItemHeight = 54
        liste.BackColor = Color.White
        liste.IntegralHeight = False
        ' ItemCheck is raised before the check state changes, which is why the handler defers its
        ' work.
        AddHandler liste.ItemCheck, AddressOf ListeIsaretDegisti
        root.Controls.Add(liste, 0, 2)

        Dim footer As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1}
        footer.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        footer.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 240.0F))
        root.Controls.Add(footer, 0, 3)

        durum.Dock = DockStyle.Fill
        durum.Font = New Font("Segoe UI", 14.0F, FontStyle.Bold)
        durum.ForeColor = Color.FromArgb(36, 124, 86)
        durum.TextAlign = ContentAlignment.MiddleLeft
        footer.Controls.Add(durum, 0, 0)

        btnSil.Text = D(6, "Delete Exam")
        btnSil.Dock = DockStyle.Fill
        ' Stays disabled until ListeIsaretDegisti sees at least one checked item.
        btnSil.Enabled = False
        btnSil.FlatStyle = FlatStyle.Flat
        btnSil.BackColor = Color.FromArgb(174, 56, 61)
        btnSil.ForeColor = Color.White
        btnSil.Font = New Font("Segoe UI", 15.0F, FontStyle.Bold)
        AddHandler btnSil.Click, AddressOf SecilenleriSil
        footer.Controls.Add(btnSil, 1, 0)

        ' Periods are read when the form loads rather than in the constructor, and any failure
        ' there is shown in a message box instead of escaping.
        AddHandler Load, AddressOf FormYukle
        ' Sets all language-dependent texts once; callers can run it again later to relabel an
        ' open dialog.
        DiliYenile()
    End Sub

    Private Sub KapatXDugmesiniHazirla(dugme As Button)
        dugme.Text = "×"
        dugme.Name = "btnKapatX"
        dugme.Size = New Size(40, 40)
        dugme.Dock = DockStyle.None
        dugme.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        dugme.Margin = New Padding(0)
        dugme.Padding = New Padding(0)
        dugme.FlatStyle = FlatStyle.Flat
        dugme.FlatAppearance.BorderSize = 1
        dugme.FlatAppearance.BorderColor = Color.FromArgb(210, 218, 228)
        dugme.BackColor = Color.FromArgb(230, 235, 242)
        dugme.ForeColor = Color.FromArgb(50, 61, 77)
        dugme.Font = New Font("Segoe UI", 18.0F, FontStyle.Regular)
        dugme.TextAlign = ContentAlignment.MiddleCenter
        dugme.UseVisualStyleBackColor = False
        AddHandler dugme.MouseEnter, Sub(sender, e) If Not dugme.IsDisposed AndAlso Not dugme.Disposing Then dugme.BackColor = Color.FromArgb(255, 225, 225)
        AddHandler dugme.MouseLeave, Sub(sender, e) If Not dugme.IsDisposed AndAlso Not dugme.Disposing Then dugme.BackColor = Color.FromArgb(230, 235, 242)
        AddHandler dugme.MouseDown, Sub(sender, e) If Not dugme.IsDisposed AndAlso Not dugme.Disposing Then dugme.BackColor = Color.FromArgb(255, 202, 202)
        ' On release the hover color is kept only if the pointer is still over the button;
        ' otherwise the normal color returns.
        AddHandler dugme.MouseUp, Sub(sender, e) If Not dugme.IsDisposed AndAlso Not dugme.Disposing Then dugme.BackColor = If(dugme.ClientRectangle.Contains(e.Location), Color.FromArgb(255, 225, 225), Color.FromArgb(230, 235, 242))
        AddHandler dugme.Click, Sub() Close()
    End Sub

    ''' <summary>
    ''' Returns the translation for id, or fallback when there is no translator or it returns
    ''' Nothing or whitespace. With no translator, D(6, "Delete Exam") returns "Delete Exam".
    ''' </summary>
    Private Function D(id As Integer, fallback As String) As String
        If ceviri IsNot Nothing Then
            Dim value As String = ceviri(id)
            If Not String.IsNullOrWhiteSpace(value) Then Return value
        End If
        Return fallback
    End Function

    Public Sub DiliYenile()
        ' Dili runtime'da değiştirirken açık diyalog da yerinde güncellenir.
        Dim englishUi As Boolean = D(6, "Delete Exam").ToLowerInvariant().Contains("delete")
        Text = D(6, "Delete Exam")
        lblBaslik.Text = Text
        lblDonem.Text = D(228, If(englishUi, "Period", "Dönem")) & ":"
        lblIpucu.Text = If(englishUi, "Select exams to delete.", "Silinecek sınavları işaretleyin.")
        If aktifSinav.Length > 0 Then lblIpucu.Text &= If(englishUi, " Active exam (" & aktifSinav & ") is protected.", " Aktif sınav (" & aktifSinav & ") korunur.")
        btnSil.Text = Text
        ' Only the empty-period message is swapped into the new language; other status texts, such
        ' as a deletion count, are left unchanged.
        If durum.Text = "Bu dönemde silinebilecek sınav yok." OrElse durum.Text = "No exams to delete in this period." Then durum.Text = If(englishUi, "No exams to delete in this period.", "Bu dönemde silinebilecek sınav yok.")
    End Sub

    Private Sub FormYukle(sender As Object, e As EventArgs)
        Try
            DonemleriYukle()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub DonemleriYukle()
        ' FormYukle catches this and shows the message with the path.
        If Not File.Exists(dbFile) Then Throw New FileNotFoundException("SQLite veritabanı bulunamadı.", dbFile)

        Dim preferred As String = String.Empty
        ' The academic year starts in September: in month 9 or later of year Y the default is
        ' "Y-(Y+1)", and in months 1 to 8 it is "(Y-1)-Y".
        Dim startYear As Integer = If(Date.Today.Month >= 9, Date.Today.Year, Date.Today.Year - 1)
        preferred = startYear.ToString(CultureInfo.InvariantCulture) & "-" & (startYear + 1).ToString(CultureInfo.InvariantCulture)

        ' Varsayılan akademik yıl sınavlar henüz atanmamış olsa da görünür.
        Dim periods As New SortedSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' Fills in the fixed range "2020-2021" through "2039-2040" (20 entries). The sorted set
        ' drops repeated names from the database and keeps the combo in ordinal order, so
        ' digit-led periods come before "Genel".
        For year As Integer = 2020 To 2039
            periods.Add(year.ToString(CultureInfo.InvariantCulture) & "-" & (year + 1).ToString(CultureInfo.InvariantCulture))
        Next

        ' Opened read-only because this method only queries.
        Using con As New SQLiteConnection("Data Source=" & dbFile & ";Version=3;Read Only=True;")
            con.Open()
            Using cmd As New SQLiteCommand("SELECT DISTINCT DonemAdi FROM SinavDonemBaglari WHERE TRIM(DonemAdi)<>''", con)
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        ' Period names are trimmed before adding; blank names are already excluded
                        ' by the WHERE clause.
                        periods.Add(Convert.ToString(dr(0)).Trim())
                    End While
                End Using
            End Using
            ' Doğrudan formu açan kodda aktif sınav context'i olmasa bile geçerli akademik yıl boş gelmez.
            If aktifSinav.Length > 0 Then
                ' The active exam's own period replaces the September-based default. The default
                ' is kept when no row exists or the value is NULL.
                Using cmd As New SQLiteCommand("SELECT DonemAdi FROM SinavDonemBaglari WHERE SinavNo=@no LIMIT 1", con)
                    cmd.Parameters.AddWithValue("@no", aktifSinav)
                    Dim current As Object = cmd.ExecuteScalar()
                    If current IsNot Nothing AndAlso current IsNot DBNull.Value Then preferred = Convert.ToString(current).Trim()
                End Using
            End If
            ' Counts exams with no period row; "Genel" is offered only when at least one exists,
            ' matching the COALESCE fallback in Yenile.
            Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM Sinavlar s LEFT JOIN SinavDonemBaglari d ON d.SinavNo=s.SinavNo WHERE d.SinavNo IS NULL", con)
                If Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture) > 0 Then periods.Add("Genel")
            End Using
        End Using

        cbDonem.Items.Clear()
        For Each period In periods : cbDonem.Items.Add(period) : Next
        ' Setting the selection triggers Yenile. If the preferred period is not among the items,
        ' the first item is used, and with no items the combo stays unselected and the list empty.
        If cbDonem.Items.Contains(preferred) Then
            cbDonem.SelectedItem = preferred
        ElseIf cbDonem.Items.Count > 0 Then
            cbDonem.SelectedIndex = 0
        End If
    End Sub

    Private Sub Yenile()
        ' Resets the list, the index map, the button and the status together, so a failed or empty
        ' query never leaves stale rows mapped to old exam numbers.
        liste.Items.Clear() : sinavlar.Clear() : btnSil.Enabled = False : durum.Text = String.Empty
        If cbDonem.SelectedItem Is Nothing Then Exit Sub

        Dim period As String = Convert.ToString(cbDonem.SelectedItem)
        Using con As New SQLiteConnection("Data Source=" & dbFile & ";Version=3;Read Only=True;")
            con.Open()
            ' COALESCE puts exams without a period link under "Genel". The ordering is by SinavNo,
            ' descending.
            Dim sql As String = "SELECT s.SinavNo, s.Aciklama FROM Sinavlar s LEFT JOIN SinavDonemBaglari d ON d.SinavNo=s.SinavNo WHERE COALESCE(d.DonemAdi,'Genel')=@donem ORDER BY s.SinavNo DESC"
            Using cmd As New SQLiteCommand(sql, con)
                cmd.Parameters.AddWithValue("@donem", period)
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        Dim no As String = Convert.ToString(dr(0)).Trim()
                        ' Mevcut sınav listede gösterilmez; böylece asla işaretlenip silinemez.
                        If no.Length > 0 AndAlso Not String.Equals(no, aktifSinav, StringComparison.OrdinalIgnoreCase) Then
                            Dim description As String = If(dr.IsDBNull(1), String.Empty, Convert.ToString(dr(1))).Trim()
                            sinavlar.Add(no)
                            ' A row reads "number  —  description", or just the number when the
                            ' description is NULL or blank.
                            liste.Items.Add(If(description.Length = 0, no, no & "  —  " & description))
                        End If
                    End While
                End Using
            End Using
        End Using
        ' Written in Turkish; DiliYenile recognises this exact text and can replace it with the
        ' English one.
        If sinavlar.Count = 0 Then durum.Text = "Bu dönemde silinebilecek sınav yok."
    End Sub

    Private Sub ListeIsaretDegisti(sender As Object, e As ItemCheckEventArgs)
        ' The deferred call runs after the check state has been updated, so CheckedItems.Count
        ' reflects the click that raised ItemCheck; IsDisposed covers a form closed in between.
        BeginInvoke(New MethodInvoker(Sub()
                                          If Not IsDisposed Then btnSil.Enabled = liste.CheckedItems.Count > 0
                                      End Sub))
    End Sub

    Private Shared Function Q(name As String) As String
        ' Bu dosyadaki SQL kimlikleri birleştirilmeden önce tek bir yerden çift tırnak içine alınır.
        Return """" & name.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Returns every user table that has a SinavNo column, ordered so that each table comes before
    ''' any table it references. It throws if Sinavlar is not among them, if a table without SinavNo
    ''' references one of them, or if their references form a cycle.
    ''' </summary>
    Private Function SinavTablolari(con As SQLiteConnection) As List(Of String)
        Dim all As New List(Of String)()
        ' Internal sqlite_ tables are left out so they are never inspected or deleted from.
        Using cmd As New SQLiteCommand("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%'", con)
            Using dr = cmd.ExecuteReader()
                While dr.Read()
                    all.Add(Convert.ToString(dr(0)))
                End While
            End Using
        End Using

        ' Sadece curated liste silinmez; gelecekteki SinavNo kayıtları da sınav datası olarak ele alınır.
        Dim examTables As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each t In all
            Using cmd As New SQLiteCommand("PRAGMA table_info(" & Q(t) & ")", con)
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        ' The column match ignores case; leaving the loop after the first hit adds
                        ' each table once.
                        If String.Equals(Convert.ToString(dr("name")), "SinavNo", StringComparison.OrdinalIgnoreCase) Then
                            examTables.Add(t) : Exit While
                        End If
                    End While
                End Using
            End Using
        Next
        If Not examTables.Contains("Sinavlar") Then Throw New InvalidOperationException("Sinavlar tablosu veya SinavNo sütunu bulunamadı.")

        Dim parents As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        For Each t In all
            Dim deps As New List(Of String)()
            Using cmd As New SQLiteCommand("PRAGMA foreign_key_list(" & Q(t) & ")", con)
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        Dim parent As String = Convert.ToString(dr("table"))
                        ' Self-references are ignored for ordering. A table without SinavNo that
                        ' references an exam table cannot be cleaned by exam number, so the whole
                        ' deletion is refused.
                        If examTables.Contains(parent) AndAlso Not String.Equals(t, parent, StringComparison.OrdinalIgnoreCase) Then
                            If Not examTables.Contains(t) Then
                                Throw New InvalidOperationException("Sınavla ilişkili bir tablo güvenli biçimde ayrılamadı: " & t)
                            End If
                            If Not deps.Contains(parent) Then deps.Add(parent)
                        End If
                    End While
                End Using
            End Using
            ' Only exam tables get an entry, so every name left in remaining below has a parents
            ' list to look up.
            If examTables.Contains(t) Then parents(t) = deps
        Next

        ' Çocuk tablolar, başvurdukları tablolardan önce silinecek şekilde sıralanır.
        Dim ordered As New List(Of String)()
        Dim remaining As New HashSet(Of String)(examTables, StringComparer.OrdinalIgnoreCase)
        ' Repeated selection: each pass scans tables in sqlite_master order and takes the first
        ' remaining one that no other remaining table references. If B references A, A is skipped
        ' on the first pass, so B is emitted first, giving [B, A].
        While remaining.Count > 0
            Dim canDelete As String = Nothing
            For Each t In all
                If Not remaining.Contains(t) Then Continue For
                Dim referencedByEligibleParent As Boolean = False
                For Each child In remaining
                    If Not String.Equals(child, t, StringComparison.OrdinalIgnoreCase) AndAlso parents(child).Any(Function(p) String.Equals(p, t, StringComparison.OrdinalIgnoreCase)) Then
                        referencedByEligibleParent = True
                        Exit For
                    End If
                Next
                If Not referencedByEligibleParent Then
                    canDelete = t
                    Exit For
                End If
            Next
            ' Reached when every remaining table is still referenced by another remaining table,
            ' meaning their foreign keys form a cycle.
            If canDelete Is Nothing Then Throw New InvalidOperationException("Sınav tabloları arasında döngüsel ilişki bulundu.")
            ordered.Add(canDelete)
            remaining.Remove(canDelete)
        End While
        Return ordered
    End Function

    Private Sub SecilenleriSil(sender As Object, e As EventArgs)
        ' Seçilen sınav kayıtlarını ilişkili tüm verileriyle birlikte veritabanından kalıcı olarak kaldırır.
        Dim selected As New List(Of String)()
        ' Checked indices are mapped through sinavlar; the bounds check skips any index with no
        ' matching entry.
        For Each i As Integer In liste.CheckedIndices
            If i >= 0 AndAlso i < sinavlar.Count Then
                Dim no As String = sinavlar(i)
                ' Liste zaten aktif sınavı göstermez; ancak eski durumlar/kod yolları için ikinci bir korumadır.
                If no.Length > 0 AndAlso Not String.Equals(no, aktifSinav, StringComparison.OrdinalIgnoreCase) Then selected.Add(no)
            End If
        Next
        If selected.Count = 0 Then Exit Sub
        Dim message As String = selected.Count.ToString() & " sınav ve bunlara bağlı kayıtlar kalıcı olarak silinecek." & Environment.NewLine & Environment.NewLine &
            String.Join(", ", selected) & Environment.NewLine & Environment.NewLine &
            "Bu işlem geri alınamaz. Devam edilsin mi?"
        ' The default button is No, and any result other than Yes cancels without touching the
        ' database.
        If MessageBox.Show(message, D(6, "Delete Exam"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        Try
            ' This connection omits Read Only because it performs the deletes.
            Using con As New SQLiteConnection("Data Source=" & dbFile & ";Version=3;")
                con.Open()
                ' Açık Foreign_keys pragmasıyla; PRAGMA işlemi transaction'lar dışında yapılır.
                Using pragma As New SQLiteCommand("PRAGMA foreign_keys=ON", con)
                    pragma.ExecuteNonQuery()
                End Using
                ' The table order is computed on the same connection before the transaction, so a
                ' schema problem throws before anything is deleted.
                Dim examDeleteOrder = SinavTablolari(con)
                Using tr = con.BeginTransaction()
                    Try
                        For Each t In examDeleteOrder
                            ' One command per table is reused for every selected exam by changing
                            ' only the parameter value, so each table is cleared for all
                            ' selections before the next table is touched.
                            Using cmd As New SQLiteCommand("DELETE FROM " & Q(t) & " WHERE SinavNo=@no", con, tr)
                                Dim p = cmd.Parameters.Add("@no", DbType.String)
                                For Each no In selected
                                    p.Value = no
                                    cmd.ExecuteNonQuery()
                                Next
                            End Using
                        Next
                        tr.Commit()
                    Catch
                        ' Any failing delete undoes the changes in every table. The rethrow
                        ' reaches the outer handler, which reports the error and leaves the list
                        ' as it was.
                        tr.Rollback()
                        Throw
                    End Try
                End Using
            End Using
            ' Yenile reloads from the database and clears the status, so the count message has to
            ' be written after it.
            Yenile() : durum.Text = selected.Count.ToString() & " sınav silindi"
        Catch ex As Exception
            MessageBox.Show("Silme işlemi tamamlanmadı. " & ex.Message, D(6, "Delete Exam"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
