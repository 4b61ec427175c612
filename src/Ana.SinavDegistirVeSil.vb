' Handles exam-related menu and toolbar actions on the main form. Changing the exam is handed to
' SinavNoAl. Deleting an exam fills List4 with every other exam in the sabit table and shows it in
' Frame1. A toolbar dispatcher routes button clicks to the matching menu handlers or dialogs. The
' delete handler wraps its work in menuIptal and menuGel, and it leaves the shared rsSabit
' recordset reopened on the whole sabit table.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class Ana
    Inherits System.Windows.Forms.Form

	Public Sub sinavdegis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sinavdegis.Click
		On Error Resume Next

		SinavNoAl()

	End Sub

	Public Sub sinavsil_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sinavsil.Click
		On Error Resume Next

		menuIptal()

		On Error GoTo ListeHata
		' Rows come newest first by TARIH, so the latest exams appear at the top of List4.
		rsSabit = dbsOss.OpenRecordset("select * from sabit order by TARIH DESC")
		Dim s As String
		List4.Items.Clear()

		With rsSabit
			If Not (.EOF And .BOF) Then
				.MoveFirst()
				Do Until .EOF
					s = ""

					If Not (System.DBNull.Value.Equals(.Fields("TARIH").Value)) Then
						s = .Fields("TARIH").Value
					Else
						' Blank padding stands in for a missing date so the entry still has a
						' leading text column.
						s = "          "
					End If

					If Not (System.DBNull.Value.Equals(.Fields("Aciklama").Value)) Then
						s = s + " - " + .Fields("Aciklama").Value
					End If

					Dim S_No As String
					If Not (System.DBNull.Value.Equals(.Fields("S_NO").Value)) Then
						' The currently selected exam (SinavNo) is left out of the list, and rows
						' with a null S_NO are skipped entirely.
						If Trim(.Fields("S_NO").Value) <> Trim(SinavNo) Then
							S_No = .Fields("S_NO").Value

							' Pads short numbers to four characters, so "12" becomes "12  " and
							' the " - " separators line up. Longer numbers are left as they are.
							If Len(S_No) < 4 Then
								S_No = S_No & Space(4 - Len(S_No))
							End If

							List4.Items.Add(S_No & " - " & s)
						End If
					End If

					.MoveNext()
				Loop
			End If
		End With
' Both a finished loop and the Resume from ListeHata arrive here, so the recordset is always
' closed, reopened and the list shown.
ListeSonu:
		On Error Resume Next
		rsSabit.Close()

		' Reopens rsSabit on the full table for code that uses it after this handler.
		rsSabit = dbsOss.OpenRecordset("sabit")
		List4.Visible = True
		Frame1.Location = New System.Drawing.Point(4, 68)
		Frame1.Visible = True

		menuGel()
		Exit Sub

ListeHata:
		MsgBox(Err.Description, MsgBoxStyle.Exclamation)
		Resume ListeSonu
	End Sub

	Private Sub Toolbar1_ButtonClick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _Toolbar1_Button4.Click, _Toolbar1_Button5.Click, _Toolbar1_Button6.Click, _Toolbar1_Button7.Click, _Toolbar1_Button8.Click, _Toolbar1_Button9.Click, _Toolbar1_Button10.Click, _Toolbar1_Button11.Click, _Toolbar1_Button12.Click, _Toolbar1_Button13.Click, _Toolbar1_Button16.Click, _Toolbar1_Button17.Click, _Toolbar1_Button18.Click, _Toolbar1_Button19.Click, _Toolbar1_Button3.Click
		On Error Resume Next
        Dim Button As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripItem)
        ' Dispatch is by item name; names without a Case, such as Button5 or Button13, do nothing.
        Select Case Button.Name
            Case "_Toolbar1_Button1" 'OSS
                OSS_Click()
                Me.Show()
                Combo12.Focus()
            Case "_Toolbar1_Button4" 'sinav
                sinavdegis_Click(sinavdegis, New System.EventArgs())
            Case "_Toolbar1_Button7" 'optik cevap formlarý
                OptikForm.ShowDialog()
            Case "_Toolbar1_Button3" 'ÖDSB form aktarma
                ListeForm.ShowDialog()
            Case "_Toolbar1_Button8" 'sabitler
                sabit_Click(sabit, New System.EventArgs())
            Case "_Toolbar1_Button9"
                'puanlama
            Case "_Toolbar1_Button10" 'deðerlendirme
                degerlendirme_Click(degerlendirme, New System.EventArgs())
            Case "_Toolbar1_Button12" 'karne
                karneliste_Click(karneliste, New System.EventArgs())
            Case "detay"

            Case "_Toolbar1_Button16" 'düzensiz sýnav
                dosduz_Click(dosduz, New System.EventArgs())
            Case "_Toolbar1_Button17"
                End
            Case "_Toolbar1_Button6"
                optik_Click(optik, New System.EventArgs())
            Case "_Toolbar1_Button19"
                _Toolbar1_Button19.ToolTipText = "Resimler"
                frmImage.ShowDialog()
        End Select
        Toolbar1.Refresh()

    End Sub

	Private Sub Toolbar1_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Toolbar1.MouseMove
		On Error Resume Next
		_Toolbar1_Button19.ToolTipText = "Resimler"

	End Sub
End Class
