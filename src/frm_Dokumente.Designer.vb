<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Dokumente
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Dokumente))
        Me.dia_File = New System.Windows.Forms.OpenFileDialog()
        Me.grid_Dokumente = New System.Windows.Forms.DataGridView()
        Me.cmd_Neu = New System.Windows.Forms.Button()
        Me.cmd_Löschen = New System.Windows.Forms.Button()
        Me.cmd_Anzeigen = New System.Windows.Forms.Button()
        Me.ch_ZeigeVersionen = New System.Windows.Forms.CheckBox()
        CType(Me.grid_Dokumente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dia_File
        '
        Me.dia_File.Filter = "Alle|*.*|PDF|*.pdf|XLSX|*.xlsx|XLS|*.xls|DOCX|*.docx|DOC|*.doc"
        '
        'grid_Dokumente
        '
        Me.grid_Dokumente.AllowDrop = True
        Me.grid_Dokumente.AllowUserToAddRows = False
        Me.grid_Dokumente.AllowUserToDeleteRows = False
        Me.grid_Dokumente.AllowUserToResizeColumns = False
        Me.grid_Dokumente.AllowUserToResizeRows = False
        Me.grid_Dokumente.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grid_Dokumente.BackgroundColor = System.Drawing.Color.White
        Me.grid_Dokumente.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Dokumente.Dock = System.Windows.Forms.DockStyle.Top
        Me.grid_Dokumente.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grid_Dokumente.Location = New System.Drawing.Point(0, 0)
        Me.grid_Dokumente.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grid_Dokumente.MultiSelect = False
        Me.grid_Dokumente.Name = "grid_Dokumente"
        Me.grid_Dokumente.RowHeadersVisible = False
        Me.grid_Dokumente.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid_Dokumente.Size = New System.Drawing.Size(498, 183)
        Me.grid_Dokumente.TabIndex = 3
        '
        'cmd_Neu
        '
        Me.cmd_Neu.Location = New System.Drawing.Point(12, 197)
        Me.cmd_Neu.Name = "cmd_Neu"
        Me.cmd_Neu.Size = New System.Drawing.Size(83, 23)
        Me.cmd_Neu.TabIndex = 4
        Me.cmd_Neu.Text = "Neu"
        Me.cmd_Neu.UseVisualStyleBackColor = True
        '
        'cmd_Löschen
        '
        Me.cmd_Löschen.Location = New System.Drawing.Point(101, 197)
        Me.cmd_Löschen.Name = "cmd_Löschen"
        Me.cmd_Löschen.Size = New System.Drawing.Size(83, 23)
        Me.cmd_Löschen.TabIndex = 5
        Me.cmd_Löschen.Text = "Löschen"
        Me.cmd_Löschen.UseVisualStyleBackColor = True
        '
        'cmd_Anzeigen
        '
        Me.cmd_Anzeigen.Location = New System.Drawing.Point(190, 197)
        Me.cmd_Anzeigen.Name = "cmd_Anzeigen"
        Me.cmd_Anzeigen.Size = New System.Drawing.Size(83, 23)
        Me.cmd_Anzeigen.TabIndex = 6
        Me.cmd_Anzeigen.Text = "Anzeigen"
        Me.cmd_Anzeigen.UseVisualStyleBackColor = True
        '
        'ch_ZeigeVersionen
        '
        Me.ch_ZeigeVersionen.AutoSize = True
        Me.ch_ZeigeVersionen.Location = New System.Drawing.Point(383, 201)
        Me.ch_ZeigeVersionen.Name = "ch_ZeigeVersionen"
        Me.ch_ZeigeVersionen.Size = New System.Drawing.Size(103, 17)
        Me.ch_ZeigeVersionen.TabIndex = 7
        Me.ch_ZeigeVersionen.Text = "Zeige Versionen"
        Me.ch_ZeigeVersionen.UseVisualStyleBackColor = True
        '
        'frm_Dokumente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(498, 232)
        Me.Controls.Add(Me.ch_ZeigeVersionen)
        Me.Controls.Add(Me.cmd_Anzeigen)
        Me.Controls.Add(Me.cmd_Löschen)
        Me.Controls.Add(Me.cmd_Neu)
        Me.Controls.Add(Me.grid_Dokumente)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Dokumente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Angehängte Dokumente"
        CType(Me.grid_Dokumente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dia_File As OpenFileDialog
    Friend WithEvents grid_Dokumente As DataGridView
    Friend WithEvents cmd_Neu As Button
    Friend WithEvents cmd_Löschen As Button
    Friend WithEvents cmd_Anzeigen As Button
    Friend WithEvents ch_ZeigeVersionen As CheckBox
End Class
