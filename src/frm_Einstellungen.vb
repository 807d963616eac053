''' <summary>
''' The lunch and evening windows of ProgramSettings, in hours. OK stores them with
''' mySettings.Save(); the booking list colours its rows by them.
''' </summary>
Public Class frm_Einstellungen
    Inherits System.Windows.Forms.Form
    Friend num_MittagVon As New NumericUpDown
    Friend num_MittagBis As New NumericUpDown
    Friend num_AbendsVon As New NumericUpDown
    Friend num_AbendsBis As New NumericUpDown
    Friend WithEvents cmd_OK As New Button

    Public Sub New()
        Me.Text = "Einstellungen"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(280, 130)
        Me.Controls.Add(New Label With {.Text = "Mittag von / bis (Uhr)", .Left = 10, .Top = 13, .Width = 150})
        Me.Controls.Add(New Label With {.Text = "Abends von / bis (Uhr)", .Left = 10, .Top = 53, .Width = 150})
        num_MittagVon.SetBounds(160, 10, 50, 25)
        num_MittagBis.SetBounds(220, 10, 50, 25)
        num_AbendsVon.SetBounds(160, 50, 50, 25)
        num_AbendsBis.SetBounds(220, 50, 50, 25)
        For Each mFeld In {num_MittagVon, num_MittagBis, num_AbendsVon, num_AbendsBis}
            mFeld.Maximum = 24
            Me.Controls.Add(mFeld)
        Next
        cmd_OK.Text = "OK"
        cmd_OK.SetBounds(195, 95, 75, 25)
        Me.AcceptButton = cmd_OK
        Me.Controls.Add(cmd_OK)
    End Sub

    Private Sub frm_Einstellungen_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Val reads the leading number of the stored text, so text without a leading number gives
        ' 0. A result above 24 makes the Value assignment throw, because the constructor caps
        ' every spinner at 24.
        num_MittagVon.Value = Val(mySettings.Settings_Zeitraum_Mittag_von)
        num_MittagBis.Value = Val(mySettings.Settings_Zeitraum_Mittag_bis)
        num_AbendsVon.Value = Val(mySettings.Settings_Zeitraum_Abends_von)
        num_AbendsBis.Value = Val(mySettings.Settings_Zeitraum_Abends_bis)
    End Sub

    Private Sub cmd_OK_Click(sender As Object, e As EventArgs) Handles cmd_OK.Click
        ' The spinners hold whole hours from 0 to 24: Minimum stays at the NumericUpDown default
        ' of 0 and no decimal places are set. All four values are written back before
        ' mySettings.Save(), so they are saved together.
        mySettings.Settings_Zeitraum_Mittag_von = num_MittagVon.Value
        mySettings.Settings_Zeitraum_Mittag_bis = num_MittagBis.Value
        mySettings.Settings_Zeitraum_Abends_von = num_AbendsVon.Value
        mySettings.Settings_Zeitraum_Abends_bis = num_AbendsBis.Value
        mySettings.Save()
        ' ShowDialog returns this result, and frm_Main reloads the booking list only on OK.
        ' Closing with the window's X returns Cancel, and nothing is saved.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
