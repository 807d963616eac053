<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Kunden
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Kunden))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Vorname = New System.Windows.Forms.MaskedTextBox()
        Me.txt_Strasse = New System.Windows.Forms.MaskedTextBox()
        Me.txt_Bemerkung = New System.Windows.Forms.MaskedTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_Notiz = New System.Windows.Forms.MaskedTextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_Wohnort = New System.Windows.Forms.MaskedTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_PLZ = New System.Windows.Forms.MaskedTextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_Handy = New System.Windows.Forms.MaskedTextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_Telefon = New System.Windows.Forms.MaskedTextBox()
        Me.cmd_OK = New System.Windows.Forms.Button()
        Me.cmd_Abbrechen = New System.Windows.Forms.Button()
        Me.txt_Nachname = New System.Windows.Forms.MaskedTextBox()
        Me.txt_Mail = New System.Windows.Forms.MaskedTextBox()
        Me.sfdsd = New System.Windows.Forms.Label()
        Me.txt_Fax = New System.Windows.Forms.MaskedTextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmd_Suche = New System.Windows.Forms.Button()
        Me.cmd_Neu = New System.Windows.Forms.Button()
        Me.Status = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_AngelegtAm = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ch_KundeDeaktiviert = New System.Windows.Forms.CheckBox()
        Me.lbl_Kennwort = New System.Windows.Forms.Label()
        Me.txt_Kennwort = New System.Windows.Forms.MaskedTextBox()
        Me.ch_IstAdministrator = New System.Windows.Forms.CheckBox()
        Me.Status.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nachname"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Vorname"
        '
        'txt_Vorname
        '
        Me.txt_Vorname.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Vorname.Location = New System.Drawing.Point(131, 38)
        Me.txt_Vorname.Name = "txt_Vorname"
        Me.txt_Vorname.Size = New System.Drawing.Size(244, 22)
        Me.txt_Vorname.TabIndex = 2
        '
        'txt_Strasse
        '
        Me.txt_Strasse.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Strasse.Location = New System.Drawing.Point(132, 220)
        Me.txt_Strasse.Name = "txt_Strasse"
        Me.txt_Strasse.Size = New System.Drawing.Size(244, 22)
        Me.txt_Strasse.TabIndex = 9
        '
        'txt_Bemerkung
        '
        Me.txt_Bemerkung.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Bemerkung.Location = New System.Drawing.Point(132, 246)
        Me.txt_Bemerkung.Name = "txt_Bemerkung"
        Me.txt_Bemerkung.Size = New System.Drawing.Size(244, 22)
        Me.txt_Bemerkung.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 249)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Bemerkung"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(17, 223)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Strasse"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(17, 275)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 16)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Notiz"
        '
        'txt_Notiz
        '
        Me.txt_Notiz.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Notiz.Location = New System.Drawing.Point(132, 272)
        Me.txt_Notiz.Name = "txt_Notiz"
        Me.txt_Notiz.Size = New System.Drawing.Size(244, 22)
        Me.txt_Notiz.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(17, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 16)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Wohnort"
        '
        'txt_Wohnort
        '
        Me.txt_Wohnort.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Wohnort.Location = New System.Drawing.Point(132, 167)
        Me.txt_Wohnort.Name = "txt_Wohnort"
        Me.txt_Wohnort.Size = New System.Drawing.Size(244, 22)
        Me.txt_Wohnort.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(17, 196)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(31, 16)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "PLZ"
        '
        'txt_PLZ
        '
        Me.txt_PLZ.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_PLZ.Location = New System.Drawing.Point(132, 193)
        Me.txt_PLZ.Name = "txt_PLZ"
        Me.txt_PLZ.Size = New System.Drawing.Size(244, 22)
        Me.txt_PLZ.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(17, 93)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Handy"
        '
        'txt_Handy
        '
        Me.txt_Handy.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Handy.Location = New System.Drawing.Point(132, 90)
        Me.txt_Handy.Name = "txt_Handy"
        Me.txt_Handy.Size = New System.Drawing.Size(244, 22)
        Me.txt_Handy.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(16, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 16)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Telefon"
        '
        'txt_Telefon
        '
        Me.txt_Telefon.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Telefon.Location = New System.Drawing.Point(131, 64)
        Me.txt_Telefon.Name = "txt_Telefon"
        Me.txt_Telefon.Size = New System.Drawing.Size(244, 22)
        Me.txt_Telefon.TabIndex = 3
        '
        'cmd_OK
        '
        Me.cmd_OK.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmd_OK.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_OK.Location = New System.Drawing.Point(356, 335)
        Me.cmd_OK.Name = "cmd_OK"
        Me.cmd_OK.Size = New System.Drawing.Size(91, 46)
        Me.cmd_OK.TabIndex = 14
        Me.cmd_OK.Text = "Speichern"
        Me.cmd_OK.UseVisualStyleBackColor = False
        '
        'cmd_Abbrechen
        '
        Me.cmd_Abbrechen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmd_Abbrechen.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Abbrechen.Location = New System.Drawing.Point(199, 335)
        Me.cmd_Abbrechen.Name = "cmd_Abbrechen"
        Me.cmd_Abbrechen.Size = New System.Drawing.Size(96, 46)
        Me.cmd_Abbrechen.TabIndex = 12
        Me.cmd_Abbrechen.Text = "Abbrechen"
        Me.cmd_Abbrechen.UseVisualStyleBackColor = False
        '
        'txt_Nachname
        '
        Me.txt_Nachname.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Nachname.Location = New System.Drawing.Point(132, 12)
        Me.txt_Nachname.Name = "txt_Nachname"
        Me.txt_Nachname.Size = New System.Drawing.Size(244, 22)
        Me.txt_Nachname.TabIndex = 1
        '
        'txt_Mail
        '
        Me.txt_Mail.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Mail.Location = New System.Drawing.Point(132, 116)
        Me.txt_Mail.Name = "txt_Mail"
        Me.txt_Mail.Size = New System.Drawing.Size(244, 22)
        Me.txt_Mail.TabIndex = 5
        '
        'sfdsd
        '
        Me.sfdsd.AutoSize = True
        Me.sfdsd.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sfdsd.Location = New System.Drawing.Point(17, 119)
        Me.sfdsd.Name = "sfdsd"
        Me.sfdsd.Size = New System.Drawing.Size(45, 16)
        Me.sfdsd.TabIndex = 27
        Me.sfdsd.Text = "E-Mail"
        '
        'txt_Fax
        '
        Me.txt_Fax.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Fax.Location = New System.Drawing.Point(132, 141)
        Me.txt_Fax.Name = "txt_Fax"
        Me.txt_Fax.Size = New System.Drawing.Size(244, 22)
        Me.txt_Fax.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(16, 144)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 16)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "Fax"
        '
        'cmd_Suche
        '
        Me.cmd_Suche.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmd_Suche.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Suche.Location = New System.Drawing.Point(381, 12)
        Me.cmd_Suche.Name = "cmd_Suche"
        Me.cmd_Suche.Size = New System.Drawing.Size(66, 46)
        Me.cmd_Suche.TabIndex = 15
        Me.cmd_Suche.Text = "Suche"
        Me.cmd_Suche.UseVisualStyleBackColor = False
        '
        'cmd_Neu
        '
        Me.cmd_Neu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmd_Neu.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Neu.Location = New System.Drawing.Point(301, 335)
        Me.cmd_Neu.Name = "cmd_Neu"
        Me.cmd_Neu.Size = New System.Drawing.Size(49, 46)
        Me.cmd_Neu.TabIndex = 13
        Me.cmd_Neu.Text = "Neu"
        Me.cmd_Neu.UseVisualStyleBackColor = False
        '
        'Status
        '
        Me.Status.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lbl_AngelegtAm, Me.ToolStripStatusLabel2})
        Me.Status.Location = New System.Drawing.Point(0, 397)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(465, 22)
        Me.Status.TabIndex = 32
        Me.Status.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(85, 17)
        Me.ToolStripStatusLabel1.Text = "Angelegt am:"
        '
        'lbl_AngelegtAm
        '
        Me.lbl_AngelegtAm.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_AngelegtAm.Name = "lbl_AngelegtAm"
        Me.lbl_AngelegtAm.Size = New System.Drawing.Size(99, 17)
        Me.lbl_AngelegtAm.Text = "lbl_AngelegtAm"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(266, 17)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'ch_KundeDeaktiviert
        '
        Me.ch_KundeDeaktiviert.AutoSize = True
        Me.ch_KundeDeaktiviert.Location = New System.Drawing.Point(20, 364)
        Me.ch_KundeDeaktiviert.Name = "ch_KundeDeaktiviert"
        Me.ch_KundeDeaktiviert.Size = New System.Drawing.Size(77, 17)
        Me.ch_KundeDeaktiviert.TabIndex = 33
        Me.ch_KundeDeaktiviert.Text = "Deaktiviert"
        Me.ch_KundeDeaktiviert.UseVisualStyleBackColor = True
        '
        'lbl_Kennwort
        '
        Me.lbl_Kennwort.AutoSize = True
        Me.lbl_Kennwort.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Kennwort.Location = New System.Drawing.Point(17, 303)
        Me.lbl_Kennwort.Name = "lbl_Kennwort"
        Me.lbl_Kennwort.Size = New System.Drawing.Size(62, 16)
        Me.lbl_Kennwort.TabIndex = 35
        Me.lbl_Kennwort.Text = "Kennwort"
        '
        'txt_Kennwort
        '
        Me.txt_Kennwort.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Kennwort.Location = New System.Drawing.Point(131, 300)
        Me.txt_Kennwort.Name = "txt_Kennwort"
        Me.txt_Kennwort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_Kennwort.Size = New System.Drawing.Size(88, 22)
        Me.txt_Kennwort.TabIndex = 34
        '
        'ch_IstAdministrator
        '
        Me.ch_IstAdministrator.AutoSize = True
        Me.ch_IstAdministrator.Location = New System.Drawing.Point(249, 302)
        Me.ch_IstAdministrator.Name = "ch_IstAdministrator"
        Me.ch_IstAdministrator.Size = New System.Drawing.Size(100, 17)
        Me.ch_IstAdministrator.TabIndex = 36
        Me.ch_IstAdministrator.Text = "Ist Administrator"
        Me.ch_IstAdministrator.UseVisualStyleBackColor = True
        '
        'frm_Kunden
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(465, 419)
        Me.Controls.Add(Me.ch_IstAdministrator)
        Me.Controls.Add(Me.lbl_Kennwort)
        Me.Controls.Add(Me.txt_Kennwort)
        Me.Controls.Add(Me.ch_KundeDeaktiviert)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.cmd_Neu)
        Me.Controls.Add(Me.cmd_Suche)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txt_Fax)
        Me.Controls.Add(Me.sfdsd)
        Me.Controls.Add(Me.txt_Mail)
        Me.Controls.Add(Me.txt_Nachname)
        Me.Controls.Add(Me.cmd_Abbrechen)
        Me.Controls.Add(Me.cmd_OK)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txt_Telefon)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txt_Handy)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txt_PLZ)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txt_Wohnort)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txt_Notiz)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_Bemerkung)
        Me.Controls.Add(Me.txt_Strasse)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_Vorname)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Kunden"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gästedaten"
        Me.Status.ResumeLayout(False)
        Me.Status.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_Vorname As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Strasse As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Bemerkung As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_Notiz As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_Wohnort As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_PLZ As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_Handy As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_Telefon As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cmd_OK As System.Windows.Forms.Button
    Friend WithEvents cmd_Abbrechen As System.Windows.Forms.Button
    Friend WithEvents txt_Nachname As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Mail As System.Windows.Forms.MaskedTextBox
    Friend WithEvents sfdsd As System.Windows.Forms.Label
    Friend WithEvents txt_Fax As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmd_Suche As System.Windows.Forms.Button
    Friend WithEvents cmd_Neu As System.Windows.Forms.Button
    Friend WithEvents Status As System.Windows.Forms.StatusStrip
    Friend WithEvents lbl_AngelegtAm As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ch_KundeDeaktiviert As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Kennwort As System.Windows.Forms.Label
    Friend WithEvents txt_Kennwort As System.Windows.Forms.MaskedTextBox
    Friend WithEvents ch_IstAdministrator As System.Windows.Forms.CheckBox
End Class
