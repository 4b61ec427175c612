' Reads fixed-width text records into up to 25 numbered fields, using a table of 25 start/end
' column pairs kept in a 50-line position file. DegIniOku loads that table, SiradanKonumUret
' builds one from field lengths, and DegIniKaydet or DegIniYazYeni write it back in the same
' two-lines-per-field layout. SatirCoz slices one line using the field definitions and the table,
' and DosyaOnizle feeds it the first non-blank lines of a file. Multi-answer fields can run longer
' than their table width, and the surplus shifts every later field in the same line.
Imports System.IO
Imports System.Text
Imports System.Globalization

Public NotInheritable Class TransferMotor

    ''' <summary>
    ''' One field definition. No selects position pair No-1. An Uzunluk of -1 or -2 marks a value
    ''' SatirCoz leaves empty; any other value must be 0..500. CokluCevap makes the width measured
    ''' from the line rather than taken from the table.
    ''' </summary>
    Public NotInheritable Class Alan
        Public Property No As Integer
        Public Property Ad As String
        Public Property Uzunluk As Integer
        Public Property CokluCevap As Boolean

        Public Sub New(alanNo As Integer, alanAdi As String, uzun As Integer, Optional coklu As Boolean = False)
            No = alanNo
            Ad = alanAdi
            Uzunluk = uzun
            CokluCevap = coklu
        End Sub
    End Class

    ''' <summary>
    ''' A 1-based, inclusive column range; the pair 0,0 means the field has no position.
    ''' </summary>
    Public NotInheritable Class Konum
        Public Property Baslangic As Integer
        Public Property Bitis As Integer
        Public Sub New(ilk As Integer, son As Integer)
            Baslangic = ilk
            Bitis = son
        End Sub
    End Class

    Public NotInheritable Class AlanSonucu
        Public Property No As Integer
        Public Property Ad As String
        Public Property Kaynak As String
        Public Property Baslangic As Integer
        Public Property Bitis As Integer
        Public Property Deger As String
    End Class

    ''' <summary>
    ''' Result for one line. Each field that SatirCoz gets through has an AlanSonucu, with an empty
    ''' Deger when nothing was read. Problems that do not stop parsing go to Uyarilar.
    ''' </summary>
    Public NotInheritable Class KayitSonucu
        Public Property SatirNumarasi As Integer
        Public Property HamSatir As String
        Public ReadOnly Property Alanlar As New List(Of AlanSonucu)()
        Public ReadOnly Property Uyarilar As New List(Of String)()
    End Class

    ''' <summary>
    ''' Private, so the class is used only through its Shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Function DegIniOku(dosya As String) As List(Of Konum)
        If String.IsNullOrWhiteSpace(dosya) Then Throw New ArgumentException("INI yolu bos.", NameOf(dosya))
        Dim sat = File.ReadAllLines(dosya)
        If sat.Length <> 50 Then Throw New InvalidDataException("Deg INI dosyasinda tam 50 satir olmali. Bulunan: " & sat.Length)
        Dim sonuc As New List(Of Konum)()
        For i = 0 To 24
            Dim ilk, son As Integer
            ' TryParse here uses the current culture on trimmed text. A value of 0 is allowed
            ' because 0,0 marks an unpositioned field.
            If Not Integer.TryParse(sat(i * 2).Trim(), ilk) OrElse Not Integer.TryParse(sat(i * 2 + 1).Trim(), son) Then
                Throw New InvalidDataException("INI satir " & (i * 2 + 1) & " veya " & (i * 2 + 2) & " sayi degil.")
            End If
            If ilk < 0 OrElse son < 0 Then Throw New InvalidDataException("INI alan " & (i + 1) & ": negatif konum olamaz.")
            sonuc.Add(New Konum(ilk, son))
        Next
        Return sonuc
    End Function

    Public Shared Function SatirCoz(satir As String,
                                    alanlar As IList(Of Alan),
                                    konumlar As IList(Of Konum),
                                    Optional satirNo As Integer = 1) As KayitSonucu
        If satir Is Nothing Then Throw New ArgumentNullException(NameOf(satir))
        If alanlar Is Nothing Then Throw New ArgumentNullException(NameOf(alanlar))
        If konumlar Is Nothing OrElse konumlar.Count <> 25 Then Throw New ArgumentException("25 konum cifti gerekli.", NameOf(konumlar))
        If alanlar.Count > 25 Then Throw New ArgumentException("En cok 25 alan tanimlanabilir.", NameOf(alanlar))

        Dim sonuc As New KayitSonucu() With {.SatirNumarasi = satirNo, .HamSatir = satir}
        ' Running difference between measured and table widths of multi-answer fields already
        ' read. It is added to the start and end of every later field.
        Dim kayma = 0
        Dim gorulenNumaralar As New HashSet(Of Integer)()
        For Each a In alanlar
            If a Is Nothing OrElse a.No < 1 OrElse a.No > 25 OrElse Not gorulenNumaralar.Add(a.No) Then
                Throw New ArgumentException("Alan numaralari tekil olmali ve 1..25 araliginda olmali.")
            End If
        Next

        ' Fields are processed in ascending No order, so the shift flows from lower to higher
        ' numbered fields whatever order the caller used.
        Dim siraliAlanlar As New List(Of Alan)(alanlar)
        siraliAlanlar.Sort(Function(x, y) x.No.CompareTo(y.No))

        For Each tanim In siraliAlanlar
            Dim kon = konumlar(tanim.No - 1)
            Dim a As New AlanSonucu() With {
                .No = tanim.No,
                .Ad = If(tanim.Ad, String.Empty),
                .Deger = "",
                .Baslangic = 0,
                .Bitis = 0
            }

            ' Special lengths return before the length and position checks, so their position pair
            ' is never read and Deger stays empty.
            If tanim.Uzunluk = -1 Then
                ' -1: değer Excel'den gelir
                a.Kaynak = "Excel (-1)"
                sonuc.Alanlar.Add(a)
                Continue For
            ElseIf tanim.Uzunluk = -2 Then
                ' -2: değer Öğrenci veritabanından gelir
                a.Kaynak = "Ogrenci VT (-2)"
                sonuc.Alanlar.Add(a)
                Continue For
            End If

            If tanim.Uzunluk < 0 OrElse tanim.Uzunluk > 500 Then Throw New InvalidDataException("Alan " & tanim.No & ": gecersiz uzunluk " & tanim.Uzunluk)
            ' Checked against the unshifted pair, so an unpositioned field is skipped even when an
            ' earlier multi-answer field shifted the line.
            If kon.Baslangic = 0 AndAlso kon.Bitis = 0 Then
                a.Kaynak = "Konum tanimsiz"
                sonuc.Uyarilar.Add("Alan " & tanim.No & " icin baslangic/bitis tanimsiz.")
                sonuc.Alanlar.Add(a)
                Continue For
            End If
            Dim ilk = kon.Baslangic + kayma
            Dim son = kon.Bitis + kayma

            ' For example, pair 10..14 after a shift of 2 becomes 12..16. A negative shift can
            ' push the start below 1, which throws rather than warns.
            If ilk < 1 OrElse son < ilk Then Throw New InvalidDataException("Alan " & tanim.No & ": konumlar gecersiz.")

            If tanim.CokluCevap Then
                If tanim.Uzunluk = 0 Then Throw New InvalidDataException("Alan " & tanim.No & ": coklu cevap icin soru sayisi 0.")
                Dim eskiUzunluk = 0
                ' When the start is past the line end, the measurement is skipped and kayma is
                ' unchanged. The check below then warns that the field is outside the line.
                If ilk <= satir.Length Then
                    Try
                        eskiUzunluk = CokluCevapUzunlugu(satir, ilk, tanim.Uzunluk)
                    Catch ex As InvalidDataException
                        ' The line ends before the field closes: the rest of the line is kept, as
                        ' for a fixed field cut off by the line end.
                        sonuc.Uyarilar.Add("Alan " & tanim.No & " eksik: satir beklenenden kisa.")
                        son = satir.Length
                    End Try
                End If
                ' For example, a table range of 10..14 (width 5) measured at 7 gives son = ilk + 6
                ' and grows kayma by 2, so a later field at 15..20 is read from 17..22. A shorter
                ' measurement makes the shift negative.
                If eskiUzunluk > 0 Then
                    Dim beklenen = kon.Bitis - kon.Baslangic + 1
                    son = ilk + eskiUzunluk - 1
                    kayma += eskiUzunluk - beklenen
                End If
                a.Kaynak = "TXT - coklu"
            Else
                a.Kaynak = "TXT - sabit"
            End If

            a.Baslangic = ilk
            a.Bitis = son
            ' For example, a 12-character line with ilk 10 and son 14 takes Substring(9, 3), the
            ' characters up to the line end, and adds the short-line warning.
            If ilk > satir.Length Then
                sonuc.Uyarilar.Add("Alan " & tanim.No & " satir uzunlugunun disinda.")
            Else
                Dim deger = satir.Substring(ilk - 1, Math.Min(son, satir.Length) - ilk + 1)
                a.Deger = deger
                If son > satir.Length Then sonuc.Uyarilar.Add("Alan " & tanim.No & " eksik: satir beklenenden kisa.")
            End If
            sonuc.Alanlar.Add(a)
        Next

        Return sonuc
    End Function

    ''' <summary>
    ''' Walks from the 1-based start, counting two units for each space and one for each double
    ''' quote; other characters count nothing. It returns how many characters were passed when the
    ''' count reaches twice soruSayisi. For example, soruSayisi 2 needs 4 units: space, quote, quote
    ''' reach 2, 3, 4 and return 3. Running off the line end throws InvalidDataException, which
    ''' SatirCoz turns into a warning.
    ''' </summary>
    Private Shared Function CokluCevapUzunlugu(satir As String, baslangic As Integer, soruSayisi As Integer) As Integer
        If baslangic < 1 OrElse baslangic > satir.Length Then Throw New InvalidDataException("Coklu cevap baslangici satirin disinda.")
        Dim cift = 0
        For i = baslangic - 1 To satir.Length - 1
            If satir(i) = " "c Then
                cift += 2
            ElseIf satir(i) = """"c Then
                cift += 1
            End If
            If cift >= soruSayisi * 2 Then Return i - (baslangic - 1) + 1
        Next
        Throw New InvalidDataException("Coklu cevap alani sonu bulunamadi (" & soruSayisi & " soru).")
    End Function

    Public Shared Function DosyaOnizle(txtDosya As String,
                                       alanlar As IList(Of Alan),
                                       konumlar As IList(Of Konum),
                                       kodlama As Encoding,
                                       Optional enCokKayit As Integer = 10) As List(Of KayitSonucu)
        If String.IsNullOrWhiteSpace(txtDosya) Then Throw New ArgumentException("TXT yolu bos.", NameOf(txtDosya))
        If kodlama Is Nothing Then Throw New ArgumentNullException(NameOf(kodlama))
        If enCokKayit < 1 OrElse enCokKayit > 1000 Then Throw New ArgumentOutOfRangeException(NameOf(enCokKayit))
        Dim sonuc As New List(Of KayitSonucu)()
        ' The True argument lets a byte order mark in the file override kodlama.
        Using akis As New StreamReader(txtDosya, kodlama, True)
            Dim sno = 0
            ' Stops after enCokKayit parsed records or at the end of the file. Blank lines are
            ' skipped but still counted in sno, so SatirNumarasi is the physical line number. An
            ' exception from SatirCoz ends the whole preview.
            While Not akis.EndOfStream AndAlso sonuc.Count < enCokKayit
                Dim satir = akis.ReadLine()
                sno += 1
                If String.IsNullOrWhiteSpace(satir) Then Continue While
                Dim item = SatirCoz(satir, alanlar, konumlar, sno)
                sonuc.Add(item)
            End While
        End Using
        Return sonuc
    End Function

    ''' <summary>
    ''' Creates the position file only when it does not exist yet. It uses the 50-line format
    ''' DegIniOku reads and writes UTF-8 without a byte order mark. FileMode.CreateNew also refuses
    ''' a file that appears after the File.Exists check.
    ''' </summary>
    Public Shared Sub DegIniYazYeni(dosya As String, konumlar As IList(Of Konum))
        If konumlar Is Nothing OrElse konumlar.Count <> 25 Then Throw New ArgumentException("25 konum ciftine ihtiyac var.")
        If File.Exists(dosya) Then Throw New IOException("Konum dosyasi zaten var; uzerine yazilmadi: " & dosya)

        Dim satirlar = New List(Of String)()
        For Each kon In konumlar
            ' A start of 0 is accepted with any non-negative end; only a positive start needs an
            ' end not before it.
            If kon Is Nothing OrElse kon.Baslangic < 0 OrElse kon.Bitis < 0 OrElse (kon.Baslangic > 0 AndAlso kon.Bitis < kon.Baslangic) Then Throw New InvalidDataException("Gecersiz konum.")
            satirlar.Add(kon.Baslangic.ToString(CultureInfo.InvariantCulture))
            satirlar.Add(kon.Bitis.ToString(CultureInfo.InvariantCulture))
        Next
        Using akis As New FileStream(dosya, FileMode.CreateNew, FileAccess.Write, FileShare.None)
            Using yazar As New StreamWriter(akis, New UTF8Encoding(False))
                For Each satir In satirlar
                    yazar.WriteLine(satir)
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' All 25 pairs are validated before the disk is touched, so an invalid table leaves any
    ''' existing file as it was.
    ''' </summary>
    Public Shared Sub DegIniKaydet(dosya As String, konumlar As IList(Of Konum))
        If String.IsNullOrWhiteSpace(dosya) Then Throw New ArgumentException("INI yolu bos.", NameOf(dosya))
        If konumlar Is Nothing OrElse konumlar.Count <> 25 Then Throw New ArgumentException("25 konum cifti gereklidir.")

        Dim satirlar = New List(Of String)()
        For i = 0 To 24
            Dim kon = konumlar(i)
            ' The Xor rejects a pair with exactly one zero, such as 0,5 or 5,0. A saved pair is
            ' therefore either 0,0 or a positive range whose end is not before its start.
            If kon Is Nothing OrElse kon.Baslangic < 0 OrElse kon.Bitis < 0 OrElse ((kon.Baslangic = 0) Xor (kon.Bitis = 0)) OrElse (kon.Baslangic > 0 AndAlso kon.Bitis < kon.Baslangic) Then
                Throw New InvalidDataException((i + 1) & ". konum cifti gecersiz.")
            End If
            satirlar.Add(kon.Baslangic.ToString(CultureInfo.InvariantCulture))
            satirlar.Add(kon.Bitis.ToString(CultureInfo.InvariantCulture))
        Next

        ' Write through a temporary file in the same directory, then replace or move it onto the target.
        Dim dizin As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(dosya))
        If Not Directory.Exists(dizin) Then Throw New DirectoryNotFoundException(dizin)
        ' Keep the temp beside the target so File.Replace/Move stays on one volume; delete it if it is left over.
        Dim gecici As String = IO.Path.Combine(dizin, "." & IO.Path.GetFileName(dosya) & "." & Guid.NewGuid().ToString("N") & ".tmp")
        Try
            Using akis As New StreamWriter(gecici, False, New UTF8Encoding(False))
                For Each satir In satirlar
                    akis.WriteLine(satir)
                Next
            End Using

            ' File.Replace needs the target to exist, so a first save moves the temp file into
            ' place instead. Passing Nothing keeps no backup copy.
            If File.Exists(dosya) Then
                File.Replace(gecici, dosya, Nothing)
            Else
                File.Move(gecici, dosya)
            End If
        Finally
            ' Runs whether or not writing or replacing threw, so any original exception still
            ' propagates after cleanup.
            If File.Exists(gecici) Then File.Delete(gecici)
        End Try
    End Sub

    ''' <summary>
    ''' Lays the fields end to end from column 1 in field-number order. For example, lengths 3, -1,
    ''' 4 give 1..3, then 0,0, then 4..7, because a special or zero length takes no columns.
    ''' </summary>
    Public Shared Function SiradanKonumUret(uzunluklar As IList(Of Integer)) As List(Of Konum)
        If uzunluklar Is Nothing OrElse uzunluklar.Count <> 25 Then Throw New ArgumentException("25 alan uzunlugu gereklidir.")
        Dim konumlar As New List(Of Konum)()
        Dim bas = 1
        For i = 0 To 24
            Dim u = uzunluklar(i)
            If u = 0 OrElse u = -1 OrElse u = -2 Then
                konumlar.Add(New Konum(0, 0)) ' special-length fields are supplied outside the TXT slicing path
                Continue For
            End If
            ' Once the special values are excluded, only 1..500 is valid, the same upper bound
            ' SatirCoz enforces.
            If u <= 0 OrElse u > 500 Then Throw New InvalidDataException((i + 1) & ". alan icin uzunluk gecersiz: " & u)
            konumlar.Add(New Konum(bas, bas + u - 1))
            bas += u
        Next
        Return konumlar
    End Function

End Class
