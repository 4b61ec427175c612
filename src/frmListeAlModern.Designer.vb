Partial Class frmListeAlModern

    Private ReadOnly lst As New ListBox
    Private ReadOnly heading As New Label
    Private ReadOnly listCaption As New Label
    Private ReadOnly sortingCaption As New Label
    Private ReadOnly excelNote As New Label
    Private ReadOnly rbVisible As New RadioButton With {.Text = "Excel'de izleyerek (biçimli)", .AutoSize = True, .Checked = True}
    Private ReadOnly rbFast As New RadioButton With {.Text = "Hızlı Excel (toplu aktarım)", .AutoSize = True}
    Private ReadOnly info As New Label With {.Dock = DockStyle.Fill, .ForeColor = Color.FromArgb(27, 115, 74), .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly btnExport As New Button With {.Text = "Liste Oluştur", .Dock = DockStyle.Fill, .Enabled = False}
    Private ReadOnly btnSpecial As New Button With {.Dock = DockStyle.Fill, .Enabled = False}
    Private ReadOnly btnSoruAnalizi As New Button With {.Dock = DockStyle.Fill, .Enabled = True}
    Private ReadOnly btnKonuPdf As New Button With {.Dock = DockStyle.Fill, .Enabled = False}
    Private ReadOnly chkNoAnswers As New CheckBox With {.Checked = True, .AutoSize = True}
    Private ReadOnly chkNoLines As New CheckBox With {.Checked = False, .AutoSize = True}
    Private ReadOnly chkAverage As New CheckBox With {.Checked = True, .AutoSize = True}
    Private ReadOnly chkStdDev As New CheckBox With {.Checked = False, .AutoSize = True}

End Class
