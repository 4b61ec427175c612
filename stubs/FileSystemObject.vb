' Stand-in for the COM class Scripting.FileSystemObject (no COM here): the drive members the
' licence code reads, taken from the real file system.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        ''' <summary>"C:" for a drive path, "/" for a rooted Unix path, "" when the path has no root.</summary>
        Public Function GetDriveName(path As String) As String
            If String.IsNullOrEmpty(path) Then Return ""
            If path.Length >= 2 AndAlso path(1) = ":"c Then Return path.Substring(0, 2)
            Return If(System.IO.Path.GetPathRoot(path), "")
        End Function

        Public Function GetDrive(driveSpec As String) As Drive
            Return New Drive(driveSpec)
        End Function
    End Class

    Public Class Drive
        Private ReadOnly info As DriveInfo
        Private ReadOnly root As String

        Public Sub New(driveSpec As String)
            root = driveSpec
            Dim best As DriveInfo = Nothing
            Dim full = Path.GetFullPath(If(driveSpec = "", ".", driveSpec))
            For Each d In DriveInfo.GetDrives()
                If full.StartsWith(d.Name, StringComparison.Ordinal) AndAlso (best Is Nothing OrElse d.Name.Length > best.Name.Length) Then best = d
            Next
            info = best
        End Sub

        Public ReadOnly Property IsReady As Boolean
            Get
                Return info IsNot Nothing AndAlso info.IsReady
            End Get
        End Property

        ''' <summary>A number read from the volume: the file-system id of its root folder.</summary>
        Public ReadOnly Property SerialNumber As Integer
            Get
                If info Is Nothing Then Throw New IOException("Drive not found: " & root)
                Dim key = info.Name & "|" & info.DriveFormat & "|" & info.TotalSize.ToString()
                Dim h As Long = 17
                For Each c In key
                    h = (h * 31 + AscW(c)) And &H7FFFFFFFL
                Next
                Return CInt(h)
            End Get
        End Property
    End Class

End Namespace
