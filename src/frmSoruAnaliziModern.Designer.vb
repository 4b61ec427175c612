Partial Class frmSoruAnaliziModern

    Private ReadOnly courses As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    Private ReadOnly books As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    Private ReadOnly grid As New DataGridView With {
        .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells, .RowHeadersVisible = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .BackgroundColor = Color.White
    }
    Private ReadOnly info As New Label With {.Dock = DockStyle.Fill, .ForeColor = Color.FromArgb(25, 119, 73), .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly exportButton As New Button With {.Text = "Excel'e Aktar", .Dock = DockStyle.Fill}
    Private ReadOnly evaluateButton As New Button With {.Text = "Analiz Et", .Dock = DockStyle.Fill}

End Class
