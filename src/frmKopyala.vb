' Lets the user pick another exam from the Access exam file and copy its settings, answers and
' score table into the current exam, SinavNo. Load fills Combo12 from the sabit table, newest
' TARIH first, and closes the database again. Command44 reads the exam number back from the chosen
' text, reopens the same file and copies sabit, Cevap or PuanTablo rows for each ticked check box.
' The shared database and recordset fields are reused by each step and set to Nothing after it,
' and On Error Resume Next lets every handler carry on past failing statements.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access
Imports Microsoft.Office.Interop.Access.Dao

Public Class frmKopyala

    ''' <summary>
    ''' Opened from SinavDosyaAdi at the start of each handler and closed before it ends, so no
    ''' connection stays open between Load and the copy click.
    ''' </summary>
    Dim dbsOss As Microsoft.Office.Interop.Access.Dao.Database
    ''' <summary>
    ''' Holds the listing in Load and the chosen exam's source rows in Command44; rsSabit2 holds the
    ''' current exam's rows of the same table.
    ''' </summary>
    Dim rsSabit As DAO.Recordset
    Dim rsSabit2 As DAO.Recordset
    Dim AlinacakSinavNo As String

    ''' <summary>
    ''' Turns the value into a string and doubles each single quote so it can sit inside a quoted
    ''' SQL literal, e.g. a'b becomes a''b.
    ''' </summary>
    Private Function SqlDegeri(ByVal deger As Object) As String
        Return Replace(CStr(deger & ""), "'", "''")
    End Function

    Private Sub frmKopyala_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        Combo12.Items.Clear()
        ' Sorting by TARIH descending puts the newest exams at the top of the list.
        rsSabit = dbsOss.OpenRecordset("Select * from sabit order by TARIH DESC")
        With rsSabit
            If .EOF And .BOF Then
            Else
                .MoveFirst()
                Dim tt As String
                While Not .EOF
                    tt = ""
                    ' Rows without an exam number are left out, and so is the current exam, since
                    ' copying onto itself would do nothing.
                    If System.DBNull.Value.Equals(.Fields("s_no").Value) Then
                    Else
                        tt = CStr(.Fields("s_no").Value)
                        If tt <> SinavNo Then

                            ' Pads short numbers to four characters so Command44 can read them
                            ' back with a fixed-width prefix, e.g. "12" becomes "12  " and the
                            ' item starts "12    -  ".
                            If Len(tt) < 4 Then
                                tt = tt & Space(4 - Len(tt))
                            End If

                            If System.DBNull.Value.Equals(.Fields("TARIH").Value) Then
                            Else
                                tt = tt + "  -  " + .Fields("TARIH").Value
                            End If

                            If System.DBNull.Value.Equals(.Fields("Aciklama").Value) Then
                            Else
                                tt = tt + "  -  " + .Fields("Aciklama").Value
                            End If
                            Combo12.Items.Add(tt)
                        End If
                    End If
                    .MoveNext()
                End While
            End If
        End With

        rsSabit = Nothing
        dbsOss.Close()
        dbsOss = Nothing

        ' FromOle reads the value in OLE's blue-green-red byte order, not as a .NET ARGB value.
        Frame13.BackColor = ColorTranslator.FromOle(&HFFC0C0)
        Combo12.Text = ""
        Combo12.Focus()
    End Sub

    Private Sub Command45_Click(sender As System.Object, e As System.EventArgs) Handles Command45.Click
        Me.Close()
    End Sub

    Private Sub Command44_Click(sender As System.Object, e As System.EventArgs) Handles Command44.Click
        On Error Resume Next

        ' Takes the four-character prefix written by Load and trims the padding, so "12    -  ..."
        ' yields "12"; empty text stops here.
        AlinacakSinavNo = Trim(Mid(Combo12.Text, 1, 4))
        If AlinacakSinavNo = "" Then Exit Sub

        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)

        If CheckBox1.Checked Then
            rsSabit = dbsOss.OpenRecordset("Select * from sabit where s_no ='" & SqlDegeri(AlinacakSinavNo) & "'")
            rsSabit2 = dbsOss.OpenRecordset("Select * from sabit where s_no ='" & SqlDegeri(SinavNo) & "'")
            If rsSabit2 Is Nothing Then

            Else
                ' Adds a new settings row when the current exam has none yet, otherwise edits its
                ' first row.
                If rsSabit2.EOF And rsSabit2.BOF Then
                    rsSabit2.AddNew()
                Else
                    rsSabit2.Edit()
                End If

                If rsSabit Is Nothing Then
                Else
                    With rsSabit
                        If .EOF And .BOF Then
                        Else
                            .MoveFirst()

                            Dim SabitBilgi As String
                            Dim Sayac As Integer

                            SabitBilgi = ""
                            ' Fields are copied by position, which lines up because both
                            ' recordsets read the same table; null source values are skipped, so
                            ' the target keeps its own value or default.
                            For Sayac = 0 To .Fields.Count - 1
                                If System.DBNull.Value.Equals(.Fields.Item(Sayac).Value) Then
                                Else
                                    If .Fields.Item(Sayac).Name <> "s_no" Then
                                        rsSabit2.Fields.Item(Sayac).Value = .Fields.Item(Sayac).Value
                                    End If
                                End If
                            Next

                        End If
                    End With

                    ' s_no is skipped in the loop and set here instead, and the copied TARIH is
                    ' replaced with today's date as day.month.year.
                    rsSabit2.Fields.Item("s_no").Value = SinavNo
                    rsSabit2.Fields.Item("TARIH").Value = Now.ToString("dd.MM.yyyy")
                    ' Saves the added or edited row as a regular DAO update without forcing it.
                    rsSabit2.Update(1, False)
                End If
            End If
            ' Resetting to Nothing matters because a failed OpenRecordset leaves the variable
            ' unassigned under On Error Resume Next, and the next block's Is Nothing checks rely
            ' on that.
            rsSabit2 = Nothing
            rsSabit = Nothing
        End If

        If CheckBox2.Checked Then

            rsSabit = dbsOss.OpenRecordset("Select * from Cevap where s_no ='" & SqlDegeri(AlinacakSinavNo) & "'")
            rsSabit2 = dbsOss.OpenRecordset("Select * from Cevap where s_no ='" & SqlDegeri(SinavNo) & "'")

            If rsSabit2 Is Nothing Then
            Else
                If rsSabit2.EOF And rsSabit2.BOF Then
                    rsSabit2.AddNew()
                Else
                    rsSabit2.Edit()
                End If

                If rsSabit Is Nothing Then

                Else

                    With rsSabit
                        If .EOF And .BOF Then
                        Else
                            .MoveFirst()

                            Dim SabitBilgi As String
                            Dim Sayac As Integer
                            SabitBilgi = ""
                            For Sayac = 0 To .Fields.Count - 1
                                ' Unlike the sabit copy, null answers are written as a single
                                ' space, so old values in the target row are overwritten rather
                                ' than kept.
                                If System.DBNull.Value.Equals(.Fields.Item(Sayac).Value) Then
                                    If .Fields.Item(Sayac).Name <> "S_No" Then
                                        rsSabit2.Fields.Item(Sayac).Value = " "
                                    End If
                                Else
                                    If .Fields.Item(Sayac).Name <> "S_No" Then
                                        rsSabit2.Fields.Item(Sayac).Value = .Fields.Item(Sayac).Value
                                    End If
                                End If
                            Next

                        End If
                    End With

                    rsSabit2.Fields.Item("S_No").Value = SinavNo
                    rsSabit2.Update(1, False)
                End If
            End If
            rsSabit2 = Nothing
            rsSabit = Nothing
        End If

        If CheckBox3.Checked Then

            ' The score table may hold several rows per exam, so the current exam's rows are
            ' replaced as a whole.
            rsSabit = dbsOss.OpenRecordset("Select * from PuanTablo where s_no ='" & SqlDegeri(AlinacakSinavNo) & "'")
            rsSabit2 = dbsOss.OpenRecordset("Select * from PuanTablo where s_no ='" & SqlDegeri(SinavNo) & "'")

            If rsSabit2 Is Nothing Then
            Else
                If rsSabit2.EOF And rsSabit2.BOF Then
                Else
                    ' Deletes every existing row of the current exam before the source rows are
                    ' added.
                    rsSabit2.MoveFirst()
                    While Not rsSabit2.EOF
                        rsSabit2.Delete()
                        rsSabit2.MoveNext()
                    End While
                End If

                If rsSabit Is Nothing Then

                Else
                    With rsSabit
                        If .EOF And .BOF Then
                        Else
                            .MoveFirst()
                            Dim i As Integer
                            While Not .EOF
                                rsSabit2.AddNew()
                                ' Starts at field 1, so field 0 is not copied and takes whatever
                                ' the new row gets by default; s_no always becomes SinavNo and
                                ' nulls become a space.
                                For i = 1 To .Fields.Count - 1
                                    If System.DBNull.Value.Equals(.Fields.Item(i).Value) Then
                                        If .Fields.Item(i).Name <> "s_no" Then
                                            rsSabit2.Fields.Item(i).Value = " "
                                        Else
                                            rsSabit2.Fields.Item(i).Value = SinavNo
                                        End If
                                    Else
                                        If .Fields.Item(i).Name <> "s_no" Then
                                            rsSabit2.Fields.Item(i).Value = .Fields.Item(i).Value
                                        Else
                                            rsSabit2.Fields.Item(i).Value = SinavNo
                                        End If
                                    End If
                                Next
                                ' Each source row is saved as its own new record before the cursor
                                ' moves on.
                                rsSabit2.Update(1, False)
                                .MoveNext()
                            End While
                        End If
                    End With
                End If
            End If
            rsSabit2 = Nothing
            rsSabit = Nothing
        End If

        dbsOss.Close()
        dbsOss = Nothing
        ' This flag is set only after a copy run. Cancel closes the form without setting it.
        Nereden = "Kopyala"
        Me.Close()
    End Sub

End Class
