' Stand-in for the DAO engine (Microsoft.Office.Interop.Access.Dao; Access is not on this machine).
' A .accdb/.mdb path is an SQLite file (System.Data.SQLite); OpenDatabase(..., "Excel 5.0;" or "Excel 12.0 Xml;") reads a
' workbook through ClosedXML into an in-memory database, one table per sheet, and writes it back on Close.
' Errors are raised as DAO does (COMException, Err.Number = DAO error number).
Imports System.Data.SQLite
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Access.Dao

    Public Enum DataTypeEnum
        dbBoolean = 1
        dbByte = 2
        dbInteger = 3
        dbLong = 4
        dbCurrency = 5
        dbSingle = 6
        dbDouble = 7
        dbDate = 8
        dbText = 10
        dbLongBinary = 11
        dbMemo = 12
    End Enum

    Public Enum UpdateTypeEnum
        dbUpdateRegular = 1
        dbUpdateCurrentRecord = 2
        dbUpdateBatch = 4
    End Enum

    Public Enum RecordsetTypeEnum
        dbOpenTable = 1
        dbOpenDynaset = 2
        dbOpenSnapshot = 4
        dbOpenForwardOnly = 8
        dbOpenDynamic = 16
    End Enum

    Friend Module DaoOrtak
        Friend Function Hata(no As Integer, mesaj As String) As Exception
            Return New COMException(mesaj, &H800A0000 Or no)
        End Function

        Friend Function Tirnak(ad As String) As String
            Return """" & ad.Replace("""", """""") & """"
        End Function

        ' Declared SQLite type -> DAO type and size.
        Friend Function TipCoz(bildirilen As String, ByRef boy As Integer) As Short
            Dim t = If(bildirilen, "").ToUpperInvariant().Trim()
            boy = 0
            Dim p = t.IndexOf("("c)
            If p >= 0 Then
                Integer.TryParse(t.Substring(p + 1).TrimEnd(")"c), boy)
                t = t.Substring(0, p).Trim()
            End If
            Select Case t
                Case "TEXT", "VARCHAR", "CHAR", "NVARCHAR" : If boy = 0 Then boy = 255
                    Return DataTypeEnum.dbText
                Case "LONGTEXT", "MEMO", "NOTE" : Return DataTypeEnum.dbMemo
                Case "BIT", "BOOLEAN", "YESNO" : boy = 1 : Return DataTypeEnum.dbBoolean
                Case "BYTE" : boy = 1 : Return DataTypeEnum.dbByte
                Case "SHORT", "SMALLINT" : boy = 2 : Return DataTypeEnum.dbInteger
                Case "LONG", "INTEGER", "INT", "COUNTER" : boy = 4 : Return DataTypeEnum.dbLong
                Case "SINGLE" : boy = 4 : Return DataTypeEnum.dbSingle
                Case "DOUBLE", "FLOAT", "REAL" : boy = 8 : Return DataTypeEnum.dbDouble
                Case "CURRENCY", "MONEY" : boy = 8 : Return DataTypeEnum.dbCurrency
                Case "DATETIME", "DATE" : boy = 8 : Return DataTypeEnum.dbDate
                Case "BLOB", "LONGBINARY" : Return DataTypeEnum.dbLongBinary
            End Select
            Return 0
        End Function

        ' DAO type -> declared SQLite type of a new column. Yes/No holds no Null, as in Access.
        Friend Function TipAdi(tip As Short, boy As Integer) As String
            Select Case tip
                Case DataTypeEnum.dbBoolean : Return "BIT NOT NULL DEFAULT 0"
                Case DataTypeEnum.dbByte : Return "BYTE"
                Case DataTypeEnum.dbInteger : Return "SHORT"
                Case DataTypeEnum.dbLong : Return "LONG"
                Case DataTypeEnum.dbCurrency : Return "CURRENCY"
                Case DataTypeEnum.dbSingle : Return "SINGLE"
                Case DataTypeEnum.dbDouble : Return "DOUBLE"
                Case DataTypeEnum.dbDate : Return "DATETIME"
                Case DataTypeEnum.dbMemo : Return "LONGTEXT COLLATE NOCASE"
                Case DataTypeEnum.dbLongBinary : Return "BLOB"
            End Select
            Return "TEXT(" & If(boy > 0, boy, 255) & ") COLLATE NOCASE"
        End Function

        ' A value as the field type holds it; raises 3421 when it does not convert.
        Friend Function Donustur(v As Object, tip As Short) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            Try
                Select Case tip
                    Case DataTypeEnum.dbText, DataTypeEnum.dbMemo : Return CStr(v)
                    Case DataTypeEnum.dbBoolean : Return CBool(v)
                    Case DataTypeEnum.dbByte : Return CByte(v)
                    Case DataTypeEnum.dbInteger : Return CShort(v)
                    Case DataTypeEnum.dbLong : Return CInt(v)
                    Case DataTypeEnum.dbSingle : Return CSng(v)
                    Case DataTypeEnum.dbDouble : Return CDbl(v)
                    Case DataTypeEnum.dbCurrency : Return CDec(v)
                    Case DataTypeEnum.dbDate
                        ' A text is read as a date, as Access reads the program's dd.MM.yyyy.
                        Dim t As Date
                        If TypeOf v Is String AndAlso Date.TryParseExact(CStr(v).Trim(), "dd.MM.yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, t) Then Return t
                        Return CDate(v)
                End Select
            Catch ex As Exception
                Throw Hata(3421, "Data type conversion error.")
            End Try
            Return v
        End Function

        ' Access order: Null first, numbers by value, text without regard to case.
        Friend Function Karsilastir(a As Object, b As Object) As Integer
            Dim an = a Is Nothing OrElse TypeOf a Is DBNull, bn = b Is Nothing OrElse TypeOf b Is DBNull
            If an OrElse bn Then Return If(an, 0, 1) - If(bn, 0, 1)
            If Not TypeOf a Is String AndAlso Not TypeOf b Is String AndAlso Not TypeOf a Is DateTime AndAlso Not TypeOf b Is DateTime Then
                Return CDbl(a).CompareTo(CDbl(b))
            End If
            If TypeOf a Is DateTime AndAlso TypeOf b Is DateTime Then Return CDate(a).CompareTo(CDate(b))
            Return String.Compare(CStr(a), CStr(b), CultureInfo.CurrentCulture, CompareOptions.IgnoreCase)
        End Function
    End Module

    Public Class DBEngine
        ''' <summary>
        ''' Options and ReadOnly are ignored, so a database opened read-only can still be written in
        ''' this stub, unlike DAO. Connect only chooses between the SQLite file and a workbook.
        ''' </summary>
        Public Function OpenDatabase(Name As String, Optional Options As Object = Nothing, Optional [ReadOnly] As Object = Nothing, Optional Connect As Object = Nothing) As Database
            Dim yol = Name.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(yol) Then Throw Hata(3024, "Could not find file '" & Name & "'.")
            If Connect IsNot Nothing AndAlso CStr(Connect).StartsWith("Excel", StringComparison.OrdinalIgnoreCase) Then
                Return New Database(yol, True)
            End If
            Return New Database(yol, False)
        End Function

        ''' <summary>
        ''' DstLocale, Options and SrcLocale are ignored in this stub, so no locale, version or
        ''' encryption option that DAO's CompactDatabase accepts has any effect.
        ''' </summary>
        Public Sub CompactDatabase(SrcName As String, DstName As String, Optional DstLocale As Object = Nothing, Optional Options As Object = Nothing, Optional SrcLocale As Object = Nothing)
            Dim hedef = IO.Path.GetFullPath(DstName.Replace("\"c, IO.Path.DirectorySeparatorChar))
            If IO.File.Exists(hedef) Then Throw Hata(3204, "Database already exists.")
            Dim db = OpenDatabase(SrcName)
            Using cmd As New SQLiteCommand("VACUUM INTO @d", db.Cn)
                cmd.Parameters.AddWithValue("@d", hedef)
                cmd.ExecuteNonQuery()
            End Using
            db.Close()
        End Sub
    End Class

    Public Class Database
        Friend Cn As SQLiteConnection
        Private ReadOnly _Name As String
        Private ReadOnly Calisma As IXLWorkbook
        Friend ExcelDegisti As Boolean
        Friend Surum As Long      ' writes through this connection

        ' Changes when this connection or another one has written to the file.
        Friend Function Durum() As String
            Using cmd As New SQLiteCommand("PRAGMA data_version", Cn)
                Return Convert.ToString(cmd.ExecuteScalar()) & ":" & Surum
            End Using
        End Function

        Friend Sub New(yol As String, excel As Boolean)
            _Name = yol
            If Not excel Then
                Cn = New SQLiteConnection("Data Source=" & yol & ";Version=3;")
                Cn.Open()
                Return
            End If
            Cn = New SQLiteConnection("Data Source=:memory:;Version=3;")
            Cn.Open()
            Calisma = New XLWorkbook(yol)
            For Each ws In Calisma.Worksheets
                Dim son = If(ws.LastColumnUsed() Is Nothing, 0, ws.LastColumnUsed().ColumnNumber())
                Dim adlar As New List(Of String)
                For c = 1 To son
                    Dim ad = ws.Cell(1, c).GetString().Trim()
                    If ad = "" OrElse adlar.Contains(ad, StringComparer.OrdinalIgnoreCase) Then ad = "F" & c
                    adlar.Add(ad)
                Next
                If adlar.Count = 0 Then adlar.Add("F1")
                Calistir("CREATE TABLE " & Tirnak(ws.Name) & " (" & String.Join(", ", adlar.Select(Function(a) Tirnak(a))) & ")")
                Dim sonSatir = If(ws.LastRowUsed() Is Nothing, 1, ws.LastRowUsed().RowNumber())
                For r = 2 To sonSatir
                    Dim degerler As New List(Of Object)
                    For c = 1 To adlar.Count
                        Dim v = ws.Cell(r, c).Value
                        Select Case v.Type
                            Case XLDataType.Blank : degerler.Add(DBNull.Value)
                            Case XLDataType.Number : degerler.Add(v.GetNumber())
                            Case XLDataType.Boolean : degerler.Add(v.GetBoolean())
                            Case XLDataType.DateTime : degerler.Add(v.GetDateTime())
                            Case Else : degerler.Add(v.ToString())
                        End Select
                    Next
                    Calistir("INSERT INTO " & Tirnak(ws.Name) & " VALUES (" & String.Join(", ", Enumerable.Range(0, adlar.Count).Select(Function(i) "@p" & i)) & ")", degerler.ToArray())
                Next
            Next
        End Sub

        Friend Sub Calistir(sql As String, ParamArray degerler() As Object)
            Using cmd As New SQLiteCommand(sql, Cn)
                For i = 0 To degerler.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, degerler(i))
                Next
                Try
                    cmd.ExecuteNonQuery()
                    Surum += 1
                Catch ex As SQLiteException
                    Throw Hata(3000, ex.Message)
                End Try
            End Using
        End Sub

        Friend Function TabloAdi(ad As String) As String
            Using cmd As New SQLiteCommand("SELECT name FROM sqlite_master WHERE type='table' AND name=@n COLLATE NOCASE", Cn)
                cmd.Parameters.AddWithValue("@n", ad.Trim())
                Return TryCast(cmd.ExecuteScalar(), String)
            End Using
        End Function

        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        Public ReadOnly Property TableDefs As TableDefs
            Get
                Return New TableDefs(Me)
            End Get
        End Property

        ''' <summary>
        ''' Type, Options and LockEdit are ignored in this stub. A table name always gives a
        ''' table-type recordset, which takes Index and Seek, and any SELECT gives a dynaset. In
        ''' DAO, dbOpenDynaset or dbOpenSnapshot on a table name gives a recordset without Seek.
        ''' </summary>
        Public Function OpenRecordset(Name As String, Optional Type As Object = Nothing, Optional Options As Object = Nothing, Optional LockEdit As Object = Nothing) As Recordset
            If Regex.IsMatch(Name, "^\s*select\s", RegexOptions.IgnoreCase) Then Return New Recordset(Me, Name, Nothing)
            Dim tablo = TabloAdi(Name.Trim().Trim("["c, "]"c))
            If tablo Is Nothing Then Throw Hata(3078, "The Microsoft Access database engine cannot find the input table or query '" & Name & "'.")
            Return New Recordset(Me, tablo)
        End Function

        ''' <summary>
        ''' Attributes, SourceTableName and Connect are ignored in this stub, so no linked table can
        ''' be made, unlike DAO, where these describe an attached table.
        ''' </summary>
        Public Function CreateTableDef(Optional Name As Object = Nothing, Optional Attributes As Object = Nothing, Optional SourceTableName As Object = Nothing, Optional Connect As Object = Nothing) As TableDef
            Return New TableDef With {.Name = CStr(Name)}
        End Function

        ''' <summary>
        ''' The Name is dropped in this stub, so the QueryDef is always a temporary one that is
        ''' never stored in the database, unlike DAO, which saves a named QueryDef.
        ''' </summary>
        Public Function CreateQueryDef(Optional Name As Object = Nothing, Optional SQLText As Object = Nothing) As QueryDef
            Return New QueryDef(Me) With {.SQL = CStr(SQLText)}
        End Function

        ''' <summary>
        ''' Options is ignored in this stub, so DAO's dbFailOnError and similar flags have no
        ''' effect. Any SQLite error is always raised as error 3000.
        ''' </summary>
        Public Sub Execute(Query As String, Optional Options As Object = Nothing)
            Calistir(Query)
            ExcelDegisti = True
        End Sub

        Public Sub Close()
            If Cn Is Nothing Then Return
            If Calisma IsNot Nothing AndAlso ExcelDegisti Then
                For Each ws In Calisma.Worksheets
                    Dim rs = New Recordset(Me, ws.Name)
                    Dim r = 1
                    If ws.LastRowUsed() IsNot Nothing AndAlso ws.LastRowUsed().RowNumber() > 1 Then ws.Rows(2, ws.LastRowUsed().RowNumber()).Clear()
                    Do While Not rs.EOF
                        r += 1
                        For c = 0 To rs.Fields.Count - 1
                            Dim v = rs.Fields(c).Value
                            If TypeOf v Is DBNull Then Continue For
                            If TypeOf v Is String Then
                                ws.Cell(r, c + 1).Value = CStr(v)
                            ElseIf TypeOf v Is Boolean Then
                                ws.Cell(r, c + 1).Value = CBool(v)
                            ElseIf TypeOf v Is DateTime Then
                                ws.Cell(r, c + 1).Value = CDate(v)
                            Else
                                ws.Cell(r, c + 1).Value = CDbl(v)
                            End If
                        Next
                        rs.MoveNext()
                    Loop
                Next
                Calisma.Save()
            End If
            Cn.Close()
            Cn = Nothing
        End Sub
    End Class

    Public Class TableDefs
        Implements IEnumerable
        Private ReadOnly Db As Database

        Friend Sub New(db As Database)
            Me.Db = db
        End Sub

        Private Function Liste() As List(Of TableDef)
            Dim l As New List(Of TableDef)
            Using cmd As New SQLiteCommand("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite\_%' ESCAPE '\' ORDER BY rowid", Db.Cn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        l.Add(New TableDef With {.Name = r.GetString(0), .Db = Db})
                    End While
                End Using
            End Using
            Return l
        End Function

        Default Public ReadOnly Property Item(Index As Object) As TableDef
            Get
                Dim l = Liste()
                If TypeOf Index Is String Then
                    Dim t = l.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(Index).Trim(), StringComparison.OrdinalIgnoreCase))
                    If t IsNot Nothing Then Return t
                ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < l.Count Then
                    Return l(CInt(Index))
                End If
                Throw Hata(3265, "Item not found in this collection.")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Liste().Count
            End Get
        End Property

        Public Sub Append([Object] As Object)
            Dim td As TableDef = [Object]
            If Db.TabloAdi(td.Name) IsNot Nothing Then Throw Hata(3010, "Table '" & td.Name & "' already exists.")
            If td.YeniAlanlar.Count = 0 Then Throw Hata(3264, "No field defined--cannot append TableDef or Index.")
            Db.Calistir("CREATE TABLE " & Tirnak(td.Name) & " (" & String.Join(", ", td.YeniAlanlar.Select(Function(f) Tirnak(f.Name) & " " & TipAdi(f.Type, f.Size))) & ")")
            td.Db = Db
            For Each ix In td.YeniIndexler
                td.Indexes.Append(ix)
            Next
        End Sub

        Public Sub Delete(Name As String)
            Dim t = Db.TabloAdi(Name)
            If t Is Nothing Then Throw Hata(3265, "Item not found in this collection.")
            Db.Calistir("DROP TABLE " & Tirnak(t))
        End Sub

        ''' <summary>
        ''' Empty in this stub, and no refresh is needed because each read rebuilds the list from
        ''' sqlite_master. DAO's Refresh brings the collection up to date with the database.
        ''' </summary>
        Public Sub Refresh()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Liste().GetEnumerator()
        End Function
    End Class

    Public Class TableDef
        Friend Db As Database
        Friend YeniAlanlar As New List(Of Field)
        Friend YeniIndexler As New List(Of Index)
        Public Property Name As String

        Public ReadOnly Property Fields As Fields
            Get
                If Db Is Nothing Then Return New Fields(YeniAlanlar, AddressOf AlanEkle)
                Dim l As New List(Of Field)
                Using cmd As New SQLiteCommand("PRAGMA table_info(" & Tirnak(Name) & ")", Db.Cn)
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            Dim boy As Integer
                            Dim tip = TipCoz(Convert.ToString(r("type")), boy)
                            l.Add(New Field With {.Name = CStr(r("name")), .Type = tip, .Size = boy})
                        End While
                    End Using
                End Using
                Return New Fields(l, AddressOf AlanEkle)
            End Get
        End Property

        Public ReadOnly Property Indexes As Indexes
            Get
                If Db Is Nothing Then Return New Indexes(Me, YeniIndexler)
                Dim l As New List(Of Index)
                For Each ad In IndexAdlari()
                    Dim ix As New Index With {.Name = ad.Key, .Unique = ad.Value.Item2}
                    Using cmd As New SQLiteCommand("PRAGMA index_info(" & Tirnak(ad.Value.Item1) & ")", Db.Cn)
                        Using r = cmd.ExecuteReader()
                            While r.Read()
                                ix.Kolonlar.Add(CStr(r("name")))
                            End While
                        End Using
                    End Using
                    l.Add(ix)
                Next
                Return New Indexes(Me, l)
            End Get
        End Property

        ' DAO index name -> (SQLite index name, unique). SQLite names are "<table>_<index>".
        Friend Function IndexAdlari() As Dictionary(Of String, Tuple(Of String, Boolean))
            Dim d As New Dictionary(Of String, Tuple(Of String, Boolean))(StringComparer.OrdinalIgnoreCase)
            Using cmd As New SQLiteCommand("PRAGMA index_list(" & Tirnak(Name) & ")", Db.Cn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim ad = CStr(r("name"))
                        If ad.StartsWith("sqlite_") Then Continue While
                        Dim kisa = If(ad.StartsWith(Name & "_", StringComparison.OrdinalIgnoreCase), ad.Substring(Name.Length + 1), ad)
                        d(kisa) = Tuple.Create(ad, Convert.ToInt32(r("unique")) <> 0)
                    End While
                End Using
            End Using
            Return d
        End Function

        Private Sub AlanEkle(f As Field)
            If Db Is Nothing Then
                YeniAlanlar.Add(f)
            Else
                If Fields.Cast(Of Field).Any(Function(x) String.Equals(x.Name, f.Name, StringComparison.OrdinalIgnoreCase)) Then Throw Hata(3191, "Cannot define field more than once.")
                Db.Calistir("ALTER TABLE " & Tirnak(Name) & " ADD COLUMN " & Tirnak(f.Name) & " " & TipAdi(f.Type, f.Size))
            End If
        End Sub

        Public Function CreateField(Optional Name As Object = Nothing, Optional Type As Object = Nothing, Optional Size As Object = Nothing) As Field
            Return New Field With {.Name = CStr(Name), .Type = If(Type Is Nothing, 0S, CShort(Type)), .Size = If(Size Is Nothing, 0, CInt(Size))}
        End Function

        Public Function CreateIndex(Optional Name As Object = Nothing) As Index
            Return New Index With {.Name = CStr(Name)}
        End Function
    End Class

    Public Class Fields
        Implements IEnumerable
        Private ReadOnly Liste As List(Of Field)
        Private ReadOnly Adlar As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly Ekle As Action(Of Field)

        Friend Sub New(liste As List(Of Field), ekle As Action(Of Field))
            Me.Liste = liste
            Me.Ekle = ekle
            For Each f In liste
                If Not Adlar.ContainsKey(f.Name) Then Adlar.Add(f.Name, f)
            Next
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                If TypeOf Index Is String Then
                    If Adlar.ContainsKey(CStr(Index)) Then Return Adlar(CStr(Index))
                ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < Liste.Count Then
                    Return Liste(CInt(Index))
                End If
                Throw Hata(3265, "Item not found in this collection.")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Liste.Count
            End Get
        End Property

        Public Sub Append([Object] As Object)
            If Ekle Is Nothing Then Throw Hata(3219, "Invalid operation.")
            Ekle(DirectCast([Object], Field))
        End Sub

        ''' <summary>
        ''' Empty in this stub, so a Fields object keeps the columns it was built with. Read
        ''' TableDef.Fields again to see columns added since, where DAO's Refresh would update the
        ''' collection.
        ''' </summary>
        Public Sub Refresh()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Liste.GetEnumerator()
        End Function
    End Class

    Public Class Field
        Friend Rs As Recordset
        Friend Sira As Integer
        Private _Value As Object
        Public Property Name As String
        Public Property Type As Short
        Public Property Size As Integer
        ''' <summary>
        ''' Stored but never used when columns are created, so Required and AllowZeroLength are not
        ''' enforced in this stub, unlike DAO, which rejects Null or zero-length values as these
        ''' properties say.
        ''' </summary>
        Public Property AllowZeroLength As Boolean
        Public Property Required As Boolean

        Public Property Value As Object
            Get
                If Rs Is Nothing Then Return _Value
                Return Rs.Oku(Sira)
            End Get
            Set(value As Object)
                If Rs Is Nothing Then _Value = value Else Rs.Yaz(Sira, value)
            End Set
        End Property
    End Class

    Public Class Indexes
        Implements IEnumerable
        Private ReadOnly Td As TableDef
        Private ReadOnly Liste As List(Of Index)

        Friend Sub New(td As TableDef, liste As List(Of Index))
            Me.Td = td
            Me.Liste = liste
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As Index
            Get
                If TypeOf Index Is String Then
                    Dim f = Liste.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If f IsNot Nothing Then Return f
                ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < Liste.Count Then
                    Return Liste(CInt(Index))
                End If
                Throw Hata(3265, "Item not found in this collection.")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Liste.Count
            End Get
        End Property

        Public Sub Append([Object] As Object)
            Dim ix As Index = [Object]
            If Td.Db Is Nothing Then
                Td.YeniIndexler.Add(ix)
                Return
            End If
            If Td.IndexAdlari().ContainsKey(ix.Name) Then Throw Hata(3284, "Index already exists.")
            If ix.Kolonlar.Count = 0 Then Throw Hata(3264, "No field defined--cannot append TableDef or Index.")
            ' Primary only makes a UNIQUE index in this stub, not a primary key as in DAO. Reading
            ' Indexes back always gives Primary = False.
            Td.Db.Calistir("CREATE " & If(ix.Unique OrElse ix.Primary, "UNIQUE ", "") & "INDEX " & Tirnak(Td.Name & "_" & ix.Name) & " ON " & Tirnak(Td.Name) & " (" & String.Join(", ", ix.Kolonlar.Select(Function(k) Tirnak(k))) & ")")
        End Sub

        ''' <summary>
        ''' Empty in this stub, so an Indexes object keeps the indexes it was built with. Read
        ''' TableDef.Indexes again to see new ones, where DAO's Refresh would update the collection.
        ''' </summary>
        Public Sub Refresh()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Liste.GetEnumerator()
        End Function
    End Class

    Public Class Index
        Friend Kolonlar As New List(Of String)
        Public Property Name As String
        Public Property Primary As Boolean
        Public Property Unique As Boolean

        Public ReadOnly Property Fields As Object
            Get
                Return New Fields(Kolonlar.Select(Function(k) New Field With {.Name = k}).ToList(), Sub(f) Kolonlar.Add(f.Name))
            End Get
        End Property

        Public Function CreateField(Optional Name As Object = Nothing, Optional Type As Object = Nothing, Optional Size As Object = Nothing) As Field
            Return New Field With {.Name = CStr(Name)}
        End Function
    End Class

    Public Class QueryDef
        Private ReadOnly Db As Database
        Private ReadOnly _Parameters As New Parameters
        Private _SQL As String

        Friend Sub New(db As Database)
            Me.Db = db
        End Sub

        ' "PARAMETERS p Text; select ... [p]": each declared parameter becomes one SQLite parameter.
        Public Property SQL As String
            Get
                Return _SQL
            End Get
            Set(value As String)
                _SQL = value
                Dim m = Regex.Match(value, "^\s*PARAMETERS\s+([^;]*);", RegexOptions.IgnoreCase)
                If Not m.Success Then Return
                For Each tanim In m.Groups(1).Value.Split(","c)
                    Dim ad = Regex.Match(tanim.Trim(), "^(\[[^\]]+\]|\S+)").Value.Trim("["c, "]"c)
                    _Parameters.Liste(ad) = New Parameter With {.Name = ad}
                Next
            End Set
        End Property

        Public ReadOnly Property Parameters As Parameters
            Get
                Return _Parameters
            End Get
        End Property

        ''' <summary>
        ''' Type, Options and LockEdit are ignored in this stub. The result is updatable when the
        ''' SQL is a plain one-table SELECT, whatever type was asked for.
        ''' </summary>
        Public Function OpenRecordset(Optional Type As Object = Nothing, Optional Options As Object = Nothing, Optional LockEdit As Object = Nothing) As Recordset
            Dim metin = Regex.Replace(_SQL, "^\s*PARAMETERS\s+[^;]*;", "", RegexOptions.IgnoreCase)
            Dim degerler As New Dictionary(Of String, Object)
            Dim i = 0
            For Each p In _Parameters.Liste.Values
                metin = Regex.Replace(metin, "\[" & Regex.Escape(p.Name) & "\]", "@q" & i, RegexOptions.IgnoreCase)
                degerler("@q" & i) = If(p.Value, DBNull.Value)
                i += 1
            Next
            Return New Recordset(Db, metin, degerler)
        End Function
    End Class

    Public Class Parameters
        Friend Liste As New Dictionary(Of String, Parameter)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(Index As Object) As Parameter
            Get
                If TypeOf Index Is String AndAlso Liste.ContainsKey(CStr(Index)) Then Return Liste(CStr(Index))
                If Not TypeOf Index Is String AndAlso CInt(Index) >= 0 AndAlso CInt(Index) < Liste.Count Then Return Liste.Values.ElementAt(CInt(Index))
                Throw Hata(3265, "Item not found in this collection.")
            End Get
        End Property
    End Class

    Public Class Parameter
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class Recordset
        Private Class Satir
            Public Id As Long
            Public D As Object()
        End Class

        Private ReadOnly Db As Database
        Private ReadOnly Tablo As String         ' table written to; Nothing when read-only
        Private ReadOnly TabloTipi As Boolean    ' table-type recordset (Index/Seek)
        Private ReadOnly Alanlar As New List(Of Field)
        Private ReadOnly Satirlar As New List(Of Satir)
        Private Konum As Integer
        Private Silindi As Boolean
        Private Tampon As Object()
        Private Degisti As Boolean()
        Private Yeni As Boolean
        Private _Index As String
        Private IndexKolon As Integer()
        Private _NoMatch As Boolean
        Private _Fields As Fields
        Private Gorulen As String

        ' Table-type recordset: all rows of the table in physical order.
        Friend Sub New(db As Database, tablo As String)
            Me.Db = db
            Me.Tablo = tablo
            TabloTipi = True
            Yukle("SELECT rowid AS __rid, * FROM " & Tirnak(tablo) & " ORDER BY rowid", Nothing)
            Gorulen = db.Durum()
        End Sub

        ' Like DAO's table-type recordsets, it sees the rows that other recordsets or connections
        ' wrote since it was read; the current row stays current.
        Private Sub Tazele()
            If Not TabloTipi OrElse Tampon IsNot Nothing OrElse Gorulen = Db.Durum() Then Return
            Dim id = If(Konum >= 0 AndAlso Konum < Satirlar.Count, Satirlar(Konum).Id, -1L)
            Satirlar.Clear()
            Yukle("SELECT rowid AS __rid, * FROM " & Tirnak(Tablo) & " ORDER BY rowid", Nothing)
            If IndexKolon IsNot Nothing Then
                Dim sirali = Satirlar.OrderBy(Function(x) x, Comparer(Of Satir).Create(AddressOf AnahtarKarsilastir)).ToList()
                Satirlar.Clear()
                Satirlar.AddRange(sirali)
            End If
            Konum = Satirlar.FindIndex(Function(x) x.Id = id)
            If Konum < 0 Then Konum = Satirlar.Count
            Gorulen = Db.Durum()
        End Sub

        ' Dynaset on SQL text; a plain one-table SELECT stays updatable.
        Friend Sub New(db As Database, sql As String, degerler As Dictionary(Of String, Object))
            Me.Db = db
            Dim m = Regex.Match(sql, "^\s*select\s+(.*?)\s+from\s+(\[[^\]]+\]|""[^""]+""|\w+)\s*(where\s.*|order\s+by\s.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success AndAlso Not Regex.IsMatch(m.Groups(1).Value, "^\s*distinct\s|\b(count|sum|avg|min|max)\s*\(", RegexOptions.IgnoreCase) Then
                Tablo = db.TabloAdi(m.Groups(2).Value.Trim("["c, "]"c, """"c))
            End If
            If Tablo IsNot Nothing Then
                sql = Regex.Replace(sql, "^\s*select\s", "SELECT " & Tirnak(Tablo) & ".rowid AS __rid, ", RegexOptions.IgnoreCase)
            End If
            Yukle(sql, degerler)
        End Sub

        Private Sub Yukle(sql As String, degerler As Dictionary(Of String, Object))
            Using cmd As New SQLiteCommand(sql, Db.Cn)
                If degerler IsNot Nothing Then
                    For Each p In degerler
                        cmd.Parameters.AddWithValue(p.Key, p.Value)
                    Next
                End If
                Dim r As SQLiteDataReader
                Try
                    r = cmd.ExecuteReader()
                Catch ex As SQLiteException
                    Throw Hata(3061, ex.Message)
                End Try
                Using r
                    Dim idKolon = -1
                    Dim yeniden = Alanlar.Count > 0
                    For i = 0 To r.FieldCount - 1
                        If r.GetName(i) = "__rid" Then idKolon = i : Continue For
                        If yeniden Then Continue For
                        Dim boy As Integer
                        Dim tip = TipCoz(r.GetDataTypeName(i), boy)
                        Alanlar.Add(New Field With {.Name = r.GetName(i), .Type = tip, .Size = boy, .Rs = Me, .Sira = Alanlar.Count})
                    Next
                    While r.Read()
                        Dim s As New Satir With {.D = New Object(Alanlar.Count - 1) {}}
                        Dim k = 0
                        For i = 0 To r.FieldCount - 1
                            If i = idKolon Then s.Id = r.GetInt64(i) : Continue For
                            If k >= Alanlar.Count Then Continue For
                            Dim v As Object
                            Try
                                v = r.GetValue(i)
                            Catch ex As Exception
                                v = DBNull.Value
                            End Try
                            Try
                                s.D(k) = Donustur(v, Alanlar(k).Type)
                            Catch ex As Exception
                                s.D(k) = v
                            End Try
                            k += 1
                        Next
                        Satirlar.Add(s)
                    End While
                End Using
            End Using
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return Konum >= Satirlar.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Return Konum < 0 OrElse Satirlar.Count = 0
            End Get
        End Property

        Public ReadOnly Property NoMatch As Boolean
            Get
                Return _NoMatch
            End Get
        End Property

        ''' <summary>
        ''' Every row is loaded when the recordset opens, so this is the full count at once. In DAO
        ''' a dynaset counts only the rows visited until MoveLast.
        ''' </summary>
        Public ReadOnly Property RecordCount As Integer
            Get
                Return Satirlar.Count
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                If _Fields Is Nothing Then _Fields = New Fields(Alanlar, Nothing)
                Return _Fields
            End Get
        End Property

        ' Choosing an index puts the rows in its key order and moves to the first.
        Public Property Index As String
            Get
                Return _Index
            End Get
            Set(value As String)
                If Not TabloTipi Then Throw Hata(3251, "Operation is not supported for this type of object.")
                Dim td As New TableDef With {.Name = Tablo, .Db = Db}
                Dim ix As Index = Nothing
                For Each x As Index In td.Indexes
                    If String.Equals(x.Name, value, StringComparison.OrdinalIgnoreCase) Then ix = x
                Next
                If ix Is Nothing Then Throw Hata(3800, "'" & value & "' is not an index in this table.")
                IndexKolon = ix.Kolonlar.Select(Function(k) Alanlar.FindIndex(Function(f) String.Equals(f.Name, k, StringComparison.OrdinalIgnoreCase))).ToArray()
                _Index = value
                Dim sirali = Satirlar.OrderBy(Function(s) s, Comparer(Of Satir).Create(AddressOf AnahtarKarsilastir)).ToList()
                Satirlar.Clear()
                Satirlar.AddRange(sirali)
                Iptal()
                Konum = 0
            End Set
        End Property

        Private Function AnahtarKarsilastir(a As Satir, b As Satir) As Integer
            For Each k In IndexKolon
                Dim c = Karsilastir(a.D(k), b.D(k))
                If c <> 0 Then Return c
            Next
            Return 0
        End Function

        Private Sub Iptal()
            Tampon = Nothing
            Silindi = False
        End Sub

        Private Sub Gerekli(kosul As Boolean)
            If Not kosul Then Throw Hata(3021, "No current record.")
        End Sub

        Public Sub MoveFirst()
            Tazele()
            Gerekli(Satirlar.Count > 0)
            Iptal()
            Konum = 0
        End Sub

        Public Sub MoveNext()
            Gerekli(Silindi OrElse Not EOF)
            If Not Silindi Then Konum += 1
            Iptal()
        End Sub

        Public Sub MovePrevious()
            Gerekli(Not BOF)
            Iptal()
            Konum -= 1
        End Sub

        ''' <summary>
        ''' Options is ignored in this stub.
        ''' </summary>
        Public Sub MoveLast(Optional Options As Integer = 0)
            Tazele()
            Gerekli(Satirlar.Count > 0)
            Iptal()
            Konum = Satirlar.Count - 1
        End Sub

        ' Finds the first row, in the order of the current index, whose key compares as asked.
        Public Sub Seek(Comparison As String, Key1 As Object, Optional Key2 As Object = Nothing, Optional Key3 As Object = Nothing, Optional Key4 As Object = Nothing, Optional Key5 As Object = Nothing, Optional Key6 As Object = Nothing)
            If IndexKolon Is Nothing Then Throw Hata(3019, "Operation invalid without a current index.")
            Tazele()
            Dim anahtar = New Object() {If(Key1, ""), Key2, Key3, Key4, Key5, Key6}.TakeWhile(Function(k) k IsNot Nothing).Take(IndexKolon.Length).ToArray()
            For i = 0 To anahtar.Length - 1
                Try
                    anahtar(i) = Donustur(anahtar(i), Alanlar(IndexKolon(i)).Type)
                Catch ex As Exception
                End Try
            Next
            Iptal()
            ' Rows are in key order: binary search for the first row at or past the key.
            Dim karsi = Function(i As Integer) As Integer
                            For k = 0 To anahtar.Length - 1
                                Dim c = Karsilastir(Satirlar(i).D(IndexKolon(k)), anahtar(k))
                                If c <> 0 Then Return c
                            Next
                            Return 0
                        End Function
            Dim ilk = Function(esitDahil As Boolean) As Integer
                          Dim alt = 0, ust = Satirlar.Count
                          While alt < ust
                              Dim orta = (alt + ust) \ 2
                              Dim c = karsi(orta)
                              If c > 0 OrElse (esitDahil AndAlso c = 0) Then ust = orta Else alt = orta + 1
                          End While
                          Return alt
                      End Function
            Dim yer As Integer
            Select Case Comparison.Trim()
                Case "=" : yer = ilk(True) : If yer < Satirlar.Count AndAlso karsi(yer) <> 0 Then yer = -1
                Case ">=" : yer = ilk(True)
                Case ">" : yer = ilk(False)
                Case "<=" : yer = ilk(False) - 1
                Case Else : yer = ilk(True) - 1
            End Select
            If yer >= 0 AndAlso yer < Satirlar.Count Then
                Konum = yer
                _NoMatch = False
                Return
            End If
            _NoMatch = True
            Konum = Satirlar.Count
        End Sub

        Friend Function Oku(sira As Integer) As Object
            If Tampon IsNot Nothing Then Return Tampon(sira)
            Gerekli(Not EOF AndAlso Not BOF AndAlso Not Silindi)
            Return Satirlar(Konum).D(sira)
        End Function

        Friend Sub Yaz(sira As Integer, deger As Object)
            If Tampon Is Nothing Then Throw Hata(3020, "Update or CancelUpdate without AddNew or Edit.")
            Tampon(sira) = Donustur(deger, Alanlar(sira).Type)
            Degisti(sira) = True
        End Sub

        Private Sub Duzenle(yeniMi As Boolean)
            If Tablo Is Nothing Then Throw Hata(3027, "Cannot update. Database or object is read-only.")
            Yeni = yeniMi
            Degisti = New Boolean(Alanlar.Count - 1) {}
            If yeniMi Then
                Tampon = Enumerable.Repeat(Of Object)(DBNull.Value, Alanlar.Count).ToArray()
            Else
                Gerekli(Not EOF AndAlso Not BOF AndAlso Not Silindi)
                Tampon = CType(Satirlar(Konum).D.Clone(), Object())
            End If
        End Sub

        ' 0 no edit, 1 Edit in progress, 2 AddNew in progress (DAO's EditModeEnum).
        Public ReadOnly Property EditMode As Integer
            Get
                Return If(Tampon Is Nothing, 0, If(Yeni, 2, 1))
            End Get
        End Property

        Public Sub CancelUpdate()
            If Tampon Is Nothing Then Throw Hata(3020, "Update or CancelUpdate without AddNew or Edit.")
            Tampon = Nothing
        End Sub

        Public Sub AddNew()
            Duzenle(True)
        End Sub

        Public Sub Edit()
            Duzenle(False)
        End Sub

        ''' <summary>
        ''' UpdateType and Force are ignored in this stub. Changes are always written at once, with
        ''' no batch updates and no check for other users' edits.
        ''' </summary>
        Public Sub Update(Optional UpdateType As Integer = 1, Optional Force As Boolean = False)
            If Tampon Is Nothing Then Throw Hata(3020, "Update or CancelUpdate without AddNew or Edit.")
            Dim kolonlar = Enumerable.Range(0, Alanlar.Count).Where(Function(i) Degisti(i)).ToList()
            Dim degerler = kolonlar.Select(Function(i) Tampon(i)).ToArray()
            Dim simdiki = If(Konum >= 0 AndAlso Konum < Satirlar.Count AndAlso Not Silindi, Satirlar(Konum), Nothing)
            If Yeni Then
                If kolonlar.Count = 0 Then
                    Db.Calistir("INSERT INTO " & Tirnak(Tablo) & " DEFAULT VALUES")
                Else
                    Db.Calistir("INSERT INTO " & Tirnak(Tablo) & " (" & String.Join(", ", kolonlar.Select(Function(i) Tirnak(Alanlar(i).Name))) & ") VALUES (" & String.Join(", ", kolonlar.Select(Function(i, j) "@p" & j)) & ")", degerler)
                End If
                Yerlestir(New Satir With {.Id = Db.Cn.LastInsertRowId, .D = Tampon})
            ElseIf kolonlar.Count > 0 Then
                Db.Calistir("UPDATE " & Tirnak(Tablo) & " SET " & String.Join(", ", kolonlar.Select(Function(i, j) Tirnak(Alanlar(i).Name) & " = @p" & j)) & " WHERE rowid = " & Satirlar(Konum).Id, degerler)
                Satirlar(Konum).D = Tampon
                If IndexKolon IsNot Nothing Then
                    Satirlar.RemoveAt(Konum)
                    Yerlestir(simdiki)
                End If
            End If
            Db.ExcelDegisti = True
            If TabloTipi Then Gorulen = Db.Durum()
            Tampon = Nothing
            Konum = If(simdiki Is Nothing, Satirlar.Count, Satirlar.IndexOf(simdiki))
        End Sub

        ' A written row goes to its key place under an index, else to the end.
        Private Sub Yerlestir(s As Satir)
            Dim yer = If(IndexKolon Is Nothing, -1, Satirlar.FindIndex(Function(x) AnahtarKarsilastir(x, s) > 0))
            Satirlar.Insert(If(yer < 0, Satirlar.Count, yer), s)
        End Sub

        Public Sub Delete()
            If Tablo Is Nothing Then Throw Hata(3027, "Cannot update. Database or object is read-only.")
            Gerekli(Not EOF AndAlso Not BOF AndAlso Not Silindi)
            Db.Calistir("DELETE FROM " & Tirnak(Tablo) & " WHERE rowid = " & Satirlar(Konum).Id)
            Db.ExcelDegisti = True
            If TabloTipi Then Gorulen = Db.Durum()
            Satirlar.RemoveAt(Konum)
            Tampon = Nothing
            Silindi = True
        End Sub

        ''' <summary>
        ''' Only drops a pending AddNew or Edit in this stub, and the recordset stays usable after
        ''' it. In DAO a closed Recordset can no longer be used.
        ''' </summary>
        Public Sub Close()
            Iptal()
        End Sub
    End Class

End Namespace
