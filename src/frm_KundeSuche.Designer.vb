<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_KundeSuche
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_KundeSuche))
        Me.grid_Kunde = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ts_SucheText = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Übernehmen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Löschen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Neu = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lbl_TableCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_Autosize = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmd_Deaktiviert = New System.Windows.Forms.ToolStripButton()
        CType(Me.grid_Kunde, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grid_Kunde
        '
        Me.grid_Kunde.AllowUserToAddRows = False
        Me.grid_Kunde.AllowUserToDeleteRows = False
        Me.grid_Kunde.AllowUserToResizeColumns = False
        Me.grid_Kunde.AllowUserToResizeRows = False
        Me.grid_Kunde.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grid_Kunde.BackgroundColor = System.Drawing.Color.White
        Me.grid_Kunde.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Kunde.Location = New System.Drawing.Point(0, 29)
        Me.grid_Kunde.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grid_Kunde.MultiSelect = False
        Me.grid_Kunde.Name = "grid_Kunde"
        Me.grid_Kunde.ReadOnly = True
        Me.grid_Kunde.RowHeadersVisible = False
        Me.grid_Kunde.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid_Kunde.Size = New System.Drawing.Size(959, 364)
        Me.grid_Kunde.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ts_SucheText, Me.ToolStripSeparator3, Me.cmd_Übernehmen, Me.ToolStripSeparator2, Me.cmd_Löschen, Me.ToolStripSeparator1, Me.cmd_Neu, Me.ToolStripSeparator4, Me.cmd_Deaktiviert})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(959, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(90, 22)
        Me.ToolStripLabel1.Text = "Schnellsuche:"
        '
        'ts_SucheText
        '
        ' Mono sizes a toolstrip text box by its text; the minimum keeps the designer width.
        Me.ts_SucheText.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ts_SucheText.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ts_SucheText.Name = "ts_SucheText"
        Me.ts_SucheText.Size = New System.Drawing.Size(100, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_Übernehmen
        '
        Me.cmd_Übernehmen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Übernehmen.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Übernehmen.Image = CType(resources.GetObject("cmd_Übernehmen.Image"), System.Drawing.Image)
        Me.cmd_Übernehmen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Übernehmen.Name = "cmd_Übernehmen"
        Me.cmd_Übernehmen.Size = New System.Drawing.Size(85, 22)
        Me.cmd_Übernehmen.Text = "Übernehmen"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_Löschen
        '
        Me.cmd_Löschen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Löschen.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Löschen.Image = CType(resources.GetObject("cmd_Löschen.Image"), System.Drawing.Image)
        Me.cmd_Löschen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Löschen.Name = "cmd_Löschen"
        Me.cmd_Löschen.Size = New System.Drawing.Size(61, 22)
        Me.cmd_Löschen.Text = "Löschen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_Neu
        '
        Me.cmd_Neu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Neu.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Neu.Image = CType(resources.GetObject("cmd_Neu.Image"), System.Drawing.Image)
        Me.cmd_Neu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Neu.Name = "cmd_Neu"
        Me.cmd_Neu.Size = New System.Drawing.Size(35, 22)
        Me.cmd_Neu.Text = "Neu"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_TableCount, Me.lbl_Autosize})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 398)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(959, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lbl_TableCount
        '
        Me.lbl_TableCount.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl_TableCount.Name = "lbl_TableCount"
        Me.lbl_TableCount.Size = New System.Drawing.Size(0, 17)
        '
        'lbl_Autosize
        '
        Me.lbl_Autosize.Name = "lbl_Autosize"
        Me.lbl_Autosize.Size = New System.Drawing.Size(913, 17)
        Me.lbl_Autosize.Spring = True
        '
        'cmd_Deaktiviert
        '
        Me.cmd_Deaktiviert.CheckOnClick = True
        Me.cmd_Deaktiviert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Deaktiviert.Image = CType(resources.GetObject("cmd_Deaktiviert.Image"), System.Drawing.Image)
        Me.cmd_Deaktiviert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Deaktiviert.Name = "cmd_Deaktiviert"
        Me.cmd_Deaktiviert.Size = New System.Drawing.Size(79, 22)
        Me.cmd_Deaktiviert.Text = "Deaktivierte"
        Me.cmd_Deaktiviert.ToolTipText = "Deaktivierte Anzeigen"
        '
        'frm_KundeSuche
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(959, 420)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.grid_Kunde)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_KundeSuche"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gäste Suche"
        CType(Me.grid_Kunde, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grid_Kunde As DataGridView
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ts_SucheText As ToolStripTextBox
    Friend WithEvents cmd_Übernehmen As ToolStripButton
    Friend WithEvents cmd_Löschen As ToolStripButton
    Friend WithEvents cmd_Neu As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lbl_TableCount As ToolStripStatusLabel
    Friend WithEvents lbl_Autosize As ToolStripStatusLabel
    Friend WithEvents cmd_Deaktiviert As ToolStripButton
End Class
