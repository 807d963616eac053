''' <summary>
''' Edits one table button on a floor plan. Load reads mButton's size, text and Tag, so mButton,
''' mProgressbar and mLabel must be set before the form loads. Size changes resize the button and
''' rescale the bar, label and fonts through ScaleTable. Name and guest-count changes are written to
''' StammdatenTische at once, with the button's Tag as Tisch_ID. StartForm is true only while Load
''' fills the controls.
''' </summary>
Public Class frm_ChangeTischSize
    Friend mButton As New Button
    Friend mProgressbar As New Framework.Controls.XpProgressBar
    Friend mLabel As New Label

    Private StartForm As Boolean

    Private Sub frm_ChangeTischSize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim clsTische As Tische
        Dim mMaxPersonen As Long

        ' Setting the numeric values below raises ValueChanged. The flag makes ScaleTable return
        ' early, so the button is not resized while one of the two values is still unloaded.
        StartForm = True
        FillAnzahl()
        Me.num_Breite.Value = mButton.Width
        Me.num_Höhe.Value = mButton.Height
        Me.TischName.Text = mButton.Text
        clsTische = New Tische(mButton.Tag, "")
        mMaxPersonen = clsTische.Tisch_MaxPersonen
        Me.com_Personen.Text = mMaxPersonen
        StartForm = False
    End Sub

    Private Sub FillAnzahl()
        Dim cnt As Integer

        ' Offers 1 through MaxGästezahl guests; with MaxGästezahl 8, the list holds 1 to 8.
        For cnt = 1 To MaxGästezahl
            Me.com_Personen.Items.Add(cnt)
        Next

    End Sub

    Private Sub num_Breite_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles num_Breite.ValueChanged
        Call ScaleTable()
    End Sub

    Private Sub num_Höhe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles num_Höhe.ValueChanged
        Call ScaleTable()
    End Sub
    Private Sub ScaleTable()
        If StartForm = True Then Exit Sub

        mButton.Height = Me.num_Höhe.Value
        mButton.Width = Me.num_Breite.Value

        mButton.Font = AutoFontSize(mButton.Width, 14, mButton.Text, FontStyle.Bold, "Arial", 0, 0)
        mProgressbar.Width = Me.num_Breite.Value - 2
        mLabel.Width = mProgressbar.Width - 2
        mLabel.Font = AutoFontSize(mLabel.Width, 10, mLabel.Text, FontStyle.Regular, "Arial", 0, 0)
        ' The label gets the height left after the progress bar and four times the button font
        ' size; for example, button 100, bar 10 and font 12 give 100 - 10 - 48 = 42.
        mLabel.Height = mButton.Height - mProgressbar.Height - (mButton.Font.Size * 4)
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub TischName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TischName.TextChanged
        Dim mSQL As String

        mButton.Text = Me.TischName.Text
        mButton.Font = AutoFontSize(mButton.Width, 14, mButton.Text, FontStyle.Bold, "Arial", 0, 0)
        ' Single quotes in the name are doubled so the SQL string literal is not cut short; the
        ' Tag supplies the numeric Tisch_ID.
        mSQL = "Update StammdatenTische set Tisch_Nummer='" & Replace(mButton.Text, "'", "''") & "' where Tisch_ID=" & mButton.Tag
        SendSQL(mSQL)
    End Sub

    Private Sub com_Personen_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles com_Personen.SelectedValueChanged
        Dim mSQL As String

        mSQL = "Update StammdatenTische set Tisch_MaxPersonen='" & Replace(Me.com_Personen.Text, "'", "''") & "' where Tisch_ID=" & mButton.Tag
        SendSQL(mSQL)

        ' Redraws the main form's tables for the date picked there, so the new guest limit shows
        ' at once.
        frm_Main.TischeUpdate(frm_Main.pick_Temin.Value, False)
    End Sub
End Class
