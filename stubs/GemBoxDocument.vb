' Stand-in for GemBox.Document (not served): SKELETON, to be filled.
Namespace GemBox.Document
    Public NotInheritable Class ComponentInfo
        Public Shared Sub SetLicense(serialKey As String)
        End Sub
    End Class
    Public Class DocumentModel
        Public ReadOnly Property Sections As New List(Of Section)
        Public Sub Save(path As String)
            Throw New NotImplementedException()
        End Sub
    End Class
    Public Class Section
        Public Sub New(document As DocumentModel)
        End Sub
        Public ReadOnly Property Blocks As New List(Of Object)
    End Class
    Public Class Paragraph
        Public Sub New(document As DocumentModel, text As String)
        End Sub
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
        End Sub
    End Class
    Public Class TableFormat
        Public Property PreferredWidth As TableWidth
    End Class
    Public Class Table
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
        Public ReadOnly Property Blocks As New List(Of Object)
    End Class
End Namespace
