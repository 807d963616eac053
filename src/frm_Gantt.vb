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
        web_Gantt.Navigate("http://localhost:9090/web/indexgantt.htm?date=" & Format(frm_Main.pick_Temin.Value, "dd.MM.yyyy"))
    End Sub
End Class
