<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Anrufliste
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Anrufliste))
        Me.grid_CallList = New System.Windows.Forms.DataGridView()
        CType(Me.grid_CallList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grid_CallList
        '
        Me.grid_CallList.AllowUserToAddRows = False
        Me.grid_CallList.AllowUserToDeleteRows = False
        Me.grid_CallList.AllowUserToResizeColumns = False
        Me.grid_CallList.AllowUserToResizeRows = False
        Me.grid_CallList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grid_CallList.BackgroundColor = System.Drawing.Color.White
        Me.grid_CallList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_CallList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grid_CallList.Location = New System.Drawing.Point(0, 0)
        Me.grid_CallList.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grid_CallList.MultiSelect = False
        Me.grid_CallList.Name = "grid_CallList"
        Me.grid_CallList.ReadOnly = True
        Me.grid_CallList.RowHeadersVisible = False
        Me.grid_CallList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid_CallList.Size = New System.Drawing.Size(800, 450)
        Me.grid_CallList.TabIndex = 1
        '
        'frm_Anrufliste
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.grid_CallList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_Anrufliste"
        Me.Text = "Anrufliste"
        CType(Me.grid_CallList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grid_CallList As DataGridView
End Class
