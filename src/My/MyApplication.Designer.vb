Option Strict On
Option Explicit On


Namespace My
    
    Partial Friend Class MyApplication
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = false
            Me.EnableVisualStyles = true
            Me.SaveMySettingsOnExit = true
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Protected Overrides Sub OnCreateMainForm()
            If Me.CommandLineArgs.Contains("/update") Then
                ' frm_Update works on the database that the main window's start has set up.
                ConnectStringADO = GetINISetting("Reservierungsplan", "DatabaseConnect").Replace("@@DatabaseName@@", GetINISetting("Reservierungsplan", "DatabaseName")).Replace("@@DataSource@@", GetINISetting("Reservierungsplan", "DataSource")).Replace("@@DatabasePassword@@", GetINISetting("Reservierungsplan", "DatabasePassword"))
                Me.MainForm = My.Forms.frm_Update
            Else
                Me.MainForm = My.Forms.frm_Main
            End If
        End Sub
    End Class
End Namespace
