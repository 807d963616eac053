<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ZeiterfassungUebersicht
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_ZeiterfassungUebersicht))
        Me.Status = New System.Windows.Forms.StatusStrip()
        Me.lbl_Gesamtzeit = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_ZeitDiesenMonat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_ZeitLetztenMonat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.grid_Zeiterfassung = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.com_Mitarbeiter = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.com_Jahr = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.com_Monat = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_ExcelExport = New System.Windows.Forms.ToolStripButton()
        Me.Status.SuspendLayout()
        CType(Me.grid_Zeiterfassung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Status
        '
        Me.Status.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_Gesamtzeit, Me.lbl_ZeitDiesenMonat, Me.lbl_ZeitLetztenMonat, Me.ToolStripStatusLabel2})
        Me.Status.Location = New System.Drawing.Point(0, 428)
        Me.Status.Name = "Status"
        Me.Status.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.Status.Size = New System.Drawing.Size(800, 22)
        Me.Status.SizingGrip = False
        Me.Status.TabIndex = 27
        '
        'lbl_Gesamtzeit
        '
        Me.lbl_Gesamtzeit.Name = "lbl_Gesamtzeit"
        Me.lbl_Gesamtzeit.Size = New System.Drawing.Size(0, 17)
        Me.lbl_Gesamtzeit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_Gesamtzeit.ToolTipText = "Angelegt am"
        '
        'lbl_ZeitDiesenMonat
        '
        Me.lbl_ZeitDiesenMonat.Name = "lbl_ZeitDiesenMonat"
        Me.lbl_ZeitDiesenMonat.Size = New System.Drawing.Size(0, 17)
        '
        'lbl_ZeitLetztenMonat
        '
        Me.lbl_ZeitLetztenMonat.Name = "lbl_ZeitLetztenMonat"
        Me.lbl_ZeitLetztenMonat.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(783, 17)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'grid_Zeiterfassung
        '
        Me.grid_Zeiterfassung.AllowUserToAddRows = False
        Me.grid_Zeiterfassung.AllowUserToDeleteRows = False
        Me.grid_Zeiterfassung.AllowUserToResizeColumns = False
        Me.grid_Zeiterfassung.AllowUserToResizeRows = False
        Me.grid_Zeiterfassung.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grid_Zeiterfassung.BackgroundColor = System.Drawing.Color.White
        Me.grid_Zeiterfassung.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Zeiterfassung.Location = New System.Drawing.Point(0, 36)
        Me.grid_Zeiterfassung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grid_Zeiterfassung.MultiSelect = False
        Me.grid_Zeiterfassung.Name = "grid_Zeiterfassung"
        Me.grid_Zeiterfassung.ReadOnly = True
        Me.grid_Zeiterfassung.RowHeadersVisible = False
        Me.grid_Zeiterfassung.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_Zeiterfassung.Size = New System.Drawing.Size(798, 387)
        Me.grid_Zeiterfassung.TabIndex = 26
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.com_Mitarbeiter, Me.ToolStripLabel2, Me.com_Jahr, Me.ToolStripLabel3, Me.com_Monat, Me.ToolStripSeparator1, Me.cmd_ExcelExport})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(800, 25)
        Me.ToolStrip1.TabIndex = 28
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(68, 22)
        Me.ToolStripLabel1.Text = "Mitarbeiter:"
        '
        'com_Mitarbeiter
        '
        Me.com_Mitarbeiter.Name = "com_Mitarbeiter"
        Me.com_Mitarbeiter.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripLabel2.Text = "Jahr:"
        '
        'com_Jahr
        '
        Me.com_Jahr.Items.AddRange(New Object() {"", "2019", "2020", "2021", "2022", "2023", "2024", "2025", "2026"})
        Me.com_Jahr.Name = "com_Jahr"
        Me.com_Jahr.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(45, 22)
        Me.ToolStripLabel3.Text = "Monat:"
        '
        'com_Monat
        '
        Me.com_Monat.Items.AddRange(New Object() {"", "Januar", "Februar", "März", "April", "Mai", "Juni", "Juli", "August", "September", "Oktober", "November", "Dezember"})
        Me.com_Monat.Name = "com_Monat"
        Me.com_Monat.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_ExcelExport
        '
        Me.cmd_ExcelExport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_ExcelExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmd_ExcelExport.Image = CType(resources.GetObject("cmd_ExcelExport.Image"), System.Drawing.Image)
        Me.cmd_ExcelExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_ExcelExport.Name = "cmd_ExcelExport"
        Me.cmd_ExcelExport.Size = New System.Drawing.Size(23, 22)
        Me.cmd_ExcelExport.Text = "Excel Export"
        '
        'frm_ZeiterfassungUebersicht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.grid_Zeiterfassung)
        Me.Name = "frm_ZeiterfassungUebersicht"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zeiterfassung Übersicht"
        Me.Status.ResumeLayout(False)
        Me.Status.PerformLayout()
        CType(Me.grid_Zeiterfassung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Status As StatusStrip
    Friend WithEvents lbl_Gesamtzeit As ToolStripStatusLabel
    Friend WithEvents lbl_ZeitDiesenMonat As ToolStripStatusLabel
    Friend WithEvents lbl_ZeitLetztenMonat As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents grid_Zeiterfassung As DataGridView
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents com_Mitarbeiter As ToolStripComboBox
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents com_Jahr As ToolStripComboBox
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents com_Monat As ToolStripComboBox
    Friend WithEvents cmd_ExcelExport As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
End Class
