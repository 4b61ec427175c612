' Declares one part of a Windows Forms dialog that holds a tooltip, a button and a file-open
' dialog. It also holds private state that its methods can share: a DAO database with four
' recordsets, text buffers, counters and flags.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class transferD
   Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Windows Form Design'i için gerekli bileşen
   Private components As System.ComponentModel.IContainer

   Public ToolTip1 As System.Windows.Forms.ToolTip
   ''' <summary>
   ''' WithEvents lets methods of this class handle the button's events through Handles clauses.
   ''' </summary>
   Friend WithEvents Command1 As System.Windows.Forms.Button
   Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
#End Region

   Private gec1str As String
   Private gec2str As String
   Private Satir As String
   Private Buleyan As Boolean
   Private Degisti As Boolean
   Private Turkce As String
   Private Matematik As String
   Private Siradaki As Short
   Private EnSonuncu As Short
   Private Kaybolan As Short
   Private Eski6 As Double
   Private BulunduguYer As Integer
   Private rsOgrenci As DAO.Recordset
   Private rsVisual As DAO.Recordset
   Private rsCevap As DAO.Recordset
   Private rsSabit As DAO.Recordset
   Private dbsDBS As DAO.Database
   Private DersAdedi As Integer
   Private ilkGecis As Boolean
   Private text2ilkgecis As Boolean
   Private CevapBasla As Integer
   Private ExcelAlinacak As Boolean
   Private VTAlinacak As Boolean
   ''' <summary>
   ''' Holds the ten decimal digit characters in ascending order, so each digit character's
   ''' zero-based index in this string equals its numeric value.
   ''' </summary>
   Private Const Sayilar As String = "0123456789"
End Class
