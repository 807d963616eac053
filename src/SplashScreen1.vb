' Fills the splash labels from the assembly info and ProgramVersion on load, then enables
' tim_Start so its first Tick closes the form. Clicking frm_Start or the title closes the form
' early. The link label opens its own text through OpenShellfile.
Imports System.Diagnostics
Imports System.Web
Partial Public NotInheritable Class SplashScreen1
    Private Sub SplashScreen1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With an empty title, the label falls back to the assembly name without its extension.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Version.Text = ProgramVersion
        Copyright.Text = My.Application.Info.Copyright
        tim_Start.Enabled = True
    End Sub
    Private Sub Tim_Start_Tick(sender As Object, e As EventArgs) Handles tim_Start.Tick
        Me.Close()
    End Sub

    Private Sub Frm_Start_Paint(sender As Object, e As PaintEventArgs) Handles frm_Start.Paint

    End Sub

    Private Sub frm_Start_MouseClick(sender As Object, e As MouseEventArgs) Handles frm_Start.MouseClick
        Me.Close()
    End Sub

    Private Sub ApplicationTitle_Click(sender As Object, e As EventArgs) Handles ApplicationTitle.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The label's displayed text is passed as the target, so the text must be a valid path or
        ' address.
        OpenShellfile(LinkLabel1.Text, True)
    End Sub
End Class
