' Stand-in for the DAO engine (Microsoft.Office.Interop.Access.Dao; Access is not on this machine).
' SKELETON: members only, to be filled.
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

    Public Class DBEngine
        Public Function OpenDatabase(Name As String, Optional Options As Object = Nothing, Optional [ReadOnly] As Object = Nothing, Optional Connect As Object = Nothing) As Database
            Throw New NotImplementedException()
        End Function
        Public Sub CompactDatabase(SrcName As String, DstName As String, Optional DstLocale As Object = Nothing, Optional Options As Object = Nothing, Optional SrcLocale As Object = Nothing)
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class Database
        Public ReadOnly Property Name As String
        Public ReadOnly Property TableDefs As TableDefs
        Public Function OpenRecordset(Name As String, Optional Type As Object = Nothing, Optional Options As Object = Nothing, Optional LockEdit As Object = Nothing) As Recordset
            Throw New NotImplementedException()
        End Function
        Public Function CreateTableDef(Optional Name As Object = Nothing, Optional Attributes As Object = Nothing, Optional SourceTableName As Object = Nothing, Optional Connect As Object = Nothing) As TableDef
            Throw New NotImplementedException()
        End Function
        Public Function CreateQueryDef(Optional Name As Object = Nothing, Optional SQLText As Object = Nothing) As QueryDef
            Throw New NotImplementedException()
        End Function
        Public Sub Execute(Query As String, Optional Options As Object = Nothing)
            Throw New NotImplementedException()
        End Sub
        Public Sub Close()
        End Sub
    End Class

    Public Class TableDefs
        Implements IEnumerable
        Default Public ReadOnly Property Item(Index As Object) As TableDef
            Get
                Throw New NotImplementedException()
            End Get
        End Property
        Public ReadOnly Property Count As Integer
        Public Sub Append([Object] As Object)
        End Sub
        Public Sub Delete(Name As String)
        End Sub
        Public Sub Refresh()
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class TableDef
        Public Property Name As String
        Public ReadOnly Property Fields As Fields
        Public ReadOnly Property Indexes As Indexes
        Public Function CreateField(Optional Name As Object = Nothing, Optional Type As Object = Nothing, Optional Size As Object = Nothing) As Field
            Throw New NotImplementedException()
        End Function
        Public Function CreateIndex(Optional Name As Object = Nothing) As Index
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class Fields
        Implements IEnumerable
        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                Throw New NotImplementedException()
            End Get
        End Property
        Public ReadOnly Property Count As Integer
        Public Sub Append([Object] As Object)
        End Sub
        Public Sub Refresh()
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
        Public Property Type As Short
        Public Property Size As Integer
        Public Property AllowZeroLength As Boolean
        Public Property Required As Boolean
    End Class

    Public Class Indexes
        Implements IEnumerable
        Default Public ReadOnly Property Item(Index As Object) As Index
            Get
                Throw New NotImplementedException()
            End Get
        End Property
        Public ReadOnly Property Count As Integer
        Public Sub Append([Object] As Object)
        End Sub
        Public Sub Refresh()
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class Index
        Public Property Name As String
        Public Property Primary As Boolean
        Public Property Unique As Boolean
        Public ReadOnly Property Fields As Object
        Public Function CreateField(Optional Name As Object = Nothing, Optional Type As Object = Nothing, Optional Size As Object = Nothing) As Field
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class QueryDef
        Public Property SQL As String
        Public ReadOnly Property Parameters As Parameters
        Public Function OpenRecordset(Optional Type As Object = Nothing, Optional Options As Object = Nothing, Optional LockEdit As Object = Nothing) As Recordset
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class Parameters
        Default Public ReadOnly Property Item(Index As Object) As Parameter
            Get
                Throw New NotImplementedException()
            End Get
        End Property
    End Class

    Public Class Parameter
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class Recordset
        Public ReadOnly Property EOF As Boolean
        Public ReadOnly Property BOF As Boolean
        Public ReadOnly Property NoMatch As Boolean
        Public ReadOnly Property RecordCount As Integer
        Public Property Index As String
        Public ReadOnly Property Fields As Fields
        Public Sub MoveFirst()
        End Sub
        Public Sub MoveNext()
        End Sub
        Public Sub MovePrevious()
        End Sub
        Public Sub MoveLast(Optional Options As Integer = 0)
        End Sub
        Public Sub Seek(Comparison As String, Key1 As Object, Optional Key2 As Object = Nothing, Optional Key3 As Object = Nothing, Optional Key4 As Object = Nothing, Optional Key5 As Object = Nothing, Optional Key6 As Object = Nothing)
        End Sub
        Public Sub AddNew()
        End Sub
        Public Sub Edit()
        End Sub
        Public Sub Update(Optional UpdateType As Integer = 1, Optional Force As Boolean = False)
        End Sub
        Public Sub Delete()
        End Sub
        Public Sub Close()
        End Sub
    End Class

End Namespace
