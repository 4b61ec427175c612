' Stand-in for GemBox.Document (not served): the document model the program builds (sections,
' paragraphs, tables) and Save, which picks the format from the extension; .pdf is rendered
' through MigraDoc/PDFsharp.
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering

Namespace GemBox.Document
    Public NotInheritable Class ComponentInfo
        ' The key only chose GemBox's free or paid mode; the stand-in has no modes.
        Public Shared Sub SetLicense(serialKey As String)
        End Sub
    End Class

    Public MustInherit Class Block
    End Class

    Public Class DocumentModel
        Public ReadOnly Property Sections As New List(Of Section)

        Public Sub Save(path As String)
            ' Any extension other than .pdf throws here, unlike GemBox.Document, whose Save also
            ' writes formats such as .docx, .html and .rtf chosen from the extension. The PDF
            ' itself is laid out by MigraDoc, so page size and margins follow MigraDoc's defaults.
            If Not path.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then Throw New NotSupportedException("Only .pdf is written: " & path)
            If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then PdfSharp.Fonts.GlobalFontSettings.FontResolver = New PdfSharp.Snippets.Font.FailsafeFontResolver()
            Dim doc As New MigraDoc.DocumentObjectModel.Document()
            For Each section In Sections
                Dim target = doc.AddSection()
                Dim width As Double = doc.DefaultPageSetup.PageWidth.Point - doc.DefaultPageSetup.LeftMargin.Point - doc.DefaultPageSetup.RightMargin.Point
                For Each item In section.Blocks
                    AddBlock(target, item, width)
                Next
            Next
            Dim renderer As New PdfDocumentRenderer() With {.Document = doc}
            renderer.RenderDocument()
            renderer.PdfDocument.Save(path)
        End Sub

        Private Shared Sub AddBlock(target As Object, item As Block, width As Double)
            If TypeOf item Is Paragraph Then
                target.AddParagraph(DirectCast(item, Paragraph).Text)
                Return
            End If
            Dim source = DirectCast(item, Tables.Table)
            Dim table As MigraDoc.DocumentObjectModel.Tables.Table = target.AddTable()
            table.Borders.Width = 0.5
            Dim columns = If(source.Rows.Count = 0, 0, source.Rows.Max(Function(r) r.Cells.Count))
            Dim preferred = source.TableFormat.PreferredWidth
            If preferred IsNot Nothing AndAlso preferred.Unit = Tables.TableWidthUnit.Percentage Then width = width * preferred.Value / 100
            If preferred IsNot Nothing AndAlso preferred.Unit = Tables.TableWidthUnit.Point Then width = preferred.Value
            For c = 1 To columns
                table.AddColumn(Unit.FromPoint(width / columns))
            Next
            For Each sourceRow In source.Rows
                Dim row = table.AddRow()
                For c = 0 To sourceRow.Cells.Count - 1
                    For Each cellBlock In sourceRow.Cells(c).Blocks
                        AddBlock(row.Cells(c), cellBlock, width / columns)
                    Next
                Next
            Next
        End Sub
    End Class

    Public Class Section
        Public Sub New(document As DocumentModel)
        End Sub
        Public ReadOnly Property Blocks As New List(Of Block)
    End Class

    Public Class Paragraph
        Inherits Block
        Public Sub New(document As DocumentModel, text As String)
            Me.Text = text
        End Sub
        Public ReadOnly Property Text As String
    End Class
End Namespace
Namespace GemBox.Document.Tables
    Public Enum TableWidthUnit
        Auto
        Point
        Percentage
    End Enum
    Public Class TableWidth
        Public Sub New(value As Double, unit As TableWidthUnit)
            Me.Value = value : Me.Unit = unit
        End Sub
        Public ReadOnly Property Value As Double
        Public ReadOnly Property Unit As TableWidthUnit
    End Class
    Public Class TableFormat
        Public Property PreferredWidth As TableWidth
    End Class
    Public Class Table
        Inherits GemBox.Document.Block
        Public Sub New(document As GemBox.Document.DocumentModel)
        End Sub
        Public ReadOnly Property TableFormat As New TableFormat
        Public ReadOnly Property Rows As New List(Of TableRow)
    End Class
    Public Class TableRow
        Public Sub New(document As GemBox.Document.DocumentModel)
        End Sub
        Public ReadOnly Property Cells As New List(Of TableCell)
    End Class
    Public Class TableCell
        Public Sub New(document As GemBox.Document.DocumentModel)
        End Sub
        Public ReadOnly Property Blocks As New List(Of GemBox.Document.Block)
    End Class
End Namespace
