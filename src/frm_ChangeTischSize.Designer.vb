<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ChangeTischSize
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
        Me.num_Breite = New System.Windows.Forms.NumericUpDown()
        Me.num_Höhe = New System.Windows.Forms.NumericUpDown()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TischName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.com_Personen = New System.Windows.Forms.ComboBox()
        CType(Me.num_Breite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_Höhe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'num_Breite
        '
        Me.num_Breite.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.num_Breite.Location = New System.Drawing.Point(12, 12)
        Me.num_Breite.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.num_Breite.Minimum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.num_Breite.Name = "num_Breite"
        Me.num_Breite.Size = New System.Drawing.Size(54, 20)
        Me.num_Breite.TabIndex = 2
        Me.num_Breite.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'num_Höhe
        '
        Me.num_Höhe.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.num_Höhe.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.num_Höhe.Location = New System.Drawing.Point(68, 72)
        Me.num_Höhe.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.num_Höhe.Minimum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.num_Höhe.Name = "num_Höhe"
        Me.num_Höhe.Size = New System.Drawing.Size(48, 22)
        Me.num_Höhe.TabIndex = 3
        Me.num_Höhe.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 38)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(54, 100)
        Me.Panel1.TabIndex = 4
        '
        'TischName
        '
        Me.TischName.Location = New System.Drawing.Point(12, 172)
        Me.TischName.Name = "TischName"
        Me.TischName.Size = New System.Drawing.Size(104, 20)
        Me.TischName.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 156)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Tischname:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 204)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Max. Personen:"
        '
        'com_Personen
        '
        Me.com_Personen.FormattingEnabled = True
        Me.com_Personen.Location = New System.Drawing.Point(15, 220)
        Me.com_Personen.Name = "com_Personen"
        Me.com_Personen.Size = New System.Drawing.Size(101, 21)
        Me.com_Personen.TabIndex = 8
        '
        'frm_ChangeTischSize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(128, 261)
        Me.Controls.Add(Me.com_Personen)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TischName)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.num_Höhe)
        Me.Controls.Add(Me.num_Breite)
        Me.Enabled = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_ChangeTischSize"
        Me.Opacity = 0.8R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Grösse"
        Me.TopMost = True
        CType(Me.num_Breite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_Höhe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents num_Breite As NumericUpDown
    Friend WithEvents num_Höhe As NumericUpDown
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TischName As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents com_Personen As ComboBox
End Class
