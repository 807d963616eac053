<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Computerbrowser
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
        Me.components = New System.ComponentModel.Container()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.cmd_OK = New System.Windows.Forms.Button()
        Me.tim_Start = New System.Windows.Forms.Timer(Me.components)
        Me.lbl_bittewarten = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(12, 293)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(320, 75)
        Me.TreeView1.TabIndex = 0
        Me.TreeView1.Visible = False
        '
        'cmd_OK
        '
        Me.cmd_OK.Location = New System.Drawing.Point(175, 181)
        Me.cmd_OK.Name = "cmd_OK"
        Me.cmd_OK.Size = New System.Drawing.Size(75, 23)
        Me.cmd_OK.TabIndex = 1
        Me.cmd_OK.Text = "OK"
        Me.cmd_OK.UseVisualStyleBackColor = True
        '
        'lbl_bittewarten
        '
        Me.lbl_bittewarten.AutoSize = True
        Me.lbl_bittewarten.Location = New System.Drawing.Point(12, 186)
        Me.lbl_bittewarten.Name = "lbl_bittewarten"
        Me.lbl_bittewarten.Size = New System.Drawing.Size(84, 13)
        Me.lbl_bittewarten.TabIndex = 2
        Me.lbl_bittewarten.Text = "Bitte Warten... !!"
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 12)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(238, 160)
        Me.ListBox1.TabIndex = 3
        '
        'frm_Computerbrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(259, 216)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.lbl_bittewarten)
        Me.Controls.Add(Me.cmd_OK)
        Me.Controls.Add(Me.TreeView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Computerbrowser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Datenbanken im Netzwerk"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents cmd_OK As Button
    Friend WithEvents tim_Start As Timer
    Friend WithEvents lbl_bittewarten As Label
    Friend WithEvents ListBox1 As ListBox
End Class
