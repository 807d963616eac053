''' <summary>
''' Shows the Gantt page of the built-in web server for the day picked in frm_Main. Load builds a
''' localhost URL from frm_Webserver's Port and basePath, with the date as dd.MM.yyyy. On .NET the
''' docked WebBrowser loads it. Under Mono the desktop browser opens it, and the form closes itself
''' once Load has returned.
''' </summary>
Public Class frm_Gantt
    Inherits System.Windows.Forms.Form
    Friend WithEvents web_Gantt As New WebBrowser

    Public Sub New()
        Me.Text = "Gantt"
        Me.Size = New Size(1200, 700)
        web_Gantt.Dock = DockStyle.Fill
        Me.Controls.Add(web_Gantt)
    End Sub

    Private Sub frm_Gantt_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim mUrl As String = "http://localhost:" & frm_Webserver.Port & "/" & frm_Webserver.basePath & "/indexgantt.htm?date=" & Format(frm_Main.pick_Temin.Value, "dd.MM.yyyy")
        If Type.GetType("Mono.Runtime") Is Nothing Then
            web_Gantt.Navigate(mUrl)
        Else
            ' Mono's WebBrowser has no browser engine, so the desktop's browser shows the page.
            OpenShellfile(mUrl, True)
            BeginInvoke(New MethodInvoker(AddressOf Close))
        End If
    End Sub
End Class
