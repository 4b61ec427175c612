' Builds a one-section document holding a 3-by-5 table labelled with each cell's 1-based position,
' then saves it as a PDF in the application folder.
Imports GemBox.Document
Imports GemBox.Document.Tables

Public Class frmDeneme

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click

        ' The license is set first, since GemBox requires it before any document object is
        ' created.
        ComponentInfo.SetLicense("FREE-LIMITED-KEY")

        Dim rowCount As Integer = 3
        Dim columnCount As Integer = 5

        Dim document As DocumentModel = New DocumentModel()

        Dim section As New Section(document)
        document.Sections.Add(section)

        Dim table As New Table(document)
        ' A 100 percent width makes the table fill the page's text width.
        table.TableFormat.PreferredWidth = New TableWidth(100, TableWidthUnit.Percentage)

        section.Blocks.Add(table)

        For i As Integer = 0 To rowCount - 1
            Dim tableRow As New TableRow(document)
            table.Rows.Add(tableRow)

            For j As Integer = 0 To columnCount - 1
                Dim tableCell As New TableCell(document)
                tableRow.Cells.Add(tableCell)

                ' Indices are shifted by one, so row 0 column 0 reads Cell (1,1) and the last cell
                ' reads Cell (3,5).
                Dim tableCellParagraph As New Paragraph(document, String.Format("Cell ({0},{1})", i + 1, j + 1))
                tableCell.Blocks.Add(tableCellParagraph)
            Next
        Next
        ' Save picks the PDF format from the .pdf extension.
        document.Save(IO.Path.Combine(Application.StartupPath, "HelloWorld.pdf"))
    End Sub
End Class
