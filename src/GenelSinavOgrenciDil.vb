Public Module GenelSinavOgrenciDil

    ''' <summary>
    ''' Metin cozumleyicisi.
    ''' </summary>
    Public Cozumleyici As Func(Of Integer, String)

    ''' <summary>
    ''' kod numarali metni dilde bulur; bulunamazsa yedek dondurur.
    ''' </summary>
    Public Function Metin(ByVal kod As Integer, ByVal yedek As String) As String
        ' With no resolver set, every call returns the fallback.
        If Cozumleyici IsNot Nothing Then
            ' Any exception from the resolver is swallowed, and the fallback is returned instead.
            Try
                Dim s As String = Cozumleyici(kod)
                ' Blank text, or "***" with or without surrounding spaces, counts as no
                ' translation, so the fallback is used.
                If Not String.IsNullOrWhiteSpace(s) AndAlso s.Trim <> "***" Then Return s
            Catch
            End Try
        End If
        Return yedek
    End Function

    ''' <summary>
    ''' Veritabani sorgularinda gelen sanal sutun adini dilde karsilik olan
    ''' basliga cevirir (Sec_Ad -> Adı, Sec_AdSoyad -> Adı Soyadı ...).
    ''' </summary>
    Public Function SutunBasligi(ByVal sutun As String) As String
        Select Case sutun
            Case "Sec_Ad" : Return Metin(211, "Adı")
            Case "Sec_AdSoyad" : Return Metin(212, "Adı Soyadı")
            Case "Sec_Grup" : Return Metin(234, "Grup")
            Case "Sec_Kod" : Return Metin(246, "Öğrenci No")
            Case "Sec_Soyad" : Return Metin(256, "Soyadı")
            ' Unknown column names become their own heading.
            Case Else : Return sutun
        End Select
    End Function

End Module
