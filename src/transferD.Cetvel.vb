' Shows a 70-cell window of the string Satir as a strip of Label6 labels, each captioned with a
' digit of its position and its character, and coloured by the first matching range among up to 25
' start/end pairs held in the Text2 textboxes. Labeller repaints the whole strip for a scroll
' offset. The two mouse-move handlers move a single highlight, tracked in Eski6, and give the
' label it leaves back its range colours. The range matching is repeated in all three routines, so
' a change to the pair layout must be made in each.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class transferD
    Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Moving over the form itself, outside the labels, gives the last highlighted label back its
    ''' range colours; its string position is Eski6 plus the scroll value.
    ''' </summary>
    Private Sub transferD_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim tarih As Object = HScroll1.Value
        Dim Baslangici As Object
        Dim Bitisi As Object
        Dim I As Object
        Dim Sayilacak As Object
        Sayilacak = 0
        Bitisi = 0
        Baslangici = 0

        ' Text2 holds pairs: the even index is the start, the next odd index is the end, and the
        ' even box supplies the colours. A hidden pair keeps the bounds read from the previous
        ' visible one.
        For I = 0 To 48 Step 2
            If Text2.Item(I).Visible Then
                Baslangici = Val(Text2.Item(I).Text)
                Bitisi = Val(Text2.Item(I + 1).Text)
            End If
            If (Eski6 + tarih >= Baslangici And Eski6 + tarih <= Bitisi) Then
                Label6.Item(Eski6).BackColor = Text2(I).BackColor
                Label6.Item(Eski6).ForeColor = Text2(I).ForeColor
                Sayilacak = 1
                Exit For
            End If
        Next I
        ' No range matched, so the default grey background is used.
        If Sayilacak = 0 Then
            Label6.Item(Eski6).BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
            Label6.Item(Eski6).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000012)
        End If
    End Sub
    Private Sub HScroll1_Change(ByVal newScrollValue As Integer)
        Dim bid As Short
        ' Narrowed to Short; the value becomes the first string position shown.
        bid = newScrollValue
        Call Labeller(bid)
    End Sub
    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        On Error Resume Next
        Dim tarih As Object
        Dim Baslangici As Object
        Dim Bitisi As Object
        Dim I As Object
        Dim Sayilacak As Object
        Dim Sira As Integer
        Sira = 999
        ' Finds which of the 70 labels raised the event; 999 stays when the sender is none of
        ' them.
        For I = 0 To 69
            If sender Is Label6.Item(I) Then Sira = I
        Next
        If Sira = 999 Then Exit Sub
        ' Staying on the same, still highlighted label skips the repaint.
        If Sira = Eski6 AndAlso Label6.Item(Sira).BackColor = System.Drawing.ColorTranslator.FromOle(&H80000012) Then Exit Sub
        I = Sira
        tarih = HScroll1.Value
        Sayilacak = 0
        Bitisi = 0
        Baslangici = 0
        For I = 0 To 48 Step 2
            If Text2(I).Visible Then
                Baslangici = Val(Text2(I).Text)
                Bitisi = Val(Text2(I + 1).Text)
            End If
            If (Eski6 + tarih >= Baslangici And Eski6 + tarih <= Bitisi) Then
                Label6.Item(Eski6).BackColor = Text2(I).BackColor
                Label6.Item(Eski6).ForeColor = Text2(I).ForeColor
                Sayilacak = 1
                Exit For
            End If
        Next I
        If Sayilacak = 0 Then
            Label6.Item(Eski6).BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
            Label6.Item(Eski6).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000012)
        End If
        ' The newly entered label gets the inverted highlight colours and becomes Eski6 for the
        ' next move.
        Label6.Item(Sira).BackColor = System.Drawing.ColorTranslator.FromOle(&H80000012)
        Label6.Item(Sira).ForeColor = System.Drawing.ColorTranslator.FromOle(&H8000000E)
        Eski6 = Sira
    End Sub
    Private Sub Labeller(ByRef Baslangici As Short)
        Dim kacta As Object
        Dim dakika As Integer
        Dim benlik As Object
        Dim Sayilacak As Object
        Dim alti As Object
        Dim lec As Object
        Dim I As Object
        Dim dsa As String
        Dim BasDeger As Object
        Dim Bitisi As Object

        lec = Len(Satir)
        If Len(Satir) < Baslangici + 70 Then alti = (Len(Satir)) - Baslangici Else alti = 70
        If Baslangici > 0 Then
            For I = 0 To 69
                benlik = Mid(Satir, Baslangici + I, 1)
                dakika = Baslangici + I
                ' The caption keeps the last two digits and shows only the last one unless it is
                ' zero: 123 gives " 3", 120 gives "20", 5 gives " 5".
                dsa = Trim(Str(dakika))
                If Len(dsa) > 2 Then dsa = Mid(dsa, 2, 2)
                If Len(dsa) < 2 Then dsa = "0" & dsa
                If Mid(dsa, 2, 1) = "0" Then
                Else
                    dsa = " " & Mid(dsa, 2, 1)
                End If
                Label6.Item(I).Text = dsa & " " & benlik

                kacta = 0
                BasDeger = 0
                Bitisi = 0
                For Sayilacak = 0 To 48 Step 2
                    If Text2(Sayilacak).Visible Then
                        BasDeger = Val(Text2(Sayilacak).Text)
                        Bitisi = Val(Text2(Sayilacak + 1).Text)
                    End If
                    If (Baslangici + I >= BasDeger And Baslangici + I <= Bitisi) Then
                        Label6.Item(I).BackColor = Text2(Sayilacak).BackColor
                        Label6.Item(I).ForeColor = Text2(Sayilacak).ForeColor
                        kacta = 1
                        Exit For
                    End If
                Next Sayilacak
                If kacta = 0 Then
                    Label6.Item(I).BackColor = System.Drawing.ColorTranslator.FromOle(&HE0E0E0)
                    Label6.Item(I).ForeColor = System.Drawing.ColorTranslator.FromOle(&H80000012)
                End If
            Next I
        End If
    End Sub
    Private Sub bosalt()
        Dim dsa As Object
        ' Empties the 25 Label3 captions.
        For dsa = 0 To 24
            Label3.Item(dsa).Text = ""
        Next
    End Sub
	
	Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.TextChanged
		' Records that Text1 was edited.
		Degisti = True
	End Sub
End Class
