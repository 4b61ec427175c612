' Lets the user build named, ordered lists of captions, store them in rows of table Kod_002, and
' later load, reorder, rename or save them again. On load it opens the database file, seeds
' Kod_002 with 40 default rows if the table is empty, and ComboSec fills List3 with the rows that
' match the ComboBox1 value. Choosing a List3 row fills List4 with the captions that can be picked
' and fills ListBox1 with the captions already saved in that row. The buttons copy captions from
' List4 into ListBox1, remove them, move them up or down, save them back to the row, or rename it.
' rsVisual1 stays open for the form's lifetime, while each handler closes and reopens the shared
' rsVisual2 and sets it to Nothing when done.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access.Dao
Public Class ListeForm
    ''' <summary>
    ''' Loop counters are class fields, so every handler that loops writes to the same i and j.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    Dim dbsOss As Access.Dao.Database
    Dim rsVisual1, rsVisual2 As DAO.Recordset


    Private Sub ListeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dbsOss = AccessDatabaseEngine.OpenDatabase(SinavDosyaAdi)
        rsVisual1 = dbsOss.OpenRecordset("Kod_001")
        ' ABS forces a numeric sort of Sec_Kod, so "10" comes after "9" rather than after "1".
        rsVisual2 = dbsOss.OpenRecordset("select * from [Kod_002] order by ABS(Sec_Kod) ASC")
        With rsVisual2
            ' On an empty table it seeds 40 rows with Sec_Kod "1" to "40" and sets every field
            ' from index 1 onward to "0". The rest of the form reads "0" as an unnamed list, an
            ' unset type or the end of the saved captions.
            If .EOF And .BOF Then
                For i = 1 To 40
                    .AddNew()
                    ' Str puts a leading space before positive numbers (Str(5) is " 5"), and Trim
                    ' removes it.
                    .Fields("Sec_Kod").Value = Trim(Str(i))
                    For j = 1 To .Fields.Count - 1
                        .Fields(j).Value = "0"
                    Next
                    .Update(1, 0)
                Next
            End If
        End With
        ComboBox1.Text = "1"
        ' Activated also calls ComboSec when List3 is empty, so this check stops the list from
        ' being filled twice.
        If List3.Items.Count = 0 Then ComboSec()
    End Sub

    Private Sub ComboSec()

        ' If the query returns no rows, MoveFirst raises an error that is ignored here, and the
        ' loop ends at once because EOF is already true.
        On Error Resume Next
        List3.Items.Clear()
        Dim c1 As String = ""

        If rsVisual2 IsNot Nothing Then rsVisual2.Close()
        rsVisual2 = dbsOss.OpenRecordset("select * from [Kod_002] order by ABS(Sec_Kod) ASC")
        With rsVisual2
            .MoveFirst()
            Do While .EOF = False
                If Not IsDBNull(.Fields("SinavTipi").Value) Then
                    ' A row is shown when its type is the seeded "0" or matches ComboBox1. For
                    ' example, with ComboBox1 set to "2", rows with SinavTipi "0" or "2" appear.
                    If .Fields("SinavTipi").Value = "0" Or .Fields("SinavTipi").Value = ComboBox1.Text Then

                        If .Fields("ListeAdi").Value = "0" Then
                            c1 = "İsimsiz"
                        Else
                            c1 = .Fields("ListeAdi").Value
                        End If

                        ' Each item reads "Sec_Kod - name", for example "7 - İsimsiz". Later
                        ' handlers recover the key with Val(Mid(text, 1, 2)): "7 " gives 7 and
                        ' "12" gives 12.
                        List3.Items.Add(.Fields("Sec_Kod").Value + " - " + c1)
                    End If
                End If
                .MoveNext()
            Loop

        End With
        rsVisual2.Close()
        rsVisual2 = Nothing
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ComboSec()
    End Sub

    Private Sub List3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles List3.SelectedIndexChanged
        On Error Resume Next
        List4.Items.Clear()
        ListBox1.Items.Clear()
        Dim c1 As String = ""
        If KullanilanDil = "001" Then
            List4.Items.Add("Sıra Numarası")
            List4.Items.Add("Toplam Puan")
            List4.Items.Add("Toplam Net")
            List4.Items.Add("Toplam Doğru")
            List4.Items.Add("Toplam Yanlış")

            List4.Items.Add("Sıralama 1")
            List4.Items.Add("Sıralama 2")
            List4.Items.Add("Sıralama 3")
            List4.Items.Add("Sıralama 4")

        Else
            List4.Items.Add("Record Nr")
            List4.Items.Add("Total Score")
            List4.Items.Add("Total Net")
            List4.Items.Add("Total Correct")
            List4.Items.Add("Total Wrong")

            List4.Items.Add("Order 1")
            List4.Items.Add("Order 2")
            List4.Items.Add("Order 3")
            List4.Items.Add("Order 4")

        End If

        ' Kod_001 is read as caption/value pairs. Odd field i holds a caption, and field i+1
        ' decides whether to offer it. With i = 1, 3, ..., 59 that covers 30 pairs, up to field
        ' 60.
        With rsVisual1
            .Index = "Sec_Kod"
            .MoveFirst()
            c1 = ComboBox1.Text
            .Seek("=", c1)
            If .NoMatch Then

            Else
                For i = 1 To 60 Step 2
                    ' A pair whose value is zero or not numeric is skipped, so only the active
                    ' captions are listed.
                    If Val(.Fields(i + 1).Value) = 0 Then

                    Else
                        c1 = .Fields(i).Value
                        List4.Items.Add(c1)
                    End If
                Next

                If KullanilanDil = "001" Then
                    List4.Items.Add("Kod karşılığı 1")
                    List4.Items.Add("Kod karşılığı 2")
                    List4.Items.Add("Kod karşılığı 3")
                    List4.Items.Add("Kod karşılığı 4")
                    List4.Items.Add("Kitapçık")

                Else
                    List4.Items.Add("Code Name 1")
                    List4.Items.Add("Code Name 2")
                    List4.Items.Add("Code Name 3")
                    List4.Items.Add("Code Name 4")
                    List4.Items.Add("Booklet")
                End If
                For i = 1 To 12
                    c1 = Trim(Str(i))
                    If KullanilanDil = "001" Then
                        List4.Items.Add("Ders " & c1 & " Soru Sayısı")
                        List4.Items.Add("Ders " & c1 & " Doğru")
                        List4.Items.Add("Ders " & c1 & " Yanlış")
                        List4.Items.Add("Ders " & c1 & " Boş")
                        List4.Items.Add("Ders " & c1 & " Net")
                        List4.Items.Add("Ders " & c1 & " Sıra 1")
                        List4.Items.Add("Ders " & c1 & " Sıra 2")
                        List4.Items.Add("Ders " & c1 & " Puan")
                        List4.Items.Add("Ders " & c1 & " Doğru Cevap")
                        List4.Items.Add("Ders " & c1 & " Öğrenci Cevapları")

                    Else
                        List4.Items.Add("Lesson " & c1 & " Nr of Question")
                        List4.Items.Add("Lesson " & c1 & " Correct")
                        List4.Items.Add("Lesson " & c1 & " Wrong")
                        List4.Items.Add("Lesson " & c1 & " Empty")
                        List4.Items.Add("Lesson " & c1 & " Net")
                        List4.Items.Add("Lesson " & c1 & " Order 1")
                        List4.Items.Add("Lesson " & c1 & " Order 2")
                        List4.Items.Add("Lesson " & c1 & " Score")
                        List4.Items.Add("Lesson " & c1 & " Correct Answers")
                        List4.Items.Add("Lesson " & c1 & " Student Answers")

                    End If

                Next

            End If
        End With
        c1 = ""
        ' Recovers the Sec_Kod of the selected List3 row from the first two characters of the item
        ' text. Because Val returns only a number, the string built into the query holds nothing
        ' but digits.
        c1 = Trim(Str(Val(Mid(List3.Text, 1, 2))))

        If rsVisual2 IsNot Nothing Then rsVisual2.Close()
        rsVisual2 = dbsOss.OpenRecordset("select * from [Kod_002] where Sec_Kod = '" & c1 & "'")
        With rsVisual2
            If .EOF And .BOF Then Exit Sub
            .MoveFirst()
        End With
        ' Reads Alan01 through Alan99 in order and stops at the first null, "0" or blank field. So
        ' a saved list is always the leading run of filled fields.
        For i = 1 To 99
            c1 = Trim(Str(i))
            If Len(c1) = 1 Then c1 = "0" & c1
            c1 = "Alan" & c1
            If IsDBNull(rsVisual2.Fields(c1).Value) Then Exit For
            c1 = rsVisual2.Fields(c1).Value
            If c1 = "0" Then Exit For
            If Trim(c1) = "" Then Exit For
            ListBox1.Items.Add(c1)
        Next
        rsVisual2.Close()
        rsVisual2 = Nothing

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If List4.SelectedIndex = -1 Then Exit Sub
        Dim d As Integer = List4.SelectedIndex
        ListBox1.SelectedIndex = -1
        ' Setting Text selects a matching item if one exists. If SelectedIndex is still -1
        ' afterwards, the caption is new and gets added, so captions are never duplicated.
        ListBox1.Text = List4.Text
        If ListBox1.SelectedIndex = -1 Then
            ListBox1.Items.Add(List4.Text)
        End If
        ' Moves the List4 selection to the next caption, so repeated clicks add captions one after
        ' another.
        If d + 1 < List4.Items.Count Then List4.SelectedIndex = d + 1
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        On Error Resume Next
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        Dim d As Integer = ListBox1.SelectedIndex
        ' Removes the item by its text, which is unique because Button1 refuses duplicates.
        ' Reselecting index d highlights the item that followed it. If the last item was removed,
        ' setting index d fails, and On Error Resume Next ignores the error.
        ListBox1.Items.Remove(ListBox1.Text)
        ListBox1.SelectedIndex = d

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        On Error Resume Next
        If ListBox1.Items.Count > 99 Then
            If KullanilanDil = "001" Then MsgBox("En fazla 99 alan kaydedilebilir") Else MsgBox("At most 99 fields can be saved")
            Exit Sub
        End If
        Dim c1 As String = ""

        c1 = Trim(Str(Val(Mid(List3.Text, 1, 2))))
        If rsVisual2 IsNot Nothing Then rsVisual2.Close()
        ' The table is opened directly, not through a query, because DAO allows Index and Seek
        ' only on table-type recordsets.
        rsVisual2 = dbsOss.OpenRecordset("Kod_002")
        With rsVisual2
            If .EOF And .BOF Then Exit Sub
            .Index = "Sec_Kod"
            .MoveFirst()
            .Seek("=", c1)
            If .NoMatch Then
                If KullanilanDil = "001" Then MsgBox("Kaydedilecek listeyi seçiniz") Else MsgBox("Select the list to save")
                Exit Sub
            Else
                c1 = .Fields("ListeAdi").Value
                ' A stored name of "0" means the list has no name yet, so the user is asked for
                ' one. Cancelling or entering a blank name leaves before Edit, and nothing is
                ' written.
                If .Fields("ListeAdi").Value = "0" Then
                    c1 = InputBox("Liste ismi giriniz", "Liste İsmi", "Liste")
                    If Trim(c1) = "" Then Exit Sub
                End If
            End If
            .Edit()
            Dim dd As Integer = ListBox1.Items.Count
            ' The first 30 captions go to fields 1 to 30 and any unused ones get "0". Fields 33 to
            ' 101 are reset to "0" and then refilled from item 30 onward at index i+3. For
            ' example, 35 items fill fields 1–30 and 33–37. The 99-item limit makes the last item
            ' land on field 101, the end of the reset range.
            If dd > 30 Then dd = 30
            For i = 0 To dd - 1
                ' Each caption is read by selecting its item, so ListBox1 is left with its last
                ' item selected.
                ListBox1.SelectedIndex = i
                .Fields(i + 1).Value = ListBox1.Text
            Next
            If dd < 30 Then
                For i = dd To 29
                    .Fields(i + 1).Value = "0"
                Next
            End If
            For i = 32 To 100
                .Fields(i + 1).Value = "0"
            Next
            If ListBox1.Items.Count > 30 Then
                For i = 30 To ListBox1.Items.Count - 1
                    ListBox1.SelectedIndex = i
                    .Fields(i + 3).Value = ListBox1.Text
                Next
            End If
            .Fields("ListeAdi").Value = c1
            .Fields("SinavTipi").Value = ComboBox1.Text
            .Update(1, 0)
        End With
        rsVisual2.Close()
        rsVisual2 = Nothing

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        List3.Items.Clear()
        ' Clearing List3 makes the empty check in the Activated handler rebuild the list the next
        ' time the form is shown.
        List4.Items.Clear()
        ListBox1.Items.Clear()
        Me.Close()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        Dim c1 As Boolean = ListBoxTasi(ListBox1.SelectedIndex, -1)

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        Dim c1 As Boolean = ListBoxTasi(ListBox1.SelectedIndex, 1)
    End Sub


    Private Function ListBoxTasi(gelen As Integer, yonu As Integer) As Boolean
        Dim geri As String
        Dim tumu(100) As String

        ListBoxTasi = True
        ' Moving the first item up or the last item down does nothing. The function returns True
        ' in every case.
        If yonu = -1 And gelen = 0 Then Exit Function
        If yonu = 1 And gelen = ListBox1.Items.Count - 1 Then Exit Function

        ' The callers pass SelectedIndex as gelen, so d is the neighbour's position. For example,
        ' with items A, B, C, B selected and yonu -1, removing B gives A, C, and inserting it at 0
        ' gives B, A, C.
        Dim d As Integer = ListBox1.SelectedIndex + yonu
        geri = ListBox1.Text
        ListBox1.Items.RemoveAt(gelen)
        ListBox1.Items.Insert(d, geri)
        ListBox1.SelectedIndex = d
    End Function

    ''' <summary>
    ''' Captions are set on every activation, because the dialog is closed, not disposed, and shown
    ''' again.
    ''' </summary>
    Private Sub ListeForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.Text = DilKarsiligi(31)
        Label1.Text = DilKarsiligi(21)
        Button3.Text = DilKarsiligi(28)
        Button4.Text = DilKarsiligi(29)
        ' Rebuilds List3 after Button4 has cleared it before closing.
        If List3.Items.Count = 0 Then ComboSec()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If List3.SelectedIndex <= -1 Then Exit Sub
        Dim yeniad As String = ""
        yeniad = InputBox("LanteLix")
        If Trim(yeniad) = "" Then Exit Sub
        ' Uses the same two-character parse as the other handlers. A List3 item that does not
        ' start with a number gives 0, and the handler exits.
        Dim aa As Integer = Val(Mid(List3.Text, 1, 2))
        If aa <= 0 Then Exit Sub
        If rsVisual2 IsNot Nothing Then rsVisual2.Close()
        rsVisual2 = Nothing

        rsVisual2 = dbsOss.OpenRecordset("select * from [Kod_002] where Sec_Kod='" & aa.ToString & "'")
        If rsVisual2 IsNot Nothing Then
            With rsVisual2
                If Not (.BOF And .EOF) Then
                    .MoveFirst()

                    .Edit()
                    .Fields("ListeAdi").Value = yeniad
                    .Update(1, 0)
                End If
            End With
        End If
        rsVisual2.Close()
        rsVisual2 = Nothing
        ' Refills List3 so the new name appears in the item text.
        ComboSec()

    End Sub
End Class
