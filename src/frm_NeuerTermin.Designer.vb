<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_NeuerTermin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_NeuerTermin))
        Me.cmd_KundeSuchen = New System.Windows.Forms.Button()
        Me.txt_Gastname = New System.Windows.Forms.TextBox()
        Me.Gast = New System.Windows.Forms.Label()
        Me.com_Anzahl = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmd_Speichern = New System.Windows.Forms.Button()
        Me.txt_Raum = New System.Windows.Forms.TextBox()
        Me.txt_Tisch = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_Tisch_ID = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.com_Dauer = New System.Windows.Forms.ComboBox()
        Me.cmd_Abbrechen = New System.Windows.Forms.Button()
        Me.txt_Terminal_ID = New System.Windows.Forms.TextBox()
        Me.pick_Temin = New System.Windows.Forms.DateTimePicker()
        Me.lbl_AngelegtAm = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Status = New System.Windows.Forms.StatusStrip()
        Me.lbl_AngelegtVon = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pick_Temin_txt = New System.Windows.Forms.TextBox()
        Me.cmd_Storno = New System.Windows.Forms.Button()
        Me.com_Anlass = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_Telefonnummer = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_Bemerkung = New System.Windows.Forms.TextBox()
        Me.cmd_GetNumberForce = New System.Windows.Forms.Button()
        Me.cmd_Dokumente = New System.Windows.Forms.Button()
        Me.ch_Termin_Wahrgenommen = New System.Windows.Forms.CheckBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmd_ResetTischRaum = New System.Windows.Forms.Button()
        Me.txt_BlendDate = New System.Windows.Forms.TextBox()
        Me.cmd_GetNeuerGast = New System.Windows.Forms.Button()
        Me.Status.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmd_KundeSuchen
        '
        Me.cmd_KundeSuchen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmd_KundeSuchen.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_KundeSuchen.Location = New System.Drawing.Point(5, 4)
        Me.cmd_KundeSuchen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmd_KundeSuchen.Name = "cmd_KundeSuchen"
        Me.cmd_KundeSuchen.Size = New System.Drawing.Size(365, 32)
        Me.cmd_KundeSuchen.TabIndex = 1
        Me.cmd_KundeSuchen.TabStop = False
        Me.cmd_KundeSuchen.Text = "Gast Suchen"
        Me.cmd_KundeSuchen.UseVisualStyleBackColor = False
        '
        'txt_Gastname
        '
        Me.txt_Gastname.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Gastname.Location = New System.Drawing.Point(97, 82)
        Me.txt_Gastname.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Gastname.Name = "txt_Gastname"
        Me.txt_Gastname.Size = New System.Drawing.Size(233, 26)
        Me.txt_Gastname.TabIndex = 10
        Me.txt_Gastname.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Gast
        '
        Me.Gast.AutoSize = True
        Me.Gast.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gast.Location = New System.Drawing.Point(3, 85)
        Me.Gast.Name = "Gast"
        Me.Gast.Size = New System.Drawing.Size(45, 18)
        Me.Gast.TabIndex = 3
        Me.Gast.Text = "Gast:"
        '
        'com_Anzahl
        '
        Me.com_Anzahl.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.com_Anzahl.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.com_Anzahl.FormattingEnabled = True
        Me.com_Anzahl.Location = New System.Drawing.Point(97, 116)
        Me.com_Anzahl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.com_Anzahl.Name = "com_Anzahl"
        Me.com_Anzahl.Size = New System.Drawing.Size(70, 26)
        Me.com_Anzahl.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 119)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 18)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Gästezahl:"
        '
        'cmd_Speichern
        '
        Me.cmd_Speichern.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmd_Speichern.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Speichern.Location = New System.Drawing.Point(255, 320)
        Me.cmd_Speichern.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmd_Speichern.Name = "cmd_Speichern"
        Me.cmd_Speichern.Size = New System.Drawing.Size(117, 38)
        Me.cmd_Speichern.TabIndex = 80
        Me.cmd_Speichern.Text = "Speichern"
        Me.cmd_Speichern.UseVisualStyleBackColor = False
        '
        'txt_Raum
        '
        Me.txt_Raum.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Raum.Location = New System.Drawing.Point(97, 184)
        Me.txt_Raum.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Raum.Name = "txt_Raum"
        Me.txt_Raum.ReadOnly = True
        Me.txt_Raum.Size = New System.Drawing.Size(233, 26)
        Me.txt_Raum.TabIndex = 7
        Me.txt_Raum.TabStop = False
        Me.txt_Raum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Tisch
        '
        Me.txt_Tisch.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Tisch.Location = New System.Drawing.Point(97, 218)
        Me.txt_Tisch.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Tisch.Name = "txt_Tisch"
        Me.txt_Tisch.ReadOnly = True
        Me.txt_Tisch.Size = New System.Drawing.Size(233, 26)
        Me.txt_Tisch.TabIndex = 8
        Me.txt_Tisch.TabStop = False
        Me.txt_Tisch.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 187)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 18)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Raum:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 221)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 18)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Tisch:"
        '
        'txt_Tisch_ID
        '
        Me.txt_Tisch_ID.Location = New System.Drawing.Point(43, 452)
        Me.txt_Tisch_ID.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Tisch_ID.Name = "txt_Tisch_ID"
        Me.txt_Tisch_ID.Size = New System.Drawing.Size(11, 22)
        Me.txt_Tisch_ID.TabIndex = 12
        Me.txt_Tisch_ID.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(173, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 18)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Dauer (Std.):"
        '
        'com_Dauer
        '
        Me.com_Dauer.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.com_Dauer.FormattingEnabled = True
        Me.com_Dauer.Location = New System.Drawing.Point(272, 116)
        Me.com_Dauer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.com_Dauer.Name = "com_Dauer"
        Me.com_Dauer.Size = New System.Drawing.Size(98, 26)
        Me.com_Dauer.TabIndex = 30
        '
        'cmd_Abbrechen
        '
        Me.cmd_Abbrechen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmd_Abbrechen.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Abbrechen.Location = New System.Drawing.Point(131, 320)
        Me.cmd_Abbrechen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmd_Abbrechen.Name = "cmd_Abbrechen"
        Me.cmd_Abbrechen.Size = New System.Drawing.Size(118, 38)
        Me.cmd_Abbrechen.TabIndex = 23
        Me.cmd_Abbrechen.TabStop = False
        Me.cmd_Abbrechen.Text = "Abbrechen"
        Me.cmd_Abbrechen.UseVisualStyleBackColor = False
        '
        'txt_Terminal_ID
        '
        Me.txt_Terminal_ID.Location = New System.Drawing.Point(28, 448)
        Me.txt_Terminal_ID.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Terminal_ID.Name = "txt_Terminal_ID"
        Me.txt_Terminal_ID.Size = New System.Drawing.Size(11, 22)
        Me.txt_Terminal_ID.TabIndex = 26
        Me.txt_Terminal_ID.Visible = False
        '
        'pick_Temin
        '
        Me.pick_Temin.CustomFormat = "ddd dd.MM.yyyy   HH:mm"
        Me.pick_Temin.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pick_Temin.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.pick_Temin.Location = New System.Drawing.Point(96, 44)
        Me.pick_Temin.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pick_Temin.Name = "pick_Temin"
        Me.pick_Temin.ShowUpDown = True
        Me.pick_Temin.Size = New System.Drawing.Size(275, 29)
        Me.pick_Temin.TabIndex = 5
        '
        'lbl_AngelegtAm
        '
        Me.lbl_AngelegtAm.Name = "lbl_AngelegtAm"
        Me.lbl_AngelegtAm.Size = New System.Drawing.Size(0, 17)
        Me.lbl_AngelegtAm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_AngelegtAm.ToolTipText = "Angelegt am"
        '
        'Status
        '
        Me.Status.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_AngelegtAm, Me.lbl_AngelegtVon, Me.ToolStripStatusLabel2})
        Me.Status.Location = New System.Drawing.Point(0, 392)
        Me.Status.Name = "Status"
        Me.Status.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.Status.Size = New System.Drawing.Size(377, 22)
        Me.Status.SizingGrip = False
        Me.Status.TabIndex = 24
        '
        'lbl_AngelegtVon
        '
        Me.lbl_AngelegtVon.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lbl_AngelegtVon.Name = "lbl_AngelegtVon"
        Me.lbl_AngelegtVon.Size = New System.Drawing.Size(0, 17)
        Me.lbl_AngelegtVon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_AngelegtVon.ToolTipText = "Angelegt von"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(360, 17)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'pick_Temin_txt
        '
        Me.pick_Temin_txt.Location = New System.Drawing.Point(60, 453)
        Me.pick_Temin_txt.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pick_Temin_txt.Name = "pick_Temin_txt"
        Me.pick_Temin_txt.Size = New System.Drawing.Size(11, 22)
        Me.pick_Temin_txt.TabIndex = 27
        Me.pick_Temin_txt.Visible = False
        '
        'cmd_Storno
        '
        Me.cmd_Storno.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmd_Storno.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Storno.Location = New System.Drawing.Point(7, 320)
        Me.cmd_Storno.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmd_Storno.Name = "cmd_Storno"
        Me.cmd_Storno.Size = New System.Drawing.Size(118, 38)
        Me.cmd_Storno.TabIndex = 28
        Me.cmd_Storno.TabStop = False
        Me.cmd_Storno.Text = "Storno"
        Me.cmd_Storno.UseVisualStyleBackColor = False
        '
        'com_Anlass
        '
        Me.com_Anlass.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.com_Anlass.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.com_Anlass.FormattingEnabled = True
        Me.com_Anlass.Location = New System.Drawing.Point(97, 150)
        Me.com_Anlass.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.com_Anlass.Name = "com_Anlass"
        Me.com_Anlass.Size = New System.Drawing.Size(274, 26)
        Me.com_Anlass.TabIndex = 40
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 153)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 18)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Anlass:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(4, 255)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 18)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Telefon:"
        '
        'txt_Telefonnummer
        '
        Me.txt_Telefonnummer.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Telefonnummer.Location = New System.Drawing.Point(97, 252)
        Me.txt_Telefonnummer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Telefonnummer.Name = "txt_Telefonnummer"
        Me.txt_Telefonnummer.Size = New System.Drawing.Size(233, 26)
        Me.txt_Telefonnummer.TabIndex = 50
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(3, 288)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(92, 18)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Bemerkung:"
        '
        'txt_Bemerkung
        '
        Me.txt_Bemerkung.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Bemerkung.Location = New System.Drawing.Point(97, 286)
        Me.txt_Bemerkung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Bemerkung.Name = "txt_Bemerkung"
        Me.txt_Bemerkung.Size = New System.Drawing.Size(173, 26)
        Me.txt_Bemerkung.TabIndex = 70
        '
        'cmd_GetNumberForce
        '
        Me.cmd_GetNumberForce.Location = New System.Drawing.Point(336, 252)
        Me.cmd_GetNumberForce.Name = "cmd_GetNumberForce"
        Me.cmd_GetNumberForce.Size = New System.Drawing.Size(34, 27)
        Me.cmd_GetNumberForce.TabIndex = 60
        Me.cmd_GetNumberForce.Text = "..."
        Me.cmd_GetNumberForce.UseVisualStyleBackColor = True
        '
        'cmd_Dokumente
        '
        Me.cmd_Dokumente.Location = New System.Drawing.Point(278, 285)
        Me.cmd_Dokumente.Name = "cmd_Dokumente"
        Me.cmd_Dokumente.Size = New System.Drawing.Size(94, 27)
        Me.cmd_Dokumente.TabIndex = 36
        Me.cmd_Dokumente.TabStop = False
        Me.cmd_Dokumente.Text = "Dokumente"
        Me.cmd_Dokumente.UseVisualStyleBackColor = True
        '
        'ch_Termin_Wahrgenommen
        '
        Me.ch_Termin_Wahrgenommen.AutoSize = True
        Me.ch_Termin_Wahrgenommen.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ch_Termin_Wahrgenommen.Location = New System.Drawing.Point(213, 365)
        Me.ch_Termin_Wahrgenommen.Name = "ch_Termin_Wahrgenommen"
        Me.ch_Termin_Wahrgenommen.Size = New System.Drawing.Size(157, 22)
        Me.ch_Termin_Wahrgenommen.TabIndex = 37
        Me.ch_Termin_Wahrgenommen.TabStop = False
        Me.ch_Termin_Wahrgenommen.Text = "Termin eingehalten"
        Me.ch_Termin_Wahrgenommen.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(4, 52)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 18)
        Me.Label8.TabIndex = 81
        Me.Label8.Text = "Datum:"
        '
        'cmd_ResetTischRaum
        '
        Me.cmd_ResetTischRaum.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_ResetTischRaum.ForeColor = System.Drawing.Color.Red
        Me.cmd_ResetTischRaum.Location = New System.Drawing.Point(336, 203)
        Me.cmd_ResetTischRaum.Name = "cmd_ResetTischRaum"
        Me.cmd_ResetTischRaum.Size = New System.Drawing.Size(34, 27)
        Me.cmd_ResetTischRaum.TabIndex = 82
        Me.cmd_ResetTischRaum.Text = "X"
        Me.cmd_ResetTischRaum.UseVisualStyleBackColor = True
        '
        'txt_BlendDate
        '
        Me.txt_BlendDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_BlendDate.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_BlendDate.Location = New System.Drawing.Point(98, 46)
        Me.txt_BlendDate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_BlendDate.Multiline = True
        Me.txt_BlendDate.Name = "txt_BlendDate"
        Me.txt_BlendDate.Size = New System.Drawing.Size(252, 24)
        Me.txt_BlendDate.TabIndex = 83
        Me.txt_BlendDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmd_GetNeuerGast
        '
        Me.cmd_GetNeuerGast.Location = New System.Drawing.Point(336, 81)
        Me.cmd_GetNeuerGast.Name = "cmd_GetNeuerGast"
        Me.cmd_GetNeuerGast.Size = New System.Drawing.Size(34, 27)
        Me.cmd_GetNeuerGast.TabIndex = 84
        Me.cmd_GetNeuerGast.Text = "..."
        Me.cmd_GetNeuerGast.UseVisualStyleBackColor = True
        '
        'frm_NeuerTermin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(377, 414)
        Me.Controls.Add(Me.cmd_GetNeuerGast)
        Me.Controls.Add(Me.txt_BlendDate)
        Me.Controls.Add(Me.cmd_ResetTischRaum)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ch_Termin_Wahrgenommen)
        Me.Controls.Add(Me.cmd_Dokumente)
        Me.Controls.Add(Me.cmd_GetNumberForce)
        Me.Controls.Add(Me.txt_Bemerkung)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txt_Telefonnummer)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.com_Anlass)
        Me.Controls.Add(Me.cmd_Storno)
        Me.Controls.Add(Me.pick_Temin_txt)
        Me.Controls.Add(Me.txt_Terminal_ID)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.cmd_Abbrechen)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.com_Dauer)
        Me.Controls.Add(Me.txt_Tisch_ID)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_Tisch)
        Me.Controls.Add(Me.txt_Raum)
        Me.Controls.Add(Me.cmd_Speichern)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.com_Anzahl)
        Me.Controls.Add(Me.Gast)
        Me.Controls.Add(Me.txt_Gastname)
        Me.Controls.Add(Me.cmd_KundeSuchen)
        Me.Controls.Add(Me.pick_Temin)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_NeuerTermin"
        Me.Opacity = 0.8R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Neuer Termin"
        Me.TopMost = True
        Me.Status.ResumeLayout(False)
        Me.Status.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmd_KundeSuchen As System.Windows.Forms.Button
    Friend WithEvents txt_Gastname As System.Windows.Forms.TextBox
    Friend WithEvents Gast As System.Windows.Forms.Label
    Friend WithEvents com_Anzahl As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmd_Speichern As System.Windows.Forms.Button
    Friend WithEvents txt_Raum As System.Windows.Forms.TextBox
    Friend WithEvents txt_Tisch As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_Tisch_ID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents com_Dauer As System.Windows.Forms.ComboBox
    Friend WithEvents cmd_Abbrechen As System.Windows.Forms.Button
    Friend WithEvents txt_Terminal_ID As System.Windows.Forms.TextBox
    Friend WithEvents pick_Temin As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbl_AngelegtAm As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Status As System.Windows.Forms.StatusStrip
    Friend WithEvents lbl_AngelegtVon As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pick_Temin_txt As System.Windows.Forms.TextBox
    Friend WithEvents cmd_Storno As System.Windows.Forms.Button
    Friend WithEvents com_Anlass As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_Telefonnummer As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_Bemerkung As System.Windows.Forms.TextBox
    Friend WithEvents cmd_GetNumberForce As System.Windows.Forms.Button
    Friend WithEvents cmd_Dokumente As System.Windows.Forms.Button
    Friend WithEvents ch_Termin_Wahrgenommen As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmd_ResetTischRaum As System.Windows.Forms.Button
    Friend WithEvents txt_BlendDate As TextBox
    Friend WithEvents cmd_GetNeuerGast As Button
End Class
