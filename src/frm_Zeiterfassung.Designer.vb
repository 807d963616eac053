<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_Zeiterfassung
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Zeiterfassung))
        Me.grid_Zeiterfassung = New System.Windows.Forms.DataGridView()
        Me.Status = New System.Windows.Forms.StatusStrip()
        Me.lbl_Gesamtzeit = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_ZeitDiesenMonat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_ZeitLetztenMonat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.cmd_Löschen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Neu = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Aktualisieren = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Übernehmen = New System.Windows.Forms.ToolStripButton()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.cmd_Stempeln = New System.Windows.Forms.Button()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmd_ExcelExport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        CType(Me.grid_Zeiterfassung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Status.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.grid_Zeiterfassung.Location = New System.Drawing.Point(0, 72)
        Me.grid_Zeiterfassung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grid_Zeiterfassung.MultiSelect = False
        Me.grid_Zeiterfassung.Name = "grid_Zeiterfassung"
        Me.grid_Zeiterfassung.ReadOnly = True
        Me.grid_Zeiterfassung.RowHeadersVisible = False
        Me.grid_Zeiterfassung.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_Zeiterfassung.Size = New System.Drawing.Size(392, 289)
        Me.grid_Zeiterfassung.TabIndex = 1
        '
        'Status
        '
        Me.Status.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_Gesamtzeit, Me.lbl_ZeitDiesenMonat, Me.ToolStripStatusLabel1, Me.lbl_ZeitLetztenMonat, Me.ToolStripStatusLabel2})
        Me.Status.Location = New System.Drawing.Point(0, 365)
        Me.Status.Name = "Status"
        Me.Status.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.Status.Size = New System.Drawing.Size(392, 22)
        Me.Status.SizingGrip = False
        Me.Status.TabIndex = 25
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
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(265, 17)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmd_Löschen, Me.ToolStripSeparator1, Me.cmd_Neu, Me.ToolStripSeparator2, Me.cmd_Aktualisieren, Me.ToolStripSeparator3, Me.cmd_Übernehmen, Me.ToolStripSeparator4, Me.cmd_ExcelExport})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(392, 25)
        Me.ToolStrip1.TabIndex = 26
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmd_Löschen
        '
        Me.cmd_Löschen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Löschen.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Löschen.Image = CType(resources.GetObject("cmd_Löschen.Image"), System.Drawing.Image)
        Me.cmd_Löschen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Löschen.Name = "cmd_Löschen"
        Me.cmd_Löschen.Size = New System.Drawing.Size(71, 22)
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
        Me.cmd_Neu.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Neu.Image = CType(resources.GetObject("cmd_Neu.Image"), System.Drawing.Image)
        Me.cmd_Neu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Neu.Name = "cmd_Neu"
        Me.cmd_Neu.Size = New System.Drawing.Size(40, 22)
        Me.cmd_Neu.Text = "Neu"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_Aktualisieren
        '
        Me.cmd_Aktualisieren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Aktualisieren.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Aktualisieren.Image = CType(resources.GetObject("cmd_Aktualisieren.Image"), System.Drawing.Image)
        Me.cmd_Aktualisieren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Aktualisieren.Name = "cmd_Aktualisieren"
        Me.cmd_Aktualisieren.Size = New System.Drawing.Size(102, 22)
        Me.cmd_Aktualisieren.Text = "Aktualisieren"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_Übernehmen
        '
        Me.cmd_Übernehmen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Übernehmen.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Übernehmen.Image = CType(resources.GetObject("cmd_Übernehmen.Image"), System.Drawing.Image)
        Me.cmd_Übernehmen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Übernehmen.Name = "cmd_Übernehmen"
        Me.cmd_Übernehmen.Size = New System.Drawing.Size(101, 22)
        Me.cmd_Übernehmen.Text = "Übernehmen"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "dd.MM.yyyy HH:mm"
        Me.DateTimePicker1.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(12, 32)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowUpDown = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(195, 29)
        Me.DateTimePicker1.TabIndex = 27
        '
        'cmd_Stempeln
        '
        Me.cmd_Stempeln.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmd_Stempeln.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Stempeln.Location = New System.Drawing.Point(213, 31)
        Me.cmd_Stempeln.Name = "cmd_Stempeln"
        Me.cmd_Stempeln.Size = New System.Drawing.Size(136, 34)
        Me.cmd_Stempeln.TabIndex = 28
        Me.cmd_Stempeln.Text = "Stempeln"
        Me.cmd_Stempeln.UseVisualStyleBackColor = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(92, 17)
        Me.ToolStripStatusLabel1.Text = "Letzter Monat:"
        '
        'cmd_ExcelExport
        '
        Me.cmd_ExcelExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmd_ExcelExport.Image = CType(resources.GetObject("cmd_ExcelExport.Image"), System.Drawing.Image)
        Me.cmd_ExcelExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_ExcelExport.Name = "cmd_ExcelExport"
        Me.cmd_ExcelExport.Size = New System.Drawing.Size(23, 22)
        Me.cmd_ExcelExport.Text = "Excel Export"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'frm_Zeiterfassung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 387)
        Me.Controls.Add(Me.cmd_Stempeln)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.grid_Zeiterfassung)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Zeiterfassung"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zeiterfassung"
        CType(Me.grid_Zeiterfassung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Status.ResumeLayout(False)
        Me.Status.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grid_Zeiterfassung As DataGridView
    Friend WithEvents Status As StatusStrip
    Friend WithEvents lbl_Gesamtzeit As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents cmd_Löschen As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents cmd_Neu As ToolStripButton
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents cmd_Übernehmen As ToolStripButton
    Friend WithEvents lbl_ZeitDiesenMonat As ToolStripStatusLabel
    Friend WithEvents lbl_ZeitLetztenMonat As ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents cmd_Aktualisieren As ToolStripButton
    Friend WithEvents cmd_Stempeln As Button
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents cmd_ExcelExport As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
End Class
