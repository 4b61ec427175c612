' Declares the state of a Windows Forms form that the form's other partial parts share:
' designer-created controls, a DAO database with its recordsets, and arrays, counters and flags.
' Option Strict Off lets the Object-typed fields be used late-bound.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports GemBox.Document
Imports Microsoft.VisualBasic.Compatibility
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering
Imports MigraDoc.DocumentObjectModel.Tables
Imports System.IO.Compression

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Ana
    Inherits System.Windows.Forms.Form
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these controls' events; assigning a new
    ''' control to such a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox24 As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    'Genel Tanýmlamalar
    Public ilkgecis As Short
    Dim gecstr As String
    Dim HexaOnluk As Object
    Dim YuzdeMaks As Single
    Dim YuzdeSayac As Double
    Dim ekle As Object
    ''' <summary>
    ''' The reader file's name is Module1.DosyaAdi, which transferD reads.
    ''' </summary>
    Dim Aranacak As String
    Dim problem As Short
    Dim Ilkara As Short
    Dim WebVar As Short
    ''' <summary>
    ''' Short holds -32768 to 32767, and VB checks integer overflow by default, so arithmetic past
    ''' that range throws OverflowException.
    ''' </summary>
    Dim X As Short, dx As Short, dy1 As Short, Y As Short
    Dim SinavNoVar As Boolean
    Dim ok1 As Integer
    Dim ara As String
    Dim TenTopu() As Short
    Dim dbsOss As Microsoft.Office.Interop.Access.Dao.Database
    Dim dy As Short
    Dim rsOss As DAO.Recordset
    Dim rsCevap As DAO.Recordset
    Dim rsSabit As DAO.Recordset
    Dim rsDiller As DAO.Recordset
    Dim rsOssSinav As DAO.Recordset
    ''' <summary>
    ''' Members of an Object field are resolved at run time, so a wrong member name only fails when
    ''' the line runs.
    ''' </summary>
    Dim CevapDog As Object
    Dim rsGecici As DAO.Recordset
    Dim rsOssGenel As DAO.Recordset
    Dim rsOssGec As DAO.Recordset
    Dim rsOgrenci As DAO.Recordset
    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until a ReDim, so indexing them earlier throws.
    ''' </summary>
    Dim sinavlar() As Object
    Dim tarihler() As String
    Dim List2Sayaci As Object
    Dim grup As Short
    Dim Gruplar() As String
    Dim GrupToplamA() As Object
    Dim GrupToplamB() As Integer
    Dim Deg_Durum As Short 'Deðerlendirme durumunu belli eder!
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 105 entries, indices 0 through 104.
    ''' </summary>
    Dim Sutunlar(104) As String
    Dim KodDosyalari() As String
    Dim snosiralama As String
    Dim Duracak As Boolean

    Dim CokluOgrenci As String
    Dim GenelSheetSayaci As Integer

    Dim KR20 As Single


End Class
