<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Update
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmd_TiescheTabelleErstellen = New System.Windows.Forms.Button()
        Me.cmd_Beenden = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmd_TiescheTabelleErstellen
        '
        Me.cmd_TiescheTabelleErstellen.Location = New System.Drawing.Point(12, 12)
        Me.cmd_TiescheTabelleErstellen.Name = "cmd_TiescheTabelleErstellen"
        Me.cmd_TiescheTabelleErstellen.Size = New System.Drawing.Size(159, 27)
        Me.cmd_TiescheTabelleErstellen.TabIndex = 0
        Me.cmd_TiescheTabelleErstellen.Text = "Tische Tabelle erstellen"
        Me.cmd_TiescheTabelleErstellen.UseVisualStyleBackColor = True
        '
        'cmd_Beenden
        '
        Me.cmd_Beenden.Location = New System.Drawing.Point(282, 138)
        Me.cmd_Beenden.Name = "cmd_Beenden"
        Me.cmd_Beenden.Size = New System.Drawing.Size(80, 27)
        Me.cmd_Beenden.TabIndex = 1
        Me.cmd_Beenden.Text = "Beenden"
        Me.cmd_Beenden.UseVisualStyleBackColor = True
        '
        'frm_Update
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 177)
        Me.Controls.Add(Me.cmd_Beenden)
        Me.Controls.Add(Me.cmd_TiescheTabelleErstellen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Update"
        Me.Text = "Update"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmd_TiescheTabelleErstellen As Button
    Friend WithEvents cmd_Beenden As Button
End Class
