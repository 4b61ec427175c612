''' <summary>
''' Kind of a lesson field (the part after DERS:n:) in the special list: 0 the student's answers and
''' 4 the answer key, both spread into one column per question; 1 score and net, 2 counts and ranks,
''' -1 anything else.
''' </summary>
Public Module GenelSinavOzelListeFormati
    Public Function CevapAlanTuru(alan As String) As Integer
        Select Case If(alan, String.Empty).Trim().ToUpperInvariant()
            Case "OGRENCICEVAP" : Return 0
            Case "DOGRUCEVAP" : Return 4
            Case "PUAN", "NET" : Return 1
            Case "DOGRU", "YANLIS", "BOS", "SORUSAYISI", "SIRA1", "SIRA2" : Return 2
            Case Else : Return -1
        End Select
    End Function
End Module
