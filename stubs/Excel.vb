' Stand-in for Microsoft Excel as the program drives it late bound (CreateObject("Excel.Application")
' finds it by its ProgId): Application, Workbooks, Workbook, Sheets, Worksheet, Range and
' the members the program calls, kept in ClosedXML workbooks. Workbooks.Open reads a real .xlsx and
' SaveAs writes one. Excel itself is a program on the user's screen: a workbook it is left showing
' unsaved is written to <temp>/LanteLix-Excel/BookN.xlsx (path printed on standard error) when the job
' hands Excel to the user (UserControl = True) and at process exit. Charts are accepted and left out.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel
Imports XRange = Microsoft.Office.Interop.Excel.Range

Namespace Microsoft.Office.Interop.Excel

    <ComVisible(True), ProgId("Excel.Application")>
    Public Class Application
        Private Shared ReadOnly Instances As New List(Of Application)
        Friend Shared BookNo As Integer
        Private userCtl As Boolean

        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property ErrorCheckingOptions As New ErrorCheckingOptions
        Public ReadOnly Property Workbooks As New Workbooks
        Public Property ActiveChart As Chart

        Shared Sub New()
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Instances.ToList().ForEach(Sub(a) a.Show())
        End Sub

        Public Sub New()
            Workbooks.App = Me
            SyncLock Instances : Instances.Add(Me) : End SyncLock
        End Sub

        ' With UserControl the job leaves Excel, and its workbooks, to the user.
        Public Property UserControl As Boolean
            Get
                Return userCtl
            End Get
            Set(value As Boolean)
                userCtl = value
                If value Then Show()
            End Set
        End Property

        ' Stands for the screen: every shown workbook never saved is written to the temp folder (again
        ' at exit, so the file holds what the job wrote last); its path is printed the first time.
        Private Sub Show()
            If Not (Visible OrElse userCtl) Then Return
            For Each book In Workbooks.Open_
                If book.FullName <> "" Then Continue For
                Dim first = book.Shown = ""
                If first Then book.Shown = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "LanteLix-Excel", book.Name & ".xlsx")
                Directory.CreateDirectory(System.IO.Path.GetDirectoryName(book.Shown))
                book.Write(book.Shown)
                If first Then Console.Error.WriteLine(book.Shown)
            Next
        End Sub

        Public Sub Quit()
            ' Every open book is closed unsaved without a prompt, whatever DisplayAlerts holds;
            ' Excel asks about unsaved changes when alerts are on.
            For Each book In Workbooks.Open_.ToArray() : book.Close(False) : Next
            SyncLock Instances : Instances.Remove(Me) : End SyncLock
        End Sub
    End Class

    Public Class ErrorCheckingOptions
        Public Property NumberAsText As Boolean = True
    End Class

    Public Class Workbooks
        Friend App As Application
        Friend ReadOnly Open_ As New List(Of Workbook)

        Public ReadOnly Property Count As Integer
            Get
                Return Open_.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As Workbook
            Get
                ' Only a 1-based number is taken; Excel also accepts a workbook name here, which
                ' CInt cannot convert.
                Return Open_(CInt(index) - 1)
            End Get
        End Property

        Public Function Add(Optional template As Object = Nothing) As Workbook
            Application.BookNo += 1
            Dim book As New Workbook(Me, New XLWorkbook(), "Book" & Application.BookNo)
            book.X.AddWorksheet("Sheet1")
            Open_.Add(book)
            Return book
        End Function

        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            Filename = Workbook.LocalPath(Filename)
            ' UpdateLinks and ReadOnly are ignored, so a book opened read-only is still written
            ' back by Save, which Excel refuses.
            Dim book As New Workbook(Me, New XLWorkbook(New MemoryStream(File.ReadAllBytes(Filename))), System.IO.Path.GetFileName(Filename)) With {.FullName = Filename}
            Open_.Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly X As XLWorkbook
        Private ReadOnly Owner As Workbooks
        Friend Active As IXLWorksheet
        Friend Shown As String = ""
        Public ReadOnly Property Name As String
        Public Property FullName As String = ""
        Public ReadOnly Property Charts As New Charts(Me)

        Friend Sub New(owner As Workbooks, x As XLWorkbook, name As String)
            Me.Owner = owner : Me.X = x : Me.Name = name
        End Sub

        Friend ReadOnly Property App As Application
            Get
                Return Owner.App
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                If Active Is Nothing OrElse Not X.Worksheets.Contains(Active) Then Active = X.Worksheet(1)
                Return New Worksheet(Me, Active)
            End Get
        End Property

        Friend Shared Function LocalPath(name As String) As String
            Return If(System.IO.Path.DirectorySeparatorChar = "/"c, name.Replace("\"c, "/"c), name)
        End Function

        Friend Sub Write(fileName As String)
            ' ClosedXML keeps the stream of a save as the source of the next one: it stays open.
            Dim stream As New MemoryStream()
            X.SaveAs(stream)
            File.WriteAllBytes(fileName, stream.ToArray())
        End Sub

        Public Sub SaveAs(Filename As String, Optional FileFormat As Object = Nothing)
            ' FileFormat is ignored: the file is always written as .xlsx, whatever format code or
            ' extension is asked for.
            FullName = LocalPath(Filename)
            Write(FullName)
        End Sub

        Public Sub Save()
            If FullName = "" Then SaveAs(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), Name & ".xlsx")) Else Write(FullName)
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing)
            ' With SaveChanges omitted the book is closed unsaved without asking; Excel prompts
            ' about unsaved changes when alerts are on.
            If SaveChanges IsNot Nothing AndAlso Not TypeOf SaveChanges Is System.Reflection.Missing AndAlso CBool(SaveChanges) Then Save()
            Owner.Open_.Remove(Me)
            X.Dispose()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly Book As Workbook

        Friend Sub New(book As Workbook)
            Me.Book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Book.X.Worksheets.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As Worksheet
            Get
                If TypeOf index Is String Then Return New Worksheet(Book, Book.X.Worksheet(CStr(index)))
                Return New Worksheet(Book, Book.X.Worksheet(CInt(index)))
            End Get
        End Property

        ' Without Before/After the new sheet goes before the active one; it becomes the active sheet.
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Worksheet
            Dim position As Integer
            If TypeOf After Is Worksheet Then
                position = DirectCast(After, Worksheet).X.Position + 1
            ElseIf TypeOf Before Is Worksheet Then
                position = DirectCast(Before, Worksheet).X.Position
            Else
                position = Book.ActiveSheet.X.Position
            End If
            ' Count and Type are ignored: each call adds one worksheet, where Excel adds Count
            ' sheets.
            Dim no As Integer = Book.X.Worksheets.Count + 1
            While Book.X.Worksheets.Contains("Sheet" & no) : no += 1 : End While
            Book.Active = Book.X.Worksheets.Add("Sheet" & no, position)
            Return New Worksheet(Book, Book.Active)
        End Function
    End Class

    Public Class Charts
        Private ReadOnly Book As Workbook

        Friend Sub New(book As Workbook)
            Me.Book = book
        End Sub

        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing) As Chart
            Book.App.ActiveChart = New Chart()
            Return Book.App.ActiveChart
        End Function
    End Class

    ' ClosedXML writes no charts: the source is taken and the chart left out of the file.
    Public Class Chart
        Public Sub SetSourceData(Source As Object, Optional PlotBy As Object = Nothing)
        End Sub
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly X As IXLWorksheet

        Friend Sub New(book As Workbook, x As IXLWorksheet)
            Me.Book = book : Me.X = x
        End Sub

        Public Property Name As String
            Get
                Return X.Name
            End Get
            Set(value As String)
                X.Name = value
            End Set
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(Me)
            End Get
        End Property

        Public ReadOnly Property Cells(Optional row As Object = Nothing, Optional column As Object = Nothing) As XRange
            Get
                If row Is Nothing Then Return New XRange(Me, X.Range(1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber))
                ' Both arguments are needed: a single index leaves column as Nothing, which CInt
                ' turns into 0, no column at all; Excel's Cells(n) counts cells along the rows.
                Return New XRange(Me, X.Cell(CInt(row), CInt(column)).AsRange())
            End Get
        End Property

        ' Range("A1"), Range("A1:C3"), Range("A:C"), Range(cell, cell).
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As XRange
            Get
                Dim a = Area(Cell1), b = Area(If(Cell2, Cell1))
                Return New XRange(Me, X.Range(a.FirstAddress.RowNumber, a.FirstAddress.ColumnNumber, b.LastAddress.RowNumber, b.LastAddress.ColumnNumber))
            End Get
        End Property

        Private Function Area(cell As Object) As IXLRangeAddress
            If TypeOf cell Is XRange Then Return DirectCast(cell, XRange).R.RangeAddress
            Return X.Range(CStr(cell)).RangeAddress
        End Function

        Public ReadOnly Property Rows(Optional index As Object = Nothing) As XRange
            Get
                If index Is Nothing Then Return New XRange(Me, X.Range(1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber), 1)
                If TypeOf index Is String Then Return New XRange(Me, Range(CStr(index)).R, 1)
                Return New XRange(Me, X.Range(CInt(index), 1, CInt(index), XLHelper.MaxColumnNumber), 1)
            End Get
        End Property

        Public ReadOnly Property Columns(Optional index As Object = Nothing) As XRange
            Get
                If index Is Nothing Then Return New XRange(Me, X.Range(1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber), 2)
                If TypeOf index Is String Then Return New XRange(Me, Range(CStr(index)).EntireColumn.R, 2)
                Return New XRange(Me, X.Range(1, CInt(index), XLHelper.MaxRowNumber, CInt(index)), 2)
            End Get
        End Property

        Public ReadOnly Property UsedRange As XRange
            Get
                Return New XRange(Me, If(X.RangeUsed(), X.Range(1, 1, 1, 1)))
            End Get
        End Property

        Public Sub Delete()
            X.Delete()
        End Sub

        Public Sub SaveAs(Filename As String, Optional FileFormat As Object = Nothing)
            Book.SaveAs(Filename, FileFormat)
        End Sub
    End Class

    ' Margins in points as in Excel; Orientation 1 portrait, 2 landscape.
    Public Class PageSetup
        Private ReadOnly P As IXLPageSetup

        Friend Sub New(sheet As Worksheet)
            P = sheet.X.PageSetup
        End Sub

        Public WriteOnly Property LeftMargin As Double
            Set(value As Double)
                P.Margins.Left = value / 72
            End Set
        End Property

        Public WriteOnly Property RightMargin As Double
            Set(value As Double)
                P.Margins.Right = value / 72
            End Set
        End Property

        Public WriteOnly Property TopMargin As Double
            Set(value As Double)
                P.Margins.Top = value / 72
            End Set
        End Property

        Public WriteOnly Property BottomMargin As Double
            Set(value As Double)
                P.Margins.Bottom = value / 72
            End Set
        End Property

        Public WriteOnly Property Orientation As Integer
            Set(value As Integer)
                P.PageOrientation = If(value = 2, XLPageOrientation.Landscape, XLPageOrientation.Portrait)
            End Set
        End Property
    End Class

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly R As IXLRange
        Private ReadOnly Kind As Integer ' 0 cells, 1 rows, 2 columns (what Count counts)

        Friend Sub New(sheet As Worksheet, r As IXLRange, Optional kind As Integer = 0)
            Me.Sheet = sheet : Me.R = r : Me.Kind = kind
        End Sub

        ' Cells.Item(row, column), counted from the range's first cell.
        Default Public ReadOnly Property Item(row As Object, column As Object) As XRange
            Get
                Return New XRange(Sheet, R.Cell(CInt(row), CInt(column)).AsRange())
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R.RangeAddress.FirstAddress.RowNumber
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return R.RangeAddress.FirstAddress.ColumnNumber
            End Get
        End Property

        Public ReadOnly Property Rows As XRange
            Get
                Return New XRange(Sheet, R, 1)
            End Get
        End Property

        Public ReadOnly Property Columns As XRange
            Get
                Return New XRange(Sheet, R, 2)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return If(Kind = 1, R.RowCount(), If(Kind = 2, R.ColumnCount(), R.RowCount() * R.ColumnCount()))
            End Get
        End Property

        Public ReadOnly Property EntireColumn As XRange
            Get
                Return New XRange(Sheet, Sheet.X.Range(1, Column, XLHelper.MaxRowNumber, R.RangeAddress.LastAddress.ColumnNumber), 2)
            End Get
        End Property

        ' A 2-D array fills the range from its first cell; one value fills every cell.
        Public Property Value As Object
            Get
                Return Take(False)
            End Get
            Set(v As Object)
                Dim a = TryCast(v, Array)
                If a IsNot Nothing AndAlso a.Rank = 2 Then
                    For i = 0 To Math.Min(a.GetLength(0), R.RowCount()) - 1
                        For j = 0 To Math.Min(a.GetLength(1), R.ColumnCount()) - 1
                            Put(R.Cell(i + 1, j + 1), a.GetValue(i + a.GetLowerBound(0), j + a.GetLowerBound(1)))
                        Next
                    Next
                Else
                    For Each c In R.Cells() : Put(c, v) : Next
                End If
            End Set
        End Property

        Public Property Value2 As Object
            Get
                Return Take(True)
            End Get
            Set(v As Object)
                Value = v
            End Set
        End Property

        Public Property Formula As Object
            Get
                Dim c = R.FirstCell()
                Return If(c.HasFormula, "=" & c.FormulaA1, Take(False))
            End Get
            Set(v As Object)
                Value = v
            End Set
        End Property

        ' As Excel takes a typed entry: "=..." is a formula, a number in text is a number unless the
        ' cell is formatted as text ("@").
        Private Shared Sub Put(c As IXLCell, v As Object)
            Dim s = TryCast(v, String), d As Double
            If s IsNot Nothing AndAlso s.Length > 1 AndAlso s.StartsWith("=") Then c.FormulaA1 = s.Substring(1) : Return
            If s IsNot Nothing AndAlso c.Style.NumberFormat.Format <> "@" AndAlso Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, d) Then v = d
            c.Value = XLCellValue.FromObject(If(TypeOf v Is DBNull, Nothing, v))
        End Sub

        Private Function Take(raw As Boolean) As Object
            If R.RowCount() = 1 AndAlso R.ColumnCount() = 1 Then Return CellValue(R.FirstCell(), raw)
            Dim a = Array.CreateInstance(GetType(Object), {R.RowCount(), R.ColumnCount()}, {1, 1})
            For Each c In R.Cells()
                a.SetValue(CellValue(c, raw), c.Address.RowNumber - Row + 1, c.Address.ColumnNumber - Column + 1)
            Next
            Return a
        End Function

        Private Shared Function CellValue(c As IXLCell, raw As Boolean) As Object
            Dim v = c.Value
            Select Case v.Type
                Case XLDataType.Blank : Return Nothing
                Case XLDataType.Number : Return v.GetNumber()
                Case XLDataType.Boolean : Return v.GetBoolean()
                Case XLDataType.DateTime : Return If(raw, CObj(v.GetDateTime().ToOADate()), v.GetDateTime())
                Case Else : Return v.ToString()
            End Select
        End Function

        Public Property NumberFormat As Object
            Get
                ' Only the first cell's format is read; Excel gives Null when the cells' formats
                ' differ.
                Return R.FirstCell().Style.NumberFormat.Format
            End Get
            Set(value As Object)
                R.Style.NumberFormat.Format = CStr(value)
            End Set
        End Property

        Public ReadOnly Property Font As New Font(Me)
        Public ReadOnly Property Interior As New Interior(Me)
        Public ReadOnly Property Borders As New Borders(Me)
        Public ReadOnly Property Errors As New Errors

        ' -4108 center, -4152 right, -4131 left (xlHAlign); -4160 top, -4107 bottom (xlVAlign).
        Public WriteOnly Property HorizontalAlignment As Integer
            Set(value As Integer)
                ' Codes other than these three, such as xlHAlignJustify, fall back to general
                ' alignment, where Excel applies them as given.
                R.Style.Alignment.Horizontal = If(value = -4108, XLAlignmentHorizontalValues.Center, If(value = -4152, XLAlignmentHorizontalValues.Right, If(value = -4131, XLAlignmentHorizontalValues.Left, XLAlignmentHorizontalValues.General)))
            End Set
        End Property

        Public WriteOnly Property VerticalAlignment As Integer
            Set(value As Integer)
                ' Any other code, such as xlVAlignJustify or xlVAlignDistributed, becomes bottom
                ' here; Excel applies it as given.
                R.Style.Alignment.Vertical = If(value = -4108, XLAlignmentVerticalValues.Center, If(value = -4160, XLAlignmentVerticalValues.Top, XLAlignmentVerticalValues.Bottom))
            End Set
        End Property

        Public WriteOnly Property WrapText As Boolean
            Set(value As Boolean)
                R.Style.Alignment.WrapText = value
            End Set
        End Property

        Public WriteOnly Property RowHeight As Double
            Set(value As Double)
                For Each line In R.Rows() : line.WorksheetRow().Height = value : Next
            End Set
        End Property

        Public WriteOnly Property ColumnWidth As Double
            Set(value As Double)
                For Each col In R.Columns() : col.WorksheetColumn().Width = value : Next
            End Set
        End Property

        Public WriteOnly Property Hidden As Boolean
            Set(value As Boolean)
                ' Rows are never hidden: a range taken from Rows still hides its columns, where
                ' Excel hides the rows.
                For Each col In R.Columns()
                    If value Then col.WorksheetColumn().Hide() Else col.WorksheetColumn().Unhide()
                Next
            End Set
        End Property

        ' -4135 (xlPageBreakManual) breaks the page above the row.
        Public WriteOnly Property PageBreak As Integer
            Set(value As Integer)
                ' Any other value, including xlPageBreakNone, leaves existing breaks in place;
                ' Excel removes the break above the row with it.
                If value = -4135 AndAlso Row > 1 Then Sheet.X.PageSetup.AddHorizontalPageBreak(Row - 1)
            End Set
        End Property

        Public Sub Merge(Optional Across As Object = Nothing)
            ' Across is ignored: the whole range becomes one merged area, where Excel with Across
            ' True merges each row on its own.
            If R.RowCount() > 1 OrElse R.ColumnCount() > 1 Then R.Merge()
        End Sub

        ' Fits the range's columns to their used cells.
        Public Sub AutoFit()
            ' AutoFit on a range taken from Rows still fits column widths; Excel fits row heights
            ' there.
            Dim used = Sheet.X.RangeUsed()
            If used Is Nothing Then Return
            Dim a = R.RangeAddress, u = used.RangeAddress
            Dim top = Math.Max(Row, u.FirstAddress.RowNumber), bottom = Math.Min(a.LastAddress.RowNumber, u.LastAddress.RowNumber)
            If top > bottom Then Return
            For c = Math.Max(Column, u.FirstAddress.ColumnNumber) To Math.Min(a.LastAddress.ColumnNumber, u.LastAddress.ColumnNumber)
                Sheet.X.Column(c).AdjustToContents(top, bottom)
            Next
        End Sub
    End Class

    Public Class Font
        Private ReadOnly Owner As Range

        Friend Sub New(owner As Range)
            Me.Owner = owner
        End Sub

        Public Property Bold As Boolean
            Get
                ' Bold and Size read the first cell only; Excel gives Null for a range of mixed
                ' fonts.
                Return Owner.R.FirstCell().Style.Font.Bold
            End Get
            Set(value As Boolean)
                Owner.R.Style.Font.Bold = value
            End Set
        End Property

        Public Property Size As Double
            Get
                Return Owner.R.FirstCell().Style.Font.FontSize
            End Get
            Set(value As Double)
                Owner.R.Style.Font.FontSize = value
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly Owner As Range

        Friend Sub New(owner As Range)
            Me.Owner = owner
        End Sub

        ' An RGB value as VB's RGB() gives it: red + green * 256 + blue * 65536.
        Public WriteOnly Property Color As Integer
            Set(value As Integer)
                Owner.R.Style.Fill.BackgroundColor = XLColor.FromArgb(value And 255, (value >> 8) And 255, (value >> 16) And 255)
            End Set
        End Property

        ' Excel's 56-colour palette (1 black, 3 red, 10 green …) is the file's indexed palette from 8 on.
        Public WriteOnly Property ColorIndex As Integer
            Set(value As Integer)
                Owner.R.Style.Fill.BackgroundColor = If(value >= 1 AndAlso value <= 56, XLColor.FromIndex(value + 7), XLColor.NoColor)
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly Owner As Range

        Friend Sub New(owner As Range)
            Me.Owner = owner
        End Sub

        ' 1 xlContinuous draws thin lines around and between all cells; -4142 xlNone clears them.
        Public WriteOnly Property LineStyle As Integer
            Set(value As Integer)
                ' Every style but 1 clears the borders, so dashed, dotted or double lines that
                ' Excel would draw come out as none here.
                Dim line = If(value = 1, XLBorderStyleValues.Thin, XLBorderStyleValues.None)
                Owner.R.Style.Border.OutsideBorder = line
                Owner.R.Style.Border.InsideBorder = line
            End Set
        End Property
    End Class

    ' Error-check marks (Errors.Item(3).Ignore) are taken; ClosedXML writes no ignored-error list.
    Public Class Errors
        Default Public ReadOnly Property Item(index As Object) As ErrorItem
            Get
                Return New ErrorItem()
            End Get
        End Property
    End Class

    Public Class ErrorItem
        Public Property Ignore As Boolean
    End Class
End Namespace
