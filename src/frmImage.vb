''' <summary>
''' Shows the pictures of ResimKlasor (the Temalar folder beside the program when unset) full
''' screen, one at a time. A click or a key shows the next one, Escape closes.
''' </summary>
Public Class frmImage
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As PictureBox
    Dim Dosyalar() As String = {}
    Dim Sira As Integer

    Public Sub New()
        PictureBox1 = New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.Black}
        Controls.Add(PictureBox1)
        KeyPreview = True
        WindowState = FormWindowState.Maximized
        Text = DilKarsiligi(113)
    End Sub

    Private Sub frmImage_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next
        If ResimKlasor = "" Then ResimKlasor = My.Application.Info.DirectoryPath & "\Temalar"
        Dosyalar = IO.Directory.GetFiles(ResimKlasor)
        Sira = -1
        Sonraki()
    End Sub

    Private Sub Sonraki() Handles PictureBox1.Click
        On Error Resume Next
        If Dosyalar.Length = 0 Then Exit Sub
        Sira = (Sira + 1) Mod Dosyalar.Length
        ' The file is read into memory so it is not held open while shown.
        PictureBox1.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Dosyalar(Sira))))
    End Sub

    Private Sub frmImage_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Close() Else Sonraki()
    End Sub
End Class
