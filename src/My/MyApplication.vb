' Sets up the application framework with Windows authentication, multiple instances allowed,
' visual styles on, settings saved on exit, and Form1 as the main form whose closing ends the
' program.
Option Strict On
Option Explicit On


Namespace My

Partial Friend Class MyApplication

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Sub New()
        MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
        Me.IsSingleInstance = false
        Me.EnableVisualStyles = true
        Me.SaveMySettingsOnExit = true
        Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
    End Sub

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Sub OnCreateMainForm()
        Me.MainForm = Global.RadarNowCastDownloader.Form1
    End Sub
End Class
End Namespace
