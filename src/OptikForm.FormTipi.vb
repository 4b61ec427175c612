' Edits one form-type record, chosen by the code in ComboBox26, across three tables of the
' database opened on load. ComboSec loads the matching Kod_001 row into the ComboBo/TextBo pairs
' and check boxes, the Kod_003 row into ComboBox1 to ComboBox25, and the Kod_004 name into
' TextBox1. Button1 writes the same controls back into the same field layout. Both methods use the
' recordsets that OptikForm_Load keeps in dbsOss, rsVisual and rsKod3. Button3 only clears the
' combo selections on screen, and Button2 closes without saving.
Partial Public Class OptikForm
    Inherits System.Windows.Forms.Form

    Private Sub ComboSec()

        ' A run-time error skips only the failing statement, so a missing control or an unreadable
        ' field leaves that control as it was, and the rest of the load still runs.
        On Error Resume Next

        Dim TextNumara As Control
        Dim TextAciklama As Control
        Dim rsmus As DAO.Recordset
        Dim aa As Integer
        Dim n As Integer

        ' Seek works on a table-type recordset after an index is chosen; if the code is not found,
        ' NoMatch is set and every control keeps its previous value.
        With rsVisual
            .Index = "Sec_Kod"
            .MoveFirst()
            .Seek("=", ComboBox26.Text)

            If (Not .NoMatch) Then

                For i = 1 To 25

                    ' Fields after the key come in pairs: for i = 3, aa = 5, so field 5 goes to
                    ' ComboBo3 and field 6 to TextBo3; field 0 is not read here.
                    aa = (i - 1) * 2 + 1

                    TextNumara = Me.Controls("ComboBo" & CStr(i))
                    TextNumara.Text = .Fields(aa).Value

                    TextAciklama = Me.Controls("TextBo" & CStr(i))

                    ' Val turns a zero, empty or non-numeric value into 0, which is shown as "0".
                    If Val(.Fields(aa + 1).Value) = 0 Then
                        TextAciklama.Text = "0"
                    Else
                        TextAciklama.Text = .Fields(aa + 1).Value
                    End If

                Next

                ' Alan30U holds the number of at most one check box: a stored 4 leaves only
                ' CheckBox4 checked, while 0 or any value above 25 unchecks all 25 boxes. A null
                ' value leaves the boxes untouched.
                If Not System.DBNull.Value.Equals(.Fields("Alan30U").Value) Then
                    n = Val(.Fields("Alan30U").Value)

                    For i = 1 To 25
                        Dim chcontrol As CheckBox
                        chcontrol = CType(Me.Controls("CheckBox" & Trim(Str(i))), CheckBox)
                        If i = n Then
                            chcontrol.Checked = True
                        Else
                            chcontrol.Checked = False
                        End If
                    Next
                End If

            End If

        End With

        With rsKod3

            .Index = "Sec_Kod"
            .MoveFirst()
            .Seek("=", ComboBox26.Text)

            If (Not .NoMatch) Then

                ' Fields 1 to 25 map directly to ComboBox1 to ComboBox25. A zero clears the
                ' selection instead of showing "0", which matches the "0" that Button1 stores for
                ' an empty combo.
                For i = 1 To 25
                    TextAciklama = Me.Controls("ComboBox" & CStr(i))
                    If Val(.Fields(i).Value) = 0 Then
                        Dim cboControl As ComboBox
                        cboControl = CType(TextAciklama, ComboBox)
                        cboControl.SelectedIndex = -1
                    Else
                        TextAciklama.Text = .Fields(i).Value
                    End If
                Next

            End If

        End With

        ' The box is cleared first, so a code with no Kod_004 row shows an empty name instead of
        ' the previous one.
        TextBox1.Text = ""

        rsmus = dbsOss.OpenRecordset("Kod_004")
        With rsmus
            If Not (.EOF And .BOF) Then
                .MoveFirst()
                While (Not .EOF)
                    ' Rows with a null code are skipped before the comparison. The scan does not
                    ' stop at a match, so with duplicate codes the last matching row's Sec_Ad is
                    ' the one shown.
                    If System.DBNull.Value.Equals(.Fields("Sec_Kod").Value) Then
                        GoTo LOOP_1
                    End If
                    If ComboBox26.Text = .Fields("Sec_Kod").Value Then
                        TextBox1.Text = .Fields("Sec_Ad").Value
                    End If
LOOP_1:
                    .MoveNext()
                End While
            End If
        End With

    End Sub

    ''' <summary>
    ''' Opens the database and keeps the recordsets that ComboSec and Button1 seek into; they must
    ''' be open before the first selection fires ComboSec.
    ''' </summary>
    Private Sub OptikForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rsVisual = dbsOss.OpenRecordset("Kod_001")
        rsKod3 = dbsOss.OpenRecordset("Kod_003")
        ' Picking the first form type raises SelectedIndexChanged, which loads it through ComboSec.
        ComboBox26.Text = "1"
    End Sub

    Private Sub ComboBox26_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox26.SelectedIndexChanged
        ComboSec()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the controls into the rows ComboSec read. A code with no Kod_001 or Kod_003 row saves
    ''' nothing to that table, but a missing Kod_004 row can be added.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        On Error Resume Next

        Dim TextNumara As Control
        Dim TextAciklama As Control
        Dim rsmus As DAO.Recordset
        Dim _OK As Boolean

        Dim aa As Integer

        With rsVisual
            .Index = "Sec_Kod"
            .MoveFirst()
            .Seek("=", ComboBox26.Text)

            If (Not .NoMatch) Then

                .Edit()

                For i = 1 To 25

                    aa = (i - 1) * 2 + 1

                    TextNumara = Me.Controls("ComboBo" & CStr(i))
                    .Fields(aa).Value = TextNumara.Text
                    TextAciklama = Me.Controls("TextBo" & CStr(i))
                    .Fields(aa + 1).Value = TextAciklama.Text
                Next

                ' Alan30U gets the number of the first checked box only: with boxes 3 and 7
                ' checked it becomes "3". Each unchecked box before that writes 0, so with no box
                ' checked it stays 0.
                For i = 1 To 25
                    Dim chcontrol As CheckBox
                    chcontrol = CType(Me.Controls("CheckBox" & CStr(i)), CheckBox)
                    If chcontrol.Checked Then
                        .Fields("Alan30U").Value = Trim(Str(i))
                        Exit For
                    Else
                        .Fields("Alan30U").Value = 0
                    End If
                Next

                .Update(1)

            End If

        End With

        With rsKod3

            .Index = "Sec_Kod"
            .MoveFirst()
            .Seek("=", ComboBox26.Text)

            If (Not .NoMatch) Then

                .Edit()

                For i = 1 To 25
                    TextAciklama = Me.Controls("ComboBox" & CStr(i))
                    ' An empty combo is stored as "0", which ComboSec turns back into no
                    ' selection.
                    If TextAciklama.Text = "" Then
                        .Fields(i).Value = "0"
                    Else
                        .Fields(i).Value = TextAciklama.Text
                    End If
                Next

                .Update(1)

            End If

        End With

        rsmus = dbsOss.OpenRecordset("Kod_004")
        With rsmus
            If Not (.EOF And .BOF) Then
                _OK = False
                .MoveFirst()
                While (Not .EOF)
                    If System.DBNull.Value.Equals(.Fields("Sec_Kod").Value) Then
                        GoTo LOOP_1
                    End If

                    ' With a blank name every matching row gets a single space and the scan
                    ' continues; with a name, only the first match is updated and the loop ends.
                    If ComboBox26.Text = .Fields("Sec_Kod").Value Then
                        _OK = True
                        If Trim(TextBox1.Text) = "" Then
                            .Edit()
                            If Trim(TextBox1.Text) = "" Then
                                .Fields("Sec_Ad").Value = " "
                            Else
                                .Fields("Sec_Ad").Value = Trim(TextBox1.Text)
                            End If
                            .Update(1)
                        Else
                            .Edit()
                            If Trim(TextBox1.Text) = "" Then
                                .Fields("Sec_Ad").Value = " "
                            Else
                                .Fields("Sec_Ad").Value = Trim(TextBox1.Text)
                            End If
                            .Update(1)
                            _OK = True
                            Exit While
                        End If
                    End If
LOOP_1:
                    .MoveNext()
                End While

                ' When the table has rows, a blank name never adds a new one. The error report is
                ' repeated here because exiting skips the final check.
                If Trim(TextBox1.Text) = "" Then
                    If Err.Number <> 0 Then MsgBox(Err.Description)
                    Exit Sub
                End If

                ' No row matched the code, so a row is added with the code and the trimmed name.
                If _OK = False Then
                    .AddNew()

                    .Fields("Sec_Kod").Value = ComboBox26.Text
                    If Trim(TextBox1.Text) = "" Then
                        .Fields("Sec_Ad").Value = " "
                    Else
                        .Fields("Sec_Ad").Value = Trim(TextBox1.Text)
                    End If

                    .Update(1)

                End If
            Else
                ' An empty table always gets a row, even for a blank name, which is stored as a
                ' single space.
                .AddNew()

                .Fields("Sec_Kod").Value = ComboBox26.Text
                If Trim(TextBox1.Text) = "" Then
                    .Fields("Sec_Ad").Value = " "
                Else
                    .Fields("Sec_Ad").Value = Trim(TextBox1.Text)
                End If

                .Update(1)

            End If
        End With
        ' A save that failed anywhere is reported.
        If Err.Number <> 0 Then MsgBox(Err.Description)

    End Sub

    ''' <summary>
    ''' Clears ComboBox1 to ComboBox25 on screen only; the stored record changes only when Button1
    ''' saves.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim TextAciklama As Control
        Dim cboControl As ComboBox

        For i = 1 To 25
            TextAciklama = Me.Controls("ComboBox" & CStr(i))
            cboControl = CType(TextAciklama, ComboBox)
            cboControl.SelectedIndex = -1
        Next

    End Sub

    ''' <summary>
    ''' Captions come from DilKarsiligi by number and are set again on each activation, not only at
    ''' load. Label30, Label31 and Label33 reuse the texts of Label2, Label3 and Label32, and
    ''' Label36 and Label37 share one text.
    ''' </summary>
    Private Sub OptikForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Me.Text = DilKarsiligi(20)
        Label29.Text = DilKarsiligi(22)
        Label28.Text = DilKarsiligi(21)
        Label35.Text = DilKarsiligi(23)
        Label2.Text = DilKarsiligi(24)
        Label3.Text = DilKarsiligi(25)
        Label32.Text = DilKarsiligi(26)
        Label30.Text = DilKarsiligi(24)
        Label31.Text = DilKarsiligi(25)
        Label33.Text = DilKarsiligi(26)
        Label34.Text = DilKarsiligi(27)
        Button1.Text = DilKarsiligi(28)
        Button2.Text = DilKarsiligi(29)
        Button3.Text = DilKarsiligi(30)
        Label36.Text = DilKarsiligi(262)
        Label37.Text = DilKarsiligi(262)

    End Sub

End Class
