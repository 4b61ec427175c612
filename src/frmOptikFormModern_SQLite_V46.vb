' Builds a maximized WinForms screen for defining five optical answer-sheet layouts and stores
' them in a SQLite file. Each layout has 25 field rows (name, length, extra-info code and a
' "special" flag, of which at most one is set). The constructor fills in-memory defaults, seeds
' the database from them, reads the stored values back over them, then builds the controls and
' loads form 1 into the grid. The demoData matrices and demoNames array are the shared state:
' switching tabs copies the grid back into them, and saving writes all five forms from them.
' Resize and Shown events rescale row heights and fonts.
Option Strict On
Option Explicit On

Imports System.Data.SQLite
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Windows.Forms

Public Class frmOptikFormModern_SQLite_V46

    ''' <summary>
    ''' Optional lookup from a numeric text index to localized text; it may be Nothing, and L
    ''' handles that.
    ''' </summary>
    Private ReadOnly legacyText As Func(Of Integer, String)

    ''' <summary>
    ''' Returns the lookup's text for the index. It falls back when there is no lookup, when the
    ''' lookup throws, or when it returns blank text or the literal "***". For example, L(28,
    ''' "Kaydet") with no lookup yields "Kaydet".
    ''' </summary>
    Private Function L(index As Integer, fallback As String) As String
        If legacyText IsNot Nothing Then
            Try
                Dim result As String = legacyText(index)
                If Not String.IsNullOrWhiteSpace(result) AndAlso result <> "***" Then Return result
            Catch
            End Try
        End If
        Return fallback
    End Function

    Public Sub New(Optional languageLookup As Func(Of Integer, String) = Nothing)
        legacyText = languageLookup
        ' The order below matters. MakeDemoData must fill the arrays before
        ' InitializeAndReadDatabase seeds the database from them and then overwrites them with
        ' stored values. BuildLayout must run before SelectForm, which writes into nameBox and the
        ' grid, and before DiliYenile, which retitles the built labels.
        Text = L(20, "Optik Form Bildirimi")
        StartPosition = FormStartPosition.CenterScreen
        WindowState = FormWindowState.Maximized
        MinimumSize = New Size(1060, 650)
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = C_Light
        DoubleBuffered = True
        MakeDemoData()
        GenelSinavOptikDbV106.Hazirla()
        InitializeAndReadDatabase()
        BuildLayout()
        SelectForm(1)
        DiliYenile()
        ' Both resizing and first showing rerun AdaptLayout, so sizes follow the real client area
        ' once the window is maximized.
        AddHandler Me.Resize, AddressOf AdaptLayout
        AddHandler Shown, AddressOf AdaptLayout
    End Sub

    ''' <summary>
    ''' When True, AdaptLayout keeps the sidebar column at zero width on every resize.
    ''' </summary>
    Private embeddedMode As Boolean = False
    ''' <summary>
    ''' Form Baba panelinin icine eklendiginde sol menu (sidebar) gizlenir.
    ''' </summary>
    Public Sub SetEmbeddedMode(insideBaba As Boolean)
        embeddedMode = insideBaba
        If insideBaba Then
            WindowState = FormWindowState.Normal
            MinimumSize = New Size(0, 0)
        Else
            MinimumSize = New Size(1060, 650)
        End If
        ' Layout members exist only after BuildLayout. If this runs earlier, only the flags
        ' change, and AdaptLayout returns at once.
        If root IsNot Nothing Then
            sidebar.Visible = Not insideBaba
            root.ColumnStyles(0).SizeType = SizeType.Absolute
            ' Only embedding zeroes the width here; leaving embedded mode gets its width back from
            ' the AdaptLayout call below, which recomputes it from the client width.
            If insideBaba Then root.ColumnStyles(0).Width = 0F
        End If
        AdaptLayout(Me, EventArgs.Empty)
    End Sub

    Private ReadOnly oldV45Path As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
       "GenelSinav3", "SQLiteV45Pilot", "optik_form_v45.db")

    Private ReadOnly C_Navy As Color = Color.FromArgb(13, 30, 61)
    Private ReadOnly C_Navy2 As Color = Color.FromArgb(24, 56, 101)
    Private ReadOnly C_Blue As Color = Color.FromArgb(23, 111, 228)
    Private ReadOnly C_Light As Color = Color.FromArgb(238, 245, 254)
    Private ReadOnly C_Ink As Color = Color.FromArgb(27, 51, 86)
    Private ReadOnly C_Muted As Color = Color.FromArgb(102, 123, 153)
    Private ReadOnly C_Border As Color = Color.FromArgb(209, 224, 242)

    ''' <summary>
    ''' Titles of the five forms, indexed by form number minus one. The array contents change when
    ''' the database is read and when RememberCurrent copies the name box.
    ''' </summary>
    Private ReadOnly demoNames() As String = {"Standart Form", "Universite Sinavi", "Kurum Sinavi", "Deneme Sinavi", "Ozel Form"}
    ''' <summary>
    ''' Maps form number 1–5 to a 25x4 string matrix. The columns are field name, length as text,
    ''' extra-info code, and "True"/"False" for the special flag.
    ''' </summary>
    Private ReadOnly demoData As New Dictionary(Of Integer, String(,))
    Private ReadOnly formCards As New List(Of Button)
    ''' <summary>
    ''' One-based number of the form shown in the grid.
    ''' </summary>
    Private selectedForm As Integer = 1
    ''' <summary>
    ''' Set while the grid is filled or cleared by code. It stops SpecialChanged from reacting to
    ''' those writes and stops SelectForm from saving a half-built grid.
    ''' </summary>
    Private loadingForm As Boolean = False
    Private ReadOnly dbPath As String = GenelSinavOptikDbV106.AnaDb

    ''' <summary>
    ''' Header colors used by DrawHeaderGradient and the heading label; BaslikTemasiniYenile
    ''' replaces them.
    ''' </summary>
    Private gradientBase As Color = Color.FromArgb(28, 88, 174)
    Private gradientText As Color = Color.White
    ''' <summary>
    ''' Owned by this form and disposed when replaced or when the form closes.
    ''' </summary>
    Private previewPhoto As Image
    ''' <summary>
    ''' Controls whose font AdaptLayout rescales on resize.
    ''' </summary>
    Private ReadOnly scalable As New List(Of Control)
    ''' <summary>
    ''' Fonts created by AdaptLayout, kept so the previous instance can be disposed once a new one
    ''' is assigned.
    ''' </summary>
    Private ownedNameFont As Font
    Private ownedGridFont As Font

    ''' <summary>Ust baslik temasi degistiginde cagrilir.</summary>
    Public Sub BaslikTemasiniYenile(secilenRenk As Color, secilenYazi As Color)
        If Me.IsDisposed Then Exit Sub
        gradientBase = secilenRenk
        ' The text color is chosen by OkunabilirYaziRengi from both colors, not taken directly
        ' from secilenYazi. Invalidating the header then repaints the gradient.
        gradientText = GenelSinavGradientBaslik.OkunabilirYaziRengi(secilenRenk, secilenYazi)
        If lblHeading IsNot Nothing Then lblHeading.ForeColor = gradientText
        If heroGradient IsNot Nothing AndAlso Not heroGradient.IsDisposed Then heroGradient.Invalidate()
    End Sub

    ''' <summary>Label/button metinlerini aktif dile gore yeniler.</summary>
    Public Sub DiliYenile()
        If Me.IsDisposed Then Exit Sub
        ' English strings are used only when the lookup returns "Correct" (ignoring case) for
        ' index 453. With no lookup the fallback "Doğru" is compared, so Turkish stays in effect.
        Dim en As Boolean = String.Equals(L(453, "Doğru").Trim(), "Correct", StringComparison.OrdinalIgnoreCase)
        Text = L(20, "Optik Form Bildirimi")
        If lblHeading IsNot Nothing Then lblHeading.Text = L(20, "Optik Form Bildirimi")
        If lblFormName IsNot Nothing Then lblFormName.Text = If(en, "FORM NAME", "FORM ADI")
        If lblGridHeading IsNot Nothing Then lblGridHeading.Text = If(en, "▦   FIELD DEFINITIONS / 25", "▦   ALAN TANIMLARI / 25")
        If lblPreviewTitle IsNot Nothing Then lblPreviewTitle.Text = If(en, "◉  FORM PREVIEW", "◉  FORM ÖNİZLEME")
        ' Headers are renamed by position, so this relies on the five columns being in the order
        ' BuildFieldCard adds them.
        If fields IsNot Nothing AndAlso fields.Columns.Count = 5 Then
            fields.Columns(0).HeaderText = If(en, "FIELD", "ALAN")
            fields.Columns(1).HeaderText = If(en, "FIELD NAME", "ALAN ADI")
            fields.Columns(2).HeaderText = If(en, "LENGTH", "UZUNLUK")
            fields.Columns(3).HeaderText = If(en, "EXTRA INFO", "EK TANIM")
            fields.Columns(4).HeaderText = If(en, "SPECIAL", "ÖZEL")
        End If
        If btnSave IsNot Nothing Then btnSave.Text = "▣  " & L(28, "Kaydet")
        If btnClear IsNot Nothing Then btnClear.Text = If(en, "✎  Clear", "✎  Temizle")
        If btnCloseX IsNot Nothing Then btnCloseX.AccessibleName = L(108, "Kapat")
    End Sub

    Private Shared Function NewLabel(textValue As String, size As Single, fore As Color, Optional weight As Boolean = False) As Label
        ' Each call creates a new Font, and the label fills its table cell.
        Dim lbl As New Label With {.Text = textValue, .Dock = DockStyle.Fill, .ForeColor = fore, .BackColor = Color.Transparent, .TextAlign = ContentAlignment.MiddleLeft, .AutoEllipsis = True}
        lbl.Font = New Font("Segoe UI", size, If(weight, FontStyle.Bold, FontStyle.Regular))
        Return lbl
    End Function

    Private Shared Function NewButton(textValue As String, bg As Color, fg As Color) As Button
        Dim b As New Button With {.Text = textValue, .Dock = DockStyle.Fill, .BackColor = bg, .ForeColor = fg, .FlatStyle = FlatStyle.Flat, .Cursor = Cursors.Hand, .Margin = New Padding(5), .UseVisualStyleBackColor = False}
        b.FlatAppearance.BorderSize = 0
        b.Font = New Font("Segoe UI", 11, FontStyle.Bold)
        Return b
    End Function

    Private Shared Function MakeTable(cols As Integer, rows As Integer) As TableLayoutPanel
        ' Callers add their own column and row styles after this returns.
        Dim t As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = cols, .RowCount = rows, .Margin = New Padding(0), .Padding = New Padding(0), .BackColor = Color.Transparent}
        Return t
    End Function

    Private Function WhiteCard() As Panel
        ' White padded panel that paints a one-pixel border. The rectangle is one pixel short of
        ' Width and Height so the right and bottom lines fall inside the client area.
        Dim p As New Panel With {.Dock = DockStyle.Fill, .BackColor = Color.White, .Margin = New Padding(7), .Padding = New Padding(12)}
        AddHandler p.Paint, Sub(s, e)
                                Dim r = New Rectangle(0, 0, p.Width - 1, p.Height - 1)
                                Using pen As New Pen(C_Border)
                                    e.Graphics.DrawRectangle(pen, r)
                                End Using
                            End Sub
        Return p
    End Function

    ''' <summary>
    ''' Builds five blank matrices (empty name, length "0", extra "0", special "False") and then
    ''' gives form 2 sample content. The first eleven rows get names and lengths, for example row 0
    ''' becomes "Ogrenci No" with length "16".
    ''' </summary>
    Private Sub MakeDemoData()
        For i = 1 To 5
            Dim m(24, 3) As String
            For r = 0 To 24
                m(r, 0) = "" : m(r, 1) = "0" : m(r, 2) = "0" : m(r, 3) = "False"
            Next
            demoData.Add(i, m)
        Next
        Dim v = demoData(2)
        Dim names() As String = {"Ogrenci No", "Ad Soyad", "Fakulte Kodu", "Ana Bilim Dali", "Sinif", "Kitapcik", "Ders 1", "Ders 2", "Ders 3", "TC No", "QR Kod"}
        Dim lens() As String = {"16", "24", "3", "1", "2", "1", "50", "50", "50", "11", "60"}
        ' The loop is bounded by names, so lens must have at least as many entries.
        For i = 0 To names.Length - 1 : v(i, 0) = names(i) : v(i, 1) = lens(i) : Next
        ' Index 6 is field 07. This matches the OzelAlanNo of 7 that InitializeAndReadDatabase
        ' seeds for form 2.
        v(6, 3) = "True"
    End Sub

    Private Sub BuildLayout()
        ' Two columns (sidebar, content) and two rows. Row 0 has height 0 and AdaptLayout keeps it
        ' there, so everything lives in row 1.
        root = MakeTable(2, 2)
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 236))
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 0))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Controls.Add(root)
        BuildSidebar()
        BuildCenter()
    End Sub

    Private Sub BuildSidebar()
        ' Eleven rows: a title, eight menu buttons, a filler and an 86-pixel bottom row.
        ' AdaptLayout resizes rows 0, 1–8 and 10 by these positions.
        sidebar = MakeTable(1, 11)
        sidebar.BackColor = C_Navy2
        sidebar.Padding = New Padding(11, 13, 11, 12)
        sidebar.RowStyles.Add(New RowStyle(SizeType.Absolute, 57))
        For i = 1 To 8 : sidebar.RowStyles.Add(New RowStyle(SizeType.Absolute, 49)) : Next
        sidebar.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        sidebar.RowStyles.Add(New RowStyle(SizeType.Absolute, 86))

        Dim lbl = NewLabel("MENU", 10, Color.FromArgb(157, 196, 235), True)
        sidebar.Controls.Add(lbl, 0, 0)
        Dim names() As String = {"⌂   Ana Sayfa", "▤   Sınav İşlemleri", "▦   Optik Okuma", "▣   " & L(20, "Optik Form Tanımı"), "◫   Sınav Tanımları", "▥   Raporlar", "▤   Veri İşlemleri", "⚙   Sistem Ayarları"}
        For i = 0 To names.Length - 1
            ' A per-iteration copy, so each click handler keeps its own index rather than the loop
            ' variable.
            Dim ix As Integer = i
            ' Entry 3 is highlighted as the current screen. Clicking any other entry only shows a
            ' message box.
            Dim b = NewButton(names(i), If(i = 3, C_Blue, C_Navy2), Color.White)
            b.TextAlign = ContentAlignment.MiddleLeft
            b.Font = New Font("Segoe UI", 10, If(i = 3, FontStyle.Bold, FontStyle.Regular))
            b.Margin = New Padding(0, 3, 0, 3)
            AddHandler b.Click, Sub(s, e) If ix <> 3 Then MessageBox.Show("Bu menu sadece tasarim gostergesidir.", "Showcase")
            sidebar.Controls.Add(b, 0, i + 1)
            scalable.Add(b)
        Next

        root.Controls.Add(sidebar, 0, 1)
    End Sub

    Private Sub BuildCenter()
        ' Five rows: header, form tabs, name, body and bottom bar. AdaptLayout sets rows 0, 1, 2
        ' and 4 by index, and row 3 takes the rest.
        center = MakeTable(1, 5)
        center.BackColor = C_Light
        center.Padding = New Padding(11, 9, 12, 10)
        center.RowStyles.Add(New RowStyle(SizeType.Absolute, 106))
        center.RowStyles.Add(New RowStyle(SizeType.Absolute, 100))
        center.RowStyles.Add(New RowStyle(SizeType.Absolute, 70))
        center.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        center.RowStyles.Add(New RowStyle(SizeType.Absolute, 76))
        root.Controls.Add(center, 1, 1)

        ' Header card (gradient panel with heading)
        Dim headerCard As New Panel With {.Dock = DockStyle.Fill, .Margin = New Padding(7), .Padding = New Padding(15, 4, 10, 4)}
        ' Kept so DrawHeaderGradient can size the gradient and BaslikTemasiniYenile can invalidate
        ' it.
        heroGradient = headerCard
        AddHandler headerCard.Paint, AddressOf DrawHeaderGradient
        Dim titleLayout As TableLayoutPanel = MakeTable(2, 1)
        titleLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        ' The fixed 40-pixel column holds the close button; the heading takes the remaining width.
        titleLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 40F))
        titleLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        lblHeading = NewLabel(L(20, "OPTİK FORM TANIMI"), 23, gradientText, True)
        titleLayout.Controls.Add(lblHeading, 0, 0)
        ' X kapatma dugmesi (acik tema renkleri)
        btnCloseX = New Button With {
            .Name = "btnKapatX", .Text = "×", .Size = New Size(40, 40), .Dock = DockStyle.None,
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .Margin = New Padding(0), .Padding = New Padding(0),
            .FlatStyle = FlatStyle.Flat,
            .BackColor = Color.FromArgb(230, 235, 242), .ForeColor = Color.FromArgb(50, 61, 77),
            .Font = New Font("Segoe UI", 18.0F), .TextAlign = ContentAlignment.MiddleCenter,
            .UseVisualStyleBackColor = False}
        btnCloseX.FlatAppearance.BorderSize = 1 : btnCloseX.FlatAppearance.BorderColor = Color.FromArgb(210, 218, 228)
        AddHandler btnCloseX.MouseEnter, Sub(a, b)
                                             ' These checks skip mouse events that arrive while
                                             ' the button is being torn down.
                                             If btnCloseX.IsDisposed OrElse btnCloseX.Disposing Then Return
                                             btnCloseX.BackColor = Color.FromArgb(255, 225, 225)
                                         End Sub
        AddHandler btnCloseX.MouseLeave, Sub(a, b)
                                             If btnCloseX.IsDisposed OrElse btnCloseX.Disposing Then Return
                                             btnCloseX.BackColor = Color.FromArgb(230, 235, 242)
                                         End Sub
        AddHandler btnCloseX.MouseDown, Sub(a, b)
                                            If btnCloseX.IsDisposed OrElse btnCloseX.Disposing Then Return
                                            btnCloseX.BackColor = Color.FromArgb(255, 202, 202)
                                        End Sub
        AddHandler btnCloseX.MouseUp, Sub(a, b)
                                          If btnCloseX.IsDisposed OrElse btnCloseX.Disposing Then Return
                                          ' On release, the hover color returns only if the
                                          ' pointer is still over the button; otherwise it goes
                                          ' back to the idle color.
                                          btnCloseX.BackColor = If(btnCloseX.ClientRectangle.Contains(b.Location), Color.FromArgb(255, 225, 225), Color.FromArgb(230, 235, 242))
                                      End Sub
        AddHandler btnCloseX.Click, Sub(a, b) Me.Close()
        titleLayout.Controls.Add(btnCloseX, 1, 0)
        headerCard.Controls.Add(titleLayout)
        center.Controls.Add(headerCard, 0, 0)
        scalable.Add(lblHeading)

        ' Form tabs card
        Dim tabsCard = WhiteCard() : tabsCard.Padding = New Padding(9)
        ' Five equal 20% columns, one button per form. Each click passes the one-based form number
        ' to SelectForm.
        tabs = MakeTable(5, 1)
        For i = 0 To 4
            Dim ix As Integer = i
            tabs.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20))
            ' This is the first caption only; RefreshCardTitles rewrites it from demoNames after
            ' loads and saves.
            Dim b = NewButton("FORM " & (ix + 1).ToString() & Environment.NewLine & demoNames(ix), Color.FromArgb(222, 234, 250), C_Ink)
            b.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
            b.Margin = New Padding(5)
            AddHandler b.Click, Sub() SelectForm(ix + 1)
            formCards.Add(b) : tabs.Controls.Add(b, i, 0) : scalable.Add(b)
        Next
        tabsCard.Controls.Add(tabs)
        center.Controls.Add(tabsCard, 0, 1)

        ' Form name card (WinForms Label + TextBox)
        Dim nameCard = WhiteCard()
        nameCard.Padding = New Padding(12, 6, 12, 6)
        Dim nameLayout As TableLayoutPanel = MakeTable(2, 1)
        ' A fixed 112-pixel label column, with the text box taking the remaining width.
        nameLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 112))
        nameLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        nameLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        lblFormName = NewLabel("FORM ADI", 11, C_Ink, True)
        ' Anchored left and right but not docked, so the single-line box stretches across its cell
        ' while staying vertically centered in the row.
        nameBox = New TextBox With {.Dock = DockStyle.None, .Anchor = AnchorStyles.Left Or AnchorStyles.Right, .Margin = New Padding(4, 0, 4, 0), .BorderStyle = BorderStyle.FixedSingle, .AutoSize = True}
        nameLayout.Controls.Add(lblFormName, 0, 0)
        nameLayout.Controls.Add(nameBox, 1, 0)
        nameCard.Controls.Add(nameLayout)
        center.Controls.Add(nameCard, 0, 2)
        scalable.Add(lblFormName)

        body = MakeTable(2, 1)
        ' This 75/25 split lasts only until AdaptLayout replaces it with 76/24 or 74/26.
        body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 75))
        body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25))
        BuildFieldCard()
        BuildInfoCard()
        center.Controls.Add(body, 0, 3)

        ' Bottom bar
        Dim bar = WhiteCard() : bar.Padding = New Padding(11, 8, 10, 8)
        Dim barLayout As TableLayoutPanel = MakeTable(3, 1)
        barLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' Two 145-pixel button columns; the status label fills the rest.
        barLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 145))
        barLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 145))
        btnSave = NewButton("▣  " & L(28, "KAYDET"), C_Blue, Color.White)
        btnClear = NewButton("✎  Temizle", C_Navy2, Color.White)
        AddHandler btnSave.Click, AddressOf SaveToDatabase
        AddHandler btnClear.Click, AddressOf ClearDemo
        lblSaveStatus = New Label With {.Dock = DockStyle.Fill, .Text = String.Empty, .ForeColor = Color.FromArgb(30, 120, 75), .Font = New Font("Segoe UI", 12.0F, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft, .AutoEllipsis = True}
        barLayout.Controls.Add(lblSaveStatus, 0, 0)
        barLayout.Controls.Add(btnSave, 1, 0)
        barLayout.Controls.Add(btnClear, 2, 0)
        bar.Controls.Add(barLayout)
        center.Controls.Add(bar, 0, 4)
        scalable.Add(btnSave) : scalable.Add(btnClear)
    End Sub

    Private Sub BuildFieldCard()
        Dim card = WhiteCard()
        Dim layout = MakeTable(1, 2)
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 51))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        lblGridHeading = NewLabel("▦   ALAN TANIMLARI / 25", 14, C_Ink, True)
        layout.Controls.Add(lblGridHeading, 0, 0)

        ' Rows are fixed at 25: the user cannot add, delete or resize them, and the selection is a
        ' single cell.
        fields = New DataGridView With {.Dock = DockStyle.Fill, .BackgroundColor = Color.White, .BorderStyle = BorderStyle.None, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False, .RowHeadersVisible = False, .MultiSelect = False, .SelectionMode = DataGridViewSelectionMode.CellSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing, .EnableHeadersVisualStyles = False, .GridColor = C_Border}
        fields.ColumnHeadersDefaultCellStyle.BackColor = C_Navy2
        fields.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        fields.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        fields.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 10.5F, FontStyle.Bold)
        fields.DefaultCellStyle.ForeColor = C_Ink
        fields.DefaultCellStyle.BackColor = Color.White
        fields.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(235, 244, 253)
        fields.DefaultCellStyle.SelectionBackColor = Color.FromArgb(200, 226, 255)
        fields.DefaultCellStyle.SelectionForeColor = C_Ink
        ' The column order No, AlanAdi, Uzunluk, EkTanim, Ozel matters. RememberCurrent reads
        ' cells 1–4 by index, SpecialChanged checks column 4, and DiliYenile renames headers by
        ' index.
        Dim no As New DataGridViewTextBoxColumn With {.Name = "No", .HeaderText = "ALAN", .ReadOnly = True, .FillWeight = 12}
        ' ALAN ADI duzenlenebilir combo kutusu
        Dim cAd As New DataGridViewComboBoxColumn With {.Name = "AlanAdi", .HeaderText = "ALAN ADI", .FillWeight = 34, .DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton, .FlatStyle = FlatStyle.Flat}
        With cAd.Items
            ' The empty item comes first, followed by distinct non-blank localized texts for
            ' indices 209–264. With no lookup, only the empty item exists until EnsureComboItem
            ' adds stored or typed names.
            .Add("")
            For iAlan As Integer = 209 To 264
                Dim stAlanc As String = L(iAlan, "")
                If Not String.IsNullOrWhiteSpace(stAlanc) AndAlso Not .Contains(stAlanc) Then
                    .Add(stAlanc)
                End If
            Next
        End With
        Dim len As New DataGridViewTextBoxColumn With {.Name = "Uzunluk", .HeaderText = "UZUNLUK", .FillWeight = 15}
        ' EK TANIM combo kutusu
        Dim cEk As New DataGridViewComboBoxColumn With {.Name = "EkTanim", .HeaderText = "EK TANIM", .FillWeight = 27, .DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton, .FlatStyle = FlatStyle.Flat}
        ' Extra-info codes 0–5 are stored as strings. Stored values outside this list are added by
        ' SelectForm through EnsureComboItem.
        cEk.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Dim id As New DataGridViewCheckBoxColumn With {.Name = "Ozel", .HeaderText = "OZEL", .FillWeight = 12}
        fields.Columns.AddRange(New DataGridViewColumn() {no, cAd, len, cEk, id})
        ' Commits at once, so a checkbox click raises CellValueChanged immediately instead of when
        ' the cell loses focus.
        AddHandler fields.CurrentCellDirtyStateChanged, Sub() If fields.IsCurrentCellDirty Then fields.CommitEdit(DataGridViewDataErrorContexts.Commit)
        AddHandler fields.EditingControlShowing, AddressOf AlanAdiEditorAcildi
        AddHandler fields.CellValidating, AddressOf AlanAdiDogrula
        AddHandler fields.CellValueChanged, AddressOf SpecialChanged
        ' Grid data errors, such as a combo value not in its list, are not thrown.
        AddHandler fields.DataError, Sub(s, e) e.ThrowException = False

        layout.Controls.Add(fields, 0, 1)
        card.Controls.Add(layout)
        body.Controls.Add(card, 0, 0)
        scalable.Add(lblGridHeading)
    End Sub

    Private Sub BuildInfoCard()
        Dim card = WhiteCard()
        Dim layout = MakeTable(1, 2)
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 47))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        lblPreviewTitle = NewLabel("◉  FORM ONIZLEME", 12.5F, C_Navy2, True)
        layout.Controls.Add(lblPreviewTitle, 0, 0)

        preview = New Panel With {.Dock = DockStyle.Fill, .BackColor = Color.FromArgb(247, 250, 255)}
        AddHandler preview.Paint, AddressOf DrawOpticalPreview
        layout.Controls.Add(preview, 0, 1)

        card.Controls.Add(layout)
        body.Controls.Add(card, 1, 0)
        scalable.Add(lblPreviewTitle)
    End Sub

    ''' <summary>Secilen fotografi optik form onizlemesinde gosterir.</summary>
    Public Sub LoadPreviewImage(imagePath As String)
        ' Copies the loaded image into a new Bitmap, so the file is released once the original is
        ' disposed. A blank path clears the photo, and the drawn sample sheet returns. If
        ' Image.FromFile throws, the exception reaches the caller and the current photo stays.
        Dim newImage As Image = Nothing
        If Not String.IsNullOrWhiteSpace(imagePath) Then
            Using original As Image = Image.FromFile(imagePath)
                newImage = New Bitmap(original)
            End Using
        End If

        ' The field is switched to the new image before the old one is disposed, so a repaint
        ' never reaches a disposed image.
        Dim oldImage = previewPhoto
        previewPhoto = newImage
        If oldImage IsNot Nothing Then oldImage.Dispose()
        If preview IsNot Nothing Then preview.Invalidate()
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        If previewPhoto IsNot Nothing Then
            previewPhoto.Dispose()
            previewPhoto = Nothing
        End If
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>
    ''' Draws either the loaded photo, scaled to fit, or a sample sheet with a title and a grid of
    ''' bubbles.
    ''' </summary>
    Private Sub DrawOpticalPreview(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim w = preview.ClientSize.Width
        Dim h = preview.ClientSize.Height
        ' Nothing is drawn below 60 pixels in either direction.
        If w < 60 OrElse h < 60 Then Return
        If previewPhoto IsNot Nothing Then
            ' Keeps the aspect ratio inside an 8-pixel margin. For example, a 200x300 panel and an
            ' 800x600 photo give min(184/800, 284/600) = 0.23, so the photo is drawn at 184x138
            ' with its corner at (8, 81).
            Dim photoScale = Math.Min(CSng(w - 16) / previewPhoto.Width, CSng(h - 16) / previewPhoto.Height)
            Dim drawW = Math.Max(1, CInt(previewPhoto.Width * photoScale))
            Dim drawH = Math.Max(1, CInt(previewPhoto.Height * photoScale))
            Dim target As New Rectangle((w - drawW) \ 2, (h - drawH) \ 2, drawW, drawH)
            e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
            e.Graphics.DrawImage(previewPhoto, target)
            Return
        End If

        ' The paper covers 74% of the width and 90% of the height, offset by 13% and 5%.
        Dim paper As New Rectangle(CInt(w * 0.13), CInt(h * 0.05), CInt(w * 0.74), CInt(h * 0.9))
        Using brush As New SolidBrush(Color.White) : g.FillRectangle(brush, paper) : End Using
        Using pen As New Pen(C_Border, 2) : g.DrawRectangle(pen, paper) : End Using
        ' The title font scales with width, for example 250 pixels gives 10 points, and never goes
        ' below 6.
        Using f As New Font("Segoe UI", Math.Max(6, w / 25.0F), FontStyle.Bold), b As New SolidBrush(C_Navy2)
            g.DrawString("GENEL SINAV", f, b, paper.Left + 8, paper.Top + 10)
        End Using

        ' The bubble diameter is the width divided by 32, clamped to 3–11, so a 200-pixel panel
        ' gives 6.25.
        Dim bubbleSize = CSng(Math.Min(11, Math.Max(3, w / 32)))
        Using bubble = New Pen(Color.FromArgb(230, 151, 183), 1)
            ' A 5x13 grid of circles, spaced size+5 across and size+6 down. A circle is skipped if
            ' it would cross the paper's right edge (5-pixel margin) or bottom edge (10-pixel
            ' margin).
            For c = 0 To 4
                For r = 0 To 12
                    Dim x = paper.Left + 10 + c * (bubbleSize + 5)
                    Dim y = paper.Top + 48 + r * (bubbleSize + 6)
                    If x + bubbleSize < paper.Right - 5 AndAlso y + bubbleSize < paper.Bottom - 10 Then g.DrawEllipse(bubble, x, y, bubbleSize, bubbleSize)
                Next
            Next
        End Using

    End Sub

    Private Sub SelectForm(index As Integer)
        ' Saves the grid into the outgoing form's matrix first. This is skipped while loading and
        ' when the grid lacks 25 rows, as on the first call from the constructor, when the grid is
        ' still empty.
        If Not loadingForm AndAlso fields IsNot Nothing AndAlso fields.Rows.Count = 25 Then RememberCurrent()
        ' loadingForm stays True while rows are added, so SpecialChanged ignores the checkbox
        ' values being filled in.
        selectedForm = index : loadingForm = True
        nameBox.Text = demoNames(index - 1)
        For i = 0 To formCards.Count - 1
            formCards(i).BackColor = If(i + 1 = selectedForm, C_Blue, Color.FromArgb(222, 234, 250))
            formCards(i).ForeColor = If(i + 1 = selectedForm, Color.White, C_Ink)
        Next
        fields.Rows.Clear()
        Dim m = demoData(index)
        For r = 0 To 24
            ' Stored values are added to the combo lists before the row is added, so the combo
            ' cells can show them.
            EnsureComboItem(CType(fields.Columns("AlanAdi"), DataGridViewComboBoxColumn), m(r, 0))
            EnsureComboItem(CType(fields.Columns("EkTanim"), DataGridViewComboBoxColumn), m(r, 2))
            ' Row numbers are two digits, "01" to "25". Boolean.Parse works because the special
            ' column is only ever written as "True" or "False".
            fields.Rows.Add((r + 1).ToString("00"), m(r, 0), m(r, 1), m(r, 2), Boolean.Parse(m(r, 3)))
        Next
        RefreshCardTitles() : UpdateSpecialLabel() : loadingForm = False
    End Sub

    Private Sub RememberCurrent()
        ' Ends any open cell edit first, so the value being typed is included in the copy.
        fields.EndEdit()
        Dim m = demoData(selectedForm)
        ' Grid columns 1–3 map to matrix columns 0–2, because grid column 0 holds only the row
        ' number. Empty cells become "".
        For r = 0 To Math.Min(24, fields.Rows.Count - 1)
            For c = 1 To 3
                Dim v = fields.Rows(r).Cells(c).Value
                m(r, c - 1) = If(v Is Nothing, "", Convert.ToString(v))
            Next
            Dim sp = fields.Rows(r).Cells(4).Value
            ' The checkbox value is normalized to the same "True"/"False" text that SelectForm
            ' parses.
            m(r, 3) = If(sp IsNot Nothing AndAlso Convert.ToBoolean(sp), "True", "False")
        Next
        ' The name box text becomes the form title, shown on its tab after RefreshCardTitles.
        demoNames(selectedForm - 1) = nameBox.Text
    End Sub

    ''' <summary>Grid editorundaki ALAN ADI combo kutusunu duzenlenebilir hale getirir; AutoComplete ile liste ogelerini onerir.</summary>
    Private Sub AlanAdiEditorAcildi(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
        ' Applies only to the AlanAdi column. The DropDown style lets the user type free text, and
        ' list items are offered as suggestions while typing.
        If fields.CurrentCell Is Nothing OrElse fields.CurrentCell.OwningColumn.Name <> "AlanAdi" Then Return
        Dim cb As ComboBox = TryCast(e.Control, ComboBox)
        If cb Is Nothing Then Return
        cb.DropDownStyle = ComboBoxStyle.DropDown
        cb.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cb.AutoCompleteSource = AutoCompleteSource.ListItems
        ' Matches the grid font, which AdaptLayout changes on resize.
        cb.Font = fields.Font
    End Sub

    ''' <summary>Elle yazilan yeni ALAN ADI degerlerini combo kutusuna ekler.</summary>
    Private Sub AlanAdiDogrula(sender As Object, e As DataGridViewCellValidatingEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        If fields.Columns(e.ColumnIndex).Name <> "AlanAdi" Then Return
        ' Runs before the cell value is committed. The typed text is trimmed and added to the
        ' column's items, so the combo cell can hold a name that was not in the list. An empty
        ' entry is already present.
        Dim yeni = If(e.FormattedValue Is Nothing, "", Convert.ToString(e.FormattedValue)).Trim()
        Dim cc As DataGridViewComboBoxColumn = CType(fields.Columns("AlanAdi"), DataGridViewComboBoxColumn)
        EnsureComboItem(cc, yeni)
    End Sub
    Private Sub SpecialChanged(sender As Object, e As DataGridViewCellEventArgs)
        ' Changes made by code while loadingForm is set, including the clearing below, are ignored
        ' here.
        If loadingForm OrElse e.RowIndex < 0 Then Return
        ' Keeps at most one row special: when a row is checked, every other row is cleared.
        ' Unchecking a row clears nothing else.
        If e.ColumnIndex = 4 Then
            If fields.Rows(e.RowIndex).Cells(4).Value IsNot Nothing AndAlso Convert.ToBoolean(fields.Rows(e.RowIndex).Cells(4).Value) Then
                loadingForm = True
                For i = 0 To fields.Rows.Count - 1
                    If i <> e.RowIndex Then fields.Rows(i).Cells(4).Value = False
                Next
                loadingForm = False
            End If
            UpdateSpecialLabel()
        End If
    End Sub

    Private Sub UpdateSpecialLabel()
        ' Scans for checked special rows (the last one found wins), then repaints the preview
        ' panel.
        Dim idx As Integer = 0
        For i = 0 To fields.Rows.Count - 1
            Dim v = fields.Rows(i).Cells(4).Value
            If v IsNot Nothing AndAlso Convert.ToBoolean(v) Then idx = i + 1
        Next
        If preview IsNot Nothing Then preview.Invalidate()
    End Sub

    Private Shared Sub EnsureComboItem(c As DataGridViewComboBoxColumn, value As String)
        ' Nothing is ignored and duplicates are not added, so repeated loads do not grow the list.
        If value Is Nothing Then Return
        If Not c.Items.Contains(value) Then c.Items.Add(value)
    End Sub
    Private Sub RefreshCardTitles()
        ' Rebuilds each tab caption from its number and the current title in demoNames.
        For i = 0 To formCards.Count - 1 : formCards(i).Text = "FORM " & (i + 1).ToString() & Environment.NewLine & demoNames(i) : Next
    End Sub

    Private Shared Sub ExecuteSql(cn As SQLiteConnection, sql As String)
        Using cmd As New SQLiteCommand(sql, cn) : cmd.ExecuteNonQuery() : End Using
    End Sub

    Private Sub InitializeAndReadDatabase()
        ' Creates the folder holding the database file if it is not already there.
        Directory.CreateDirectory(Path.GetDirectoryName(dbPath))
        Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
            cn.Open()
            ' The foreign-key setting applies per connection, so it is repeated on every
            ' connection opened here.
            ExecuteSql(cn, "PRAGMA foreign_keys=ON;")
            ' Forms are keyed by the text codes "1" to "5". OzelAlanNo is the special field's
            ' number, and 0 means none. Fields are keyed by form code plus field number 1–25.
            ExecuteSql(cn, "CREATE TABLE IF NOT EXISTS OptikFormlar (FormKodu TEXT PRIMARY KEY NOT NULL, FormAdi TEXT NOT NULL, OzelAlanNo INTEGER NOT NULL DEFAULT 0 CHECK(OzelAlanNo BETWEEN 0 AND 25));")
            ExecuteSql(cn, "CREATE TABLE IF NOT EXISTS OptikFormAlanlari (FormKodu TEXT NOT NULL, AlanNo INTEGER NOT NULL CHECK(AlanNo BETWEEN 1 AND 25), AlanAdi TEXT NOT NULL, AlanUzunlugu INTEGER NOT NULL, EkTanim TEXT NOT NULL DEFAULT '0', PRIMARY KEY(FormKodu,AlanNo), FOREIGN KEY(FormKodu) REFERENCES OptikFormlar(FormKodu));")
            ' Seeds every form and field with INSERT OR IGNORE in one transaction, so rows already
            ' stored keep their values and only missing rows get defaults.
            Using tr = cn.BeginTransaction()
                Using cmd As New SQLiteCommand("INSERT OR IGNORE INTO OptikFormlar(FormKodu,FormAdi,OzelAlanNo) VALUES(@k,@a,@o)", cn, tr)
                    cmd.Parameters.Add("@k", DbType.String) : cmd.Parameters.Add("@a", DbType.String) : cmd.Parameters.Add("@o", DbType.Int32)
                    For i = 1 To 5
                        ' Form 2 is seeded with special field 7, matching the flag MakeDemoData
                        ' sets.
                        cmd.Parameters("@k").Value = i.ToString() : cmd.Parameters("@a").Value = demoNames(i - 1) : cmd.Parameters("@o").Value = If(i = 2, 7, 0)
                        cmd.ExecuteNonQuery()
                    Next
                End Using
                Using cmd As New SQLiteCommand("INSERT OR IGNORE INTO OptikFormAlanlari(FormKodu,AlanNo,AlanAdi,AlanUzunlugu,EkTanim) VALUES(@k,@n,@a,@u,@e)", cn, tr)
                    cmd.Parameters.Add("@k", DbType.String) : cmd.Parameters.Add("@n", DbType.Int32) : cmd.Parameters.Add("@a", DbType.String) : cmd.Parameters.Add("@u", DbType.Int32) : cmd.Parameters.Add("@e", DbType.String)
                    For f = 1 To 5
                        Dim m = demoData(f)
                        For r = 1 To 25
                            cmd.Parameters("@k").Value = f.ToString() : cmd.Parameters("@n").Value = r
                            cmd.Parameters("@a").Value = m(r - 1, 0) : cmd.Parameters("@u").Value = Integer.Parse(m(r - 1, 1)) : cmd.Parameters("@e").Value = m(r - 1, 2)
                            cmd.ExecuteNonQuery()
                        Next
                    Next
                End Using
                tr.Commit()
            End Using
            ' Reading back overwrites the in-memory defaults. Codes are parsed as integers, and
            ' any form outside 1–5 is ignored.
            Using cmd As New SQLiteCommand("SELECT FormKodu,FormAdi,OzelAlanNo FROM OptikFormlar ORDER BY FormKodu", cn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim f = Integer.Parse(r.GetString(0))
                        If f >= 1 AndAlso f <= 5 Then
                            demoNames(f - 1) = r.GetString(1)
                            Dim m = demoData(f)
                            ' Rebuilds the flags from OzelAlanNo: only that row is "True". For
                            ' example, 7 sets m(6,3), and 0 leaves all 25 rows "False".
                            For i = 0 To 24 : m(i, 3) = If(i + 1 = r.GetInt32(2), "True", "False") : Next
                        End If
                    End While
                End Using
            End Using
            Using cmd As New SQLiteCommand("SELECT FormKodu,AlanNo,AlanAdi,AlanUzunlugu,EkTanim FROM OptikFormAlanlari ORDER BY FormKodu,AlanNo", cn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim f = Integer.Parse(r.GetString(0))
                        Dim n = r.GetInt32(1)
                        ' Field rows with a form or field number outside the grid's range are
                        ' skipped.
                        If f >= 1 AndAlso f <= 5 AndAlso n >= 1 AndAlso n <= 25 Then
                            Dim m = demoData(f)
                            m(n - 1, 0) = r.GetString(2) : m(n - 1, 1) = r.GetInt32(3).ToString() : m(n - 1, 2) = r.GetString(4)
                        End If
                    End While
                End Using
            End Using
        End Using
    End Sub

    Private Sub SaveToDatabase(sender As Object, e As EventArgs)
        Try
            If lblSaveStatus IsNot Nothing Then lblSaveStatus.Text = String.Empty
            ' Pulls the grid into the current form's matrix. All five forms are then checked
            ' before any connection opens, so an invalid length aborts the save with nothing
            ' written.
            RememberCurrent()
            For f = 1 To 5
                Dim m = demoData(f)
                For r = 0 To 24
                    Dim len As Integer
                    ' A length must parse as an integer from -2 to 5000. For example, "abc" and
                    ' "6000" are rejected, while "-1" is accepted.
                    If Not Integer.TryParse(m(r, 1), len) OrElse len < -2 OrElse len > 5000 Then
                        MessageBox.Show("Form " & f.ToString() & ", alan " & (r + 1).ToString() & ": uzunluk gecersiz. (-2 .. 5000)", "Veri kontrolu", MessageBoxButtons.OK, MessageBoxIcon.Warning) : Return
                    End If
                Next
            Next
            Using cn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
                cn.Open() : ExecuteSql(cn, "PRAGMA foreign_keys=ON;")
                Using tr = cn.BeginTransaction()
                    ' The UPDATE changes title and special number only; its rows exist because
                    ' startup seeded forms 1–5.
                    Using c1 As New SQLiteCommand("UPDATE OptikFormlar SET FormAdi=@a,OzelAlanNo=@o WHERE FormKodu=@k", cn, tr)
                        c1.Parameters.Add("@k", DbType.String) : c1.Parameters.Add("@a", DbType.String) : c1.Parameters.Add("@o", DbType.Int32)
                        ' The upsert inserts any missing field row and otherwise overwrites its
                        ' name, length and extra-info code.
                        Using c2 As New SQLiteCommand("INSERT INTO OptikFormAlanlari(FormKodu,AlanNo,AlanAdi,AlanUzunlugu,EkTanim) VALUES(@k,@n,@a,@u,@e) ON CONFLICT(FormKodu,AlanNo) DO UPDATE SET AlanAdi=excluded.AlanAdi,AlanUzunlugu=excluded.AlanUzunlugu,EkTanim=excluded.EkTanim", cn, tr)
                            c2.Parameters.Add("@k", DbType.String) : c2.Parameters.Add("@n", DbType.Int32) : c2.Parameters.Add("@a", DbType.String) : c2.Parameters.Add("@u", DbType.Int32) : c2.Parameters.Add("@e", DbType.String)
                            For f2 = 1 To 5
                                Dim m = demoData(f2)
                                Dim sp = 0
                                ' The last "True" row gives the special number; with none, 0 is
                                ' stored, which the CHECK range allows.
                                For i = 0 To 24 : If m(i, 3) = "True" Then sp = i + 1
                                Next
                                c1.Parameters("@k").Value = f2.ToString() : c1.Parameters("@a").Value = demoNames(f2 - 1) : c1.Parameters("@o").Value = sp : c1.ExecuteNonQuery()
                                For r2 = 1 To 25
                                    c2.Parameters("@k").Value = f2.ToString() : c2.Parameters("@n").Value = r2 : c2.Parameters("@a").Value = m(r2 - 1, 0) : c2.Parameters("@u").Value = Integer.Parse(m(r2 - 1, 1)) : c2.Parameters("@e").Value = m(r2 - 1, 2) : c2.ExecuteNonQuery()
                                Next
                            Next
                        End Using
                    End Using
                    ' The commit is reached only if every statement succeeds. If any statement
                    ' throws, the transaction is disposed without a commit, and the catch shows
                    ' the full exception text.
                    tr.Commit()
                End Using
            End Using
            ' Tabs are refreshed so titles typed into the name box appear on them.
            RefreshCardTitles()
            If lblSaveStatus IsNot Nothing Then lblSaveStatus.Text = "✓ Kaydedildi"
        Catch ex As Exception
            MessageBox.Show(ex.ToString(), L(20, "Optik Form Bildirimi"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ClearDemo(sender As Object, e As EventArgs)
        ' Only the grid is cleared. The selected form's matrix takes the blank rows when
        ' RememberCurrent next runs, on a tab switch or a save.
        If MessageBox.Show("Secili formun ekrandaki alanlarini temizleyelim mi?", "Showcase", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        ' loadingForm suppresses SpecialChanged while the 25 blank rows are added.
        loadingForm = True : fields.Rows.Clear()
        For i = 1 To 25 : fields.Rows.Add(i.ToString("00"), "", "0", "0", False) : Next
        loadingForm = False : UpdateSpecialLabel()
    End Sub

    Private Sub AdaptLayout(sender As Object, e As EventArgs)
        If root Is Nothing OrElse center Is Nothing Then Return
        ' The scale is the client width over 1366, clamped to 0.82–1.28. For example, 1920 pixels
        ' gives 1.28 and 1024 gives 0.82.
        Dim layoutScale As Single = Math.Max(0.82F, Math.Min(1.28F, ClientSize.Width / 1366.0F))
        ' The sidebar takes 16% of the width, clamped to 185–250, and 0 when embedded.
        Dim sideW = CInt(Math.Max(185, Math.Min(250, ClientSize.Width * 0.16F)))
        root.ColumnStyles(0).Width = If(embeddedMode, 0F, sideW)
        root.RowStyles(0).Height = 0F
        ' Header, tab, name and bottom-bar rows scale with the width. The name row never drops
        ' below 67, and the body row takes what remains.
        center.RowStyles(0).Height = CInt(72 * layoutScale)
        center.RowStyles(1).Height = CInt(92 * layoutScale)
        center.RowStyles(2).Height = CInt(Math.Max(67, 70 * layoutScale))
        center.RowStyles(4).Height = CInt(72 * layoutScale)
        If ClientSize.Width < 1450 Then
            body.ColumnStyles(0).Width = 76
            body.ColumnStyles(1).Width = 24
        Else
            body.ColumnStyles(0).Width = 74
            body.ColumnStyles(1).Width = 26
        End If
        ' Client heights below 850 use shorter sidebar rows and shrink scalable fonts by 0.92.
        Dim compactHeight = ClientSize.Height < 850
        For i = 1 To 8 : sidebar.RowStyles(i).Height = If(compactHeight, 41, 49) : Next
        sidebar.RowStyles(0).Height = If(compactHeight, 43, 57) : sidebar.RowStyles(10).Height = If(compactHeight, 65, 86)
        For Each c In scalable
            Dim old As Font = c.Font
            ' The base size is 23 for the heading, 14 for the grid heading, 11 for lblSubheading
            ' and 10.5 for everything else. For example, the heading at scale 1.0 in compact
            ' height becomes 21.16, and no size goes below 9.
            Dim baseSize As Single = If(c Is lblHeading, 23, If(c Is lblGridHeading, 14, If(c Is lblSubheading, 11, If(TypeOf c Is Button, 10.5F, 10.5F))))
            Dim newSize = Math.Max(9, baseSize * layoutScale * If(compactHeight, 0.92F, 1.0F))
            ' A new font is created only when the size changes by more than 0.3, and the style is
            ' kept.
            If Math.Abs(old.Size - newSize) > 0.3F Then c.Font = New Font("Segoe UI", newSize, old.Style)
        Next
        Dim nameSize As Single = Math.Max(10, 11 * layoutScale)
        ' The name and grid fonts are owned here, so the previous instance is disposed once the
        ' replacement is assigned.
        If ownedNameFont Is Nothing OrElse ownedNameFont.Size <> nameSize Then
            Dim oldNameFont As Font = ownedNameFont
            ownedNameFont = New Font("Segoe UI", nameSize)
            nameBox.Font = ownedNameFont
            If oldNameFont IsNot Nothing Then oldNameFont.Dispose()
        End If
        Dim gridSize As Single = Math.Max(9.5F, 10.5F * layoutScale)
        If ownedGridFont Is Nothing OrElse ownedGridFont.Size <> gridSize Then
            Dim oldGridFont As Font = ownedGridFont
            ownedGridFont = New Font("Segoe UI", gridSize)
            fields.Font = ownedGridFont
            fields.DefaultCellStyle.Font = fields.Font
            ' The old grid font is kept while a cell is in edit mode, since AlanAdiEditorAcildi
            ' gives the open editor the grid's font.
            If oldGridFont IsNot Nothing AndAlso Not fields.IsCurrentCellInEditMode Then oldGridFont.Dispose()
        End If
        Dim oldHeaderFont As Font = fields.ColumnHeadersDefaultCellStyle.Font
        ' The bold header font is replaced, and the old one disposed, only when its size differs
        ' from the grid size.
        If oldHeaderFont Is Nothing OrElse oldHeaderFont.Size <> gridSize Then
            fields.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", gridSize, FontStyle.Bold)
            If oldHeaderFont IsNot Nothing Then oldHeaderFont.Dispose()
        End If
        ' Compact height uses fixed factors instead of the width scale. For example, rows become
        ' CInt(36 × 0.88) = 32 pixels.
        fields.ColumnHeadersHeight = CInt(38 * If(compactHeight, 0.9F, layoutScale))
        fields.RowTemplate.Height = CInt(36 * If(compactHeight, 0.88F, layoutScale))
        ' RowTemplate affects only rows added later, so existing rows are resized one by one.
        For Each row As DataGridViewRow In fields.Rows
            row.Height = fields.RowTemplate.Height
        Next
        fields.Invalidate()
    End Sub

    Private Sub DrawHeaderGradient(sender As Object, e As PaintEventArgs)
        ' Gradient header: ana tema renginden koyu tonuna dogru
        Dim c As Color = gradientBase
        Dim endC As Color = GenelSinavGradientBaslik.KoyuTon(c)
        ' The size is kept at least 1 pixel, because LinearGradientBrush rejects an empty
        ' rectangle. Angle 0 draws the gradient left to right, from the base color to its KoyuTon
        ' shade.
        Dim r As New Rectangle(0, 0, Math.Max(1, heroGradient.Width), Math.Max(1, heroGradient.Height))
        Using b As New LinearGradientBrush(r, c, endC, 0)
            e.Graphics.FillRectangle(b, r)
        End Using
        ' Sag ust kosede yari saydam daire (gradient arkaplan ustunde)
        Using cb As New SolidBrush(Color.FromArgb(35, Color.White))
            ' An ellipse with alpha 35, placed partly off the top and right edges so only a curved
            ' corner shows.
            e.Graphics.FillEllipse(cb, heroGradient.Width - 240, -100, 330, 240)
        End Using
    End Sub


End Class
