Imports System.Data.SqlClient
Imports System.Environment
Imports System.DateTime
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic

Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Matches any Sub taking one String, for example a target for Control.Invoke when text must be
    ''' written from another thread.
    ''' </summary>
    Public Delegate Sub WriteTextDelegate(ByVal mText As String)

    ''' <summary>
    ''' The reader thread and its socket. FormClosing closes mCallClient, which breaks the blocking
    ''' ReadLine, so the loop ends through its Catch.
    ''' </summary>
    Private mCallThread As Threading.Thread
    Private mCallClient As Net.Sockets.TcpClient

    Public Sub Show_not_App(ByVal mText As String, ByVal mIcon As ToolTipIcon)
        ' The tray icon is made visible first, because a hidden NotifyIcon shows no balloon.
        not_App.Visible = True
        not_App.ShowBalloonTip(5000, "Reservierungsplan", mText, mIcon)
    End Sub

    Private Sub CheckAutomaticView(ByVal mReload As Boolean)
        ' Reloads only when asked to, using the picker's date and the room ID stored in the
        ' selected tab's Tag.
        If mReload Then LoadTerminTabelle("", 0, 0, pick_Temin.Value, 0, False, CLng(tab_Räume.SelectedTab.Tag), False, False, False)
    End Sub

    ''' <summary>
    ''' Starts the call monitor: a background thread that reads the Fritz!Box call monitor lines
    ''' from FritzHost:FritzPort and stores each incoming call.
    ''' </summary>
    Public Sub InitCallThread()
        mCallThread = New Threading.Thread(AddressOf CallMonitorLoop)
        ' As a background thread it does not keep the process alive while it waits in ReadLine.
        mCallThread.IsBackground = True
        mCallThread.Start()
    End Sub

    Private Sub CallMonitorLoop()
        Try
            ' This runs on the worker thread, so every UI change goes through BeginInvoke. A
            ' failed connect or a bad FritzPort value lands in the Catch.
            mCallClient = New Net.Sockets.TcpClient(FritzHost, CInt(FritzPort))
            Me.BeginInvoke(New WriteTextDelegate(AddressOf SetLogText), "Call monitor connected to " & FritzHost & ":" & FritzPort)
            Dim mReader As New IO.StreamReader(mCallClient.GetStream())
            Dim mLine As String = mReader.ReadLine()
            ' ReadLine returns Nothing when the other side closes the connection; the loop then
            ' ends and the monitor is marked as failed.
            Do While mLine IsNot Nothing
                Dim mCaller As String = SaveCallMonitorLine(mLine)
                ' Only a non-empty result from SaveCallMonitorLine updates the caller label.
                If mCaller <> "" Then Me.BeginInvoke(New WriteTextDelegate(AddressOf ShowLastCaller), mCaller)
                mLine = mReader.ReadLine()
            Loop
            Me.BeginInvoke(New WriteTextDelegate(AddressOf CallMonitorFailed), "ERROR Call monitor connection closed")
        Catch ex As Exception
            ' Once the form is disposed, BeginInvoke cannot run on it, so errors that arrive
            ' during shutdown are dropped.
            If Not IsDisposed Then Me.BeginInvoke(New WriteTextDelegate(AddressOf CallMonitorFailed), "ERROR Call monitor " & ex.Message)
        End Try
    End Sub

    Private Sub SetLogText(ByVal mText As String)
        SetLog(mText)
    End Sub

    Private Sub ShowLastCaller(ByVal mText As String)
        lbl_CallMonitor.Text = mText
    End Sub

    Private Sub CallMonitorFailed(ByVal mText As String)
        ' The orange-red label shows that the monitor has stopped listening; nothing here
        ' reconnects it.
        lbl_CallMonitor.BackColor = Color.OrangeRed
        SetLog(mText)
    End Sub

End Class
