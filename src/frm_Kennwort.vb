''' <summary>
''' A modal prompt that masks the typed text and hands it back through the public Kennwort field.
''' Callers set FormOpener, call ShowDialog and then read Kennwort. OK or Enter copies the text,
''' while closing the window any other way leaves Kennwort at its initial value.
''' </summary>
Public Class frm_Kennwort
    Inherits System.Windows.Forms.Form
    Public FormOpener As Form
    Public Kennwort As String = ""
    Friend WithEvents txt_Kennwort As New TextBox
    Friend WithEvents cmd_OK As New Button

    Public Sub New()
        Me.Text = "Kennwort"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(260, 70)
        txt_Kennwort.PasswordChar = "*"c
        txt_Kennwort.SetBounds(10, 10, 240, 20)
        cmd_OK.Text = "OK"
        cmd_OK.SetBounds(175, 38, 75, 25)
        Me.AcceptButton = cmd_OK
        Me.Controls.Add(txt_Kennwort)
        Me.Controls.Add(cmd_OK)
    End Sub

    Private Sub cmd_OK_Click(sender As Object, e As EventArgs) Handles cmd_OK.Click
        Kennwort = txt_Kennwort.Text
        Me.Close()
    End Sub
End Class
