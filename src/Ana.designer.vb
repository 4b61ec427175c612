Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        TenTopu = New Short(15) {}
        sinavlar = New Object(50) {}
        tarihler = New String(50) {}
        Gruplar = New String(100) {}
        GrupToplamA = New Object(100) {}
        GrupToplamB = New Integer(100) {}
        Sutunlar = New String(600) {}
        KodDosyalari = New String(30) {}
        Duracak = False
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents grupgir As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents dosduz As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sinavdegis As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sinavsil As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ipucu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cikis As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sinav As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sabit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents optik As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents kontrol As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents degerlendirme As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents bilgi As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents karneliste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents raporlar1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents _Toolbar1_Button2 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button4 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button5 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button6 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button7 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button8 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button9 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button10 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button11 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button12 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button13 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button16 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button17 As System.Windows.Forms.ToolStripButton
    Public WithEvents _Toolbar1_Button18 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _Toolbar1_Button19 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar1 As System.Windows.Forms.ToolStrip
    Public WithEvents Combo12 As System.Windows.Forms.ComboBox
    Public WithEvents Command44 As System.Windows.Forms.Button
    Public WithEvents Command45 As System.Windows.Forms.Button
    Public WithEvents Frame13 As System.Windows.Forms.GroupBox
    Public WithEvents _Image13_10 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_11 As System.Windows.Forms.PictureBox
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents staLabel As System.Windows.Forms.Label
    Public WithEvents Picture1 As System.Windows.Forms.Panel
    Public WithEvents _Image13_9 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_8 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_7 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_6 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_5 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_4 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_3 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_2 As System.Windows.Forms.PictureBox
    Public WithEvents _Image13_1 As System.Windows.Forms.PictureBox
End Class
