Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The start of the program: Baba, the current shell, is the main form; with the argument /ana
    ''' the older main window Ana (its default instance, which Module1 changes) is started instead.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            If Me.CommandLineArgs.Any(Function(a) a.Equals("/ana", StringComparison.OrdinalIgnoreCase)) Then
                Me.MainForm = Global.LanteLix.My.MyProject.Forms.Ana
            Else
                Me.MainForm = New Global.LanteLix.Baba()
                Global.LanteLix.GenelSinavButonTemasi.Baslat()
            End If
        End Sub
    End Class

End Namespace
