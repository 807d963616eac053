Partial Class frm_Main
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Main))
        Me.ImageListKalender = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.cmd_Adressen = New System.Windows.Forms.ToolStripDropDownButton()
        Me.cmd_Adresse_Neu = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmd_Adresse_Suchen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.MitarbeiterNeuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MitarbeiterSuchenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Reservierung = New System.Windows.Forms.ToolStripDropDownButton()
        Me.cmd_ReservierungNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmd_ReservierungAlle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Zeiterfassung = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ZeitEintragenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZeitAuswertungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Design = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ch_DesignMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_RaumUndTische = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Raum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_NeuerRaum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_LöschenRaum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Tisch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_NeuerTisch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_LöschenTisch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.EinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnruflisteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpdatecheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.com_Reservierfenster = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_LöscheSuche = New System.Windows.Forms.ToolStripButton()
        Me.txt_TerminSuche = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Gantt = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Ansicht = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ProRaumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KleineTabelleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_Drucken = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TabelleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.strip_Status = New System.Windows.Forms.StatusStrip()
        Me.lbl_Reservierungsanzahl = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_ReservierungenGesamtPersonen = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_Hinweis = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_Webserver = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_CallMonitor = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pick_Temin = New System.Windows.Forms.DateTimePicker()
        Me.cal_Month = New Pabo.Calendar.MonthCalendar()
        Me.tim_RefreshTische = New System.Windows.Forms.Timer(Me.components)
        Me.dia_Database = New System.Windows.Forms.OpenFileDialog()
        Me.bx_Reservierzeit = New System.Windows.Forms.GroupBox()
        Me.cmd_Heute = New System.Windows.Forms.Button()
        Me.cmd_TimeHourDown = New System.Windows.Forms.Button()
        Me.cmd_TimeHourUp = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmd_TimeMinutesDown = New System.Windows.Forms.Button()
        Me.cmd_TimeMinutesUp = New System.Windows.Forms.Button()
        Me.bx_Auslastung = New System.Windows.Forms.GroupBox()
        Me.rad_TagFenster_Zeitfenster = New System.Windows.Forms.RadioButton()
        Me.rad_TagFenster_Tag = New System.Windows.Forms.RadioButton()
        Me.tbl_Raumübersicht = New System.Windows.Forms.TableLayoutPanel()
        Me.tim_CheckUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.tim_MouseMove = New System.Windows.Forms.Timer(Me.components)
        Me.tim_CheckResize = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.not_App = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tab_Räume = New System.Windows.Forms.TabControl()
        Me.grid_Termine = New System.Windows.Forms.DataGridView()
        Me.cmd_NeueReservierung = New System.Windows.Forms.Button()
        Me.ToolStrip1.SuspendLayout()
        Me.strip_Status.SuspendLayout()
        Me.bx_Reservierzeit.SuspendLayout()
        Me.bx_Auslastung.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.grid_Termine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageListKalender
        '
        Me.ImageListKalender.ImageStream = CType(resources.GetObject("ImageListKalender.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListKalender.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListKalender.Images.SetKeyName(0, "Leer.png")
        Me.ImageListKalender.Images.SetKeyName(1, "Alarm_24.png")
        Me.ImageListKalender.Images.SetKeyName(2, "Emoticon11_24.png")
        Me.ImageListKalender.Images.SetKeyName(3, "Emoticon3_24.png")
        Me.ImageListKalender.Images.SetKeyName(4, "Emoticon29_24.png")
        Me.ImageListKalender.Images.SetKeyName(5, "Heart_24.png")
        Me.ImageListKalender.Images.SetKeyName(6, "Trash_24.png")
        Me.ImageListKalender.Images.SetKeyName(7, "Warning_24.png")
        Me.ImageListKalender.Images.SetKeyName(8, "Woman_24.png")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 11.25!)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmd_Adressen, Me.ToolStripSeparator2, Me.cmd_Reservierung, Me.ToolStripSeparator12, Me.cmd_Zeiterfassung, Me.ToolStripSeparator1, Me.Design, Me.ToolStripSeparator8, Me.com_Reservierfenster, Me.ToolStripSeparator4, Me.cmd_LöscheSuche, Me.txt_TerminSuche, Me.ToolStripLabel1, Me.ToolStripSeparator5, Me.cmd_Gantt, Me.ToolStripSeparator3, Me.cmd_Ansicht, Me.ToolStripSeparator6, Me.cmd_Drucken})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1143, 25)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmd_Adressen
        '
        Me.cmd_Adressen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Adressen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmd_Adresse_Neu, Me.cmd_Adresse_Suchen, Me.ToolStripSeparator11, Me.MitarbeiterNeuToolStripMenuItem, Me.MitarbeiterSuchenToolStripMenuItem})
        Me.cmd_Adressen.Font = New System.Drawing.Font("Arial", 11.25!)
        Me.cmd_Adressen.Image = CType(resources.GetObject("cmd_Adressen.Image"), System.Drawing.Image)
        Me.cmd_Adressen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Adressen.Name = "cmd_Adressen"
        Me.cmd_Adressen.Size = New System.Drawing.Size(83, 22)
        Me.cmd_Adressen.Text = "Adressen"
        '
        'cmd_Adresse_Neu
        '
        Me.cmd_Adresse_Neu.Name = "cmd_Adresse_Neu"
        Me.cmd_Adresse_Neu.Size = New System.Drawing.Size(197, 22)
        Me.cmd_Adresse_Neu.Text = "Gast Neu"
        '
        'cmd_Adresse_Suchen
        '
        Me.cmd_Adresse_Suchen.Name = "cmd_Adresse_Suchen"
        Me.cmd_Adresse_Suchen.Size = New System.Drawing.Size(197, 22)
        Me.cmd_Adresse_Suchen.Text = "Gast Suchen"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(194, 6)
        '
        'MitarbeiterNeuToolStripMenuItem
        '
        Me.MitarbeiterNeuToolStripMenuItem.Name = "MitarbeiterNeuToolStripMenuItem"
        Me.MitarbeiterNeuToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.MitarbeiterNeuToolStripMenuItem.Text = "Mitarbeiter Neu"
        '
        'MitarbeiterSuchenToolStripMenuItem
        '
        Me.MitarbeiterSuchenToolStripMenuItem.Name = "MitarbeiterSuchenToolStripMenuItem"
        Me.MitarbeiterSuchenToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.MitarbeiterSuchenToolStripMenuItem.Text = "Mitarbeiter Suchen"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_Reservierung
        '
        Me.cmd_Reservierung.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Reservierung.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmd_ReservierungNeu, Me.cmd_ReservierungAlle})
        Me.cmd_Reservierung.Image = CType(resources.GetObject("cmd_Reservierung.Image"), System.Drawing.Image)
        Me.cmd_Reservierung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Reservierung.Name = "cmd_Reservierung"
        Me.cmd_Reservierung.Size = New System.Drawing.Size(108, 22)
        Me.cmd_Reservierung.Text = "Reservierung"
        '
        'cmd_ReservierungNeu
        '
        Me.cmd_ReservierungNeu.Name = "cmd_ReservierungNeu"
        Me.cmd_ReservierungNeu.Size = New System.Drawing.Size(146, 22)
        Me.cmd_ReservierungNeu.Text = "Neu"
        '
        'cmd_ReservierungAlle
        '
        Me.cmd_ReservierungAlle.Name = "cmd_ReservierungAlle"
        Me.cmd_ReservierungAlle.Size = New System.Drawing.Size(146, 22)
        Me.cmd_ReservierungAlle.Text = "Alle Zeigen"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_Zeiterfassung
        '
        Me.cmd_Zeiterfassung.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Zeiterfassung.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZeitEintragenToolStripMenuItem, Me.ZeitAuswertungenToolStripMenuItem})
        Me.cmd_Zeiterfassung.Image = CType(resources.GetObject("cmd_Zeiterfassung.Image"), System.Drawing.Image)
        Me.cmd_Zeiterfassung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Zeiterfassung.Name = "cmd_Zeiterfassung"
        Me.cmd_Zeiterfassung.Size = New System.Drawing.Size(109, 22)
        Me.cmd_Zeiterfassung.Text = "Zeiterfassung"
        '
        'ZeitEintragenToolStripMenuItem
        '
        Me.ZeitEintragenToolStripMenuItem.Name = "ZeitEintragenToolStripMenuItem"
        Me.ZeitEintragenToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.ZeitEintragenToolStripMenuItem.Text = "Zeit Eintragen"
        '
        'ZeitAuswertungenToolStripMenuItem
        '
        Me.ZeitAuswertungenToolStripMenuItem.Name = "ZeitAuswertungenToolStripMenuItem"
        Me.ZeitAuswertungenToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.ZeitAuswertungenToolStripMenuItem.Text = "Zeit Auswertungen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'Design
        '
        Me.Design.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Design.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Design.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ch_DesignMode, Me.mnu_RaumUndTische, Me.ToolStripSeparator7, Me.EinstellungenToolStripMenuItem, Me.LogToolStripMenuItem, Me.AnruflisteToolStripMenuItem, Me.ToolStripSeparator9, Me.HilfeToolStripMenuItem, Me.ToolStripSeparator10, Me.UpdatecheckToolStripMenuItem, Me.InfoToolStripMenuItem})
        Me.Design.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Design.Image = CType(resources.GetObject("Design.Image"), System.Drawing.Image)
        Me.Design.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Design.Name = "Design"
        Me.Design.Size = New System.Drawing.Size(80, 22)
        Me.Design.Text = "Optionen"
        Me.Design.ToolTipText = "Design"
        '
        'ch_DesignMode
        '
        Me.ch_DesignMode.Name = "ch_DesignMode"
        Me.ch_DesignMode.Size = New System.Drawing.Size(285, 22)
        Me.ch_DesignMode.Text = "Oberfläche bearbeiten Aktivieren"
        '
        'mnu_RaumUndTische
        '
        Me.mnu_RaumUndTische.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Raum, Me.mnu_Tisch})
        Me.mnu_RaumUndTische.Enabled = False
        Me.mnu_RaumUndTische.Name = "mnu_RaumUndTische"
        Me.mnu_RaumUndTische.Size = New System.Drawing.Size(285, 22)
        Me.mnu_RaumUndTische.Text = "Raum und Tische"
        '
        'mnu_Raum
        '
        Me.mnu_Raum.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_NeuerRaum, Me.mnu_LöschenRaum})
        Me.mnu_Raum.Name = "mnu_Raum"
        Me.mnu_Raum.Size = New System.Drawing.Size(116, 22)
        Me.mnu_Raum.Text = "Raum"
        '
        'mnu_NeuerRaum
        '
        Me.mnu_NeuerRaum.Name = "mnu_NeuerRaum"
        Me.mnu_NeuerRaum.Size = New System.Drawing.Size(132, 22)
        Me.mnu_NeuerRaum.Text = "Neu"
        '
        'mnu_LöschenRaum
        '
        Me.mnu_LöschenRaum.Name = "mnu_LöschenRaum"
        Me.mnu_LöschenRaum.Size = New System.Drawing.Size(132, 22)
        Me.mnu_LöschenRaum.Text = "Löschen"
        '
        'mnu_Tisch
        '
        Me.mnu_Tisch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_NeuerTisch, Me.mnu_LöschenTisch})
        Me.mnu_Tisch.Name = "mnu_Tisch"
        Me.mnu_Tisch.Size = New System.Drawing.Size(116, 22)
        Me.mnu_Tisch.Text = "Tisch"
        '
        'mnu_NeuerTisch
        '
        Me.mnu_NeuerTisch.Name = "mnu_NeuerTisch"
        Me.mnu_NeuerTisch.Size = New System.Drawing.Size(132, 22)
        Me.mnu_NeuerTisch.Text = "Neu"
        '
        'mnu_LöschenTisch
        '
        Me.mnu_LöschenTisch.Name = "mnu_LöschenTisch"
        Me.mnu_LöschenTisch.Size = New System.Drawing.Size(132, 22)
        Me.mnu_LöschenTisch.Text = "Löschen"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(282, 6)
        '
        'EinstellungenToolStripMenuItem
        '
        Me.EinstellungenToolStripMenuItem.Name = "EinstellungenToolStripMenuItem"
        Me.EinstellungenToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.EinstellungenToolStripMenuItem.Text = "Einstellungen"
        '
        'LogToolStripMenuItem
        '
        Me.LogToolStripMenuItem.Name = "LogToolStripMenuItem"
        Me.LogToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.LogToolStripMenuItem.Text = "Log"
        '
        'AnruflisteToolStripMenuItem
        '
        Me.AnruflisteToolStripMenuItem.Name = "AnruflisteToolStripMenuItem"
        Me.AnruflisteToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.AnruflisteToolStripMenuItem.Text = "Anrufliste"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(282, 6)
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(282, 6)
        '
        'UpdatecheckToolStripMenuItem
        '
        Me.UpdatecheckToolStripMenuItem.Name = "UpdatecheckToolStripMenuItem"
        Me.UpdatecheckToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.UpdatecheckToolStripMenuItem.Text = "Updatecheck"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.InfoToolStripMenuItem.Text = "Info"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'com_Reservierfenster
        '
        Me.com_Reservierfenster.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.com_Reservierfenster.AutoSize = False
        Me.com_Reservierfenster.BackColor = System.Drawing.Color.White
        Me.com_Reservierfenster.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.com_Reservierfenster.Name = "com_Reservierfenster"
        Me.com_Reservierfenster.Size = New System.Drawing.Size(60, 25)
        Me.com_Reservierfenster.ToolTipText = "Berücksichtigte Zeit zum nächsten Termin"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_LöscheSuche
        '
        Me.cmd_LöscheSuche.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmd_LöscheSuche.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmd_LöscheSuche.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_LöscheSuche.Image = My.Resources.Resources.Cancel_16
        Me.cmd_LöscheSuche.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_LöscheSuche.Name = "cmd_LöscheSuche"
        Me.cmd_LöscheSuche.Size = New System.Drawing.Size(23, 22)
        Me.cmd_LöscheSuche.Text = "Lösche Suche"
        '
        'txt_TerminSuche
        '
        Me.txt_TerminSuche.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        ' Mono sizes a toolstrip text box by its text; the minimum keeps the designer width.
        Me.txt_TerminSuche.TextBox.MinimumSize = New System.Drawing.Size(116, 0)
        Me.txt_TerminSuche.BackColor = System.Drawing.Color.White
        Me.txt_TerminSuche.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_TerminSuche.Name = "txt_TerminSuche"
        Me.txt_TerminSuche.Size = New System.Drawing.Size(116, 25)
        Me.txt_TerminSuche.Text = "   "
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripLabel1.Text = "Schnellsuche:"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_Gantt
        '
        Me.cmd_Gantt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Gantt.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Gantt.Image = CType(resources.GetObject("cmd_Gantt.Image"), System.Drawing.Image)
        Me.cmd_Gantt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Gantt.Name = "cmd_Gantt"
        Me.cmd_Gantt.Size = New System.Drawing.Size(74, 22)
        Me.cmd_Gantt.Text = "Übersicht"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_Ansicht
        '
        Me.cmd_Ansicht.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Ansicht.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProRaumToolStripMenuItem, Me.KleineTabelleToolStripMenuItem})
        Me.cmd_Ansicht.Image = CType(resources.GetObject("cmd_Ansicht.Image"), System.Drawing.Image)
        Me.cmd_Ansicht.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Ansicht.Name = "cmd_Ansicht"
        Me.cmd_Ansicht.Size = New System.Drawing.Size(69, 22)
        Me.cmd_Ansicht.Text = "Ansicht"
        '
        'ProRaumToolStripMenuItem
        '
        Me.ProRaumToolStripMenuItem.Name = "ProRaumToolStripMenuItem"
        Me.ProRaumToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ProRaumToolStripMenuItem.Text = "Pro Raum"
        '
        'KleineTabelleToolStripMenuItem
        '
        Me.KleineTabelleToolStripMenuItem.Name = "KleineTabelleToolStripMenuItem"
        Me.KleineTabelleToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.KleineTabelleToolStripMenuItem.Text = "Kleine Tabelle"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'cmd_Drucken
        '
        Me.cmd_Drucken.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmd_Drucken.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TabelleToolStripMenuItem, Me.ToolStripMenuItem1})
        Me.cmd_Drucken.Image = CType(resources.GetObject("cmd_Drucken.Image"), System.Drawing.Image)
        Me.cmd_Drucken.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_Drucken.Name = "cmd_Drucken"
        Me.cmd_Drucken.Size = New System.Drawing.Size(76, 22)
        Me.cmd_Drucken.Text = "Drucken"
        '
        'TabelleToolStripMenuItem
        '
        Me.TabelleToolStripMenuItem.Name = "TabelleToolStripMenuItem"
        Me.TabelleToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.TabelleToolStripMenuItem.Text = "Tabelle"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem1.Text = "Tabelle Excel Export"
        '
        'strip_Status
        '
        Me.strip_Status.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.strip_Status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_Reservierungsanzahl, Me.lbl_ReservierungenGesamtPersonen, Me.lbl_Hinweis, Me.lbl_Webserver, Me.lbl_CallMonitor})
        Me.strip_Status.Location = New System.Drawing.Point(0, 829)
        Me.strip_Status.Name = "strip_Status"
        Me.strip_Status.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.strip_Status.Size = New System.Drawing.Size(1143, 25)
        Me.strip_Status.SizingGrip = False
        Me.strip_Status.TabIndex = 13
        Me.strip_Status.Text = "strip_Status"
        '
        'lbl_Reservierungsanzahl
        '
        Me.lbl_Reservierungsanzahl.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl_Reservierungsanzahl.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lbl_Reservierungsanzahl.Name = "lbl_Reservierungsanzahl"
        Me.lbl_Reservierungsanzahl.Size = New System.Drawing.Size(0, 20)
        Me.lbl_Reservierungsanzahl.ToolTipText = "Anzahl Reservierungen in Liste"
        '
        'lbl_ReservierungenGesamtPersonen
        '
        Me.lbl_ReservierungenGesamtPersonen.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lbl_ReservierungenGesamtPersonen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl_ReservierungenGesamtPersonen.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lbl_ReservierungenGesamtPersonen.Name = "lbl_ReservierungenGesamtPersonen"
        Me.lbl_ReservierungenGesamtPersonen.Size = New System.Drawing.Size(4, 20)
        Me.lbl_ReservierungenGesamtPersonen.ToolTipText = "Anzahl aller Reservierungen Heute"
        '
        'lbl_Hinweis
        '
        Me.lbl_Hinweis.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl_Hinweis.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lbl_Hinweis.Name = "lbl_Hinweis"
        Me.lbl_Hinweis.Size = New System.Drawing.Size(968, 20)
        Me.lbl_Hinweis.Spring = True
        '
        'lbl_Webserver
        '
        Me.lbl_Webserver.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lbl_Webserver.Name = "lbl_Webserver"
        Me.lbl_Webserver.Size = New System.Drawing.Size(73, 20)
        Me.lbl_Webserver.Text = "Webserver"
        Me.lbl_Webserver.ToolTipText = "Mausklick für Weboberfläche"
        '
        'lbl_CallMonitor
        '
        Me.lbl_CallMonitor.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lbl_CallMonitor.Name = "lbl_CallMonitor"
        Me.lbl_CallMonitor.Size = New System.Drawing.Size(81, 20)
        Me.lbl_CallMonitor.Text = "Call Monitor"
        Me.lbl_CallMonitor.ToolTipText = "Einstellungstips für Fritzbox"
        '
        'pick_Temin
        '
        Me.pick_Temin.CustomFormat = "HH:mm"
        Me.pick_Temin.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pick_Temin.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.pick_Temin.Location = New System.Drawing.Point(9, 55)
        Me.pick_Temin.Margin = New System.Windows.Forms.Padding(0)
        Me.pick_Temin.Name = "pick_Temin"
        Me.pick_Temin.Size = New System.Drawing.Size(103, 35)
        Me.pick_Temin.TabIndex = 15
        '
        'cal_Month
        '
        Me.cal_Month.ActiveMonth.Month = 3
        Me.cal_Month.ActiveMonth.Year = 2019
        Me.cal_Month.BorderColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.cal_Month.Culture = New System.Globalization.CultureInfo("de-DE")
        Me.cal_Month.Footer.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cal_Month.Header.BackColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cal_Month.Header.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cal_Month.Header.TextColor = System.Drawing.Color.White
        Me.cal_Month.ImageList = Nothing
        Me.cal_Month.Location = New System.Drawing.Point(780, 34)
        Me.cal_Month.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cal_Month.MaxDate = New Date(2029, 3, 29, 11, 15, 45, 469)
        Me.cal_Month.MinDate = New Date(2009, 3, 29, 11, 15, 45, 469)
        Me.cal_Month.Month.BackgroundImage = Nothing
        Me.cal_Month.Month.Colors.Focus.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cal_Month.Month.Colors.Focus.Border = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.cal_Month.Month.Colors.Selected.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.cal_Month.Month.Colors.Selected.Border = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(135, Byte), Integer))
        Me.cal_Month.Month.DateFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cal_Month.Month.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cal_Month.Name = "cal_Month"
        Me.cal_Month.ShowWeeknumbers = True
        Me.cal_Month.Size = New System.Drawing.Size(349, 308)
        Me.cal_Month.TabIndex = 16
        Me.cal_Month.Weekdays.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cal_Month.Weekdays.TextColor = System.Drawing.Color.Gray
        Me.cal_Month.Weeknumbers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cal_Month.Weeknumbers.TextColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(200, Byte), Integer))
        '
        'tim_RefreshTische
        '
        Me.tim_RefreshTische.Interval = 500
        '
        'dia_Database
        '
        Me.dia_Database.Filter = "Access Database|*.accdb"
        '
        'bx_Reservierzeit
        '
        Me.bx_Reservierzeit.BackColor = System.Drawing.Color.Transparent
        Me.bx_Reservierzeit.Controls.Add(Me.cmd_Heute)
        Me.bx_Reservierzeit.Controls.Add(Me.cmd_TimeHourDown)
        Me.bx_Reservierzeit.Controls.Add(Me.cmd_TimeHourUp)
        Me.bx_Reservierzeit.Controls.Add(Me.Label1)
        Me.bx_Reservierzeit.Controls.Add(Me.cmd_TimeMinutesDown)
        Me.bx_Reservierzeit.Controls.Add(Me.cmd_TimeMinutesUp)
        Me.bx_Reservierzeit.Controls.Add(Me.pick_Temin)
        Me.bx_Reservierzeit.Location = New System.Drawing.Point(930, 349)
        Me.bx_Reservierzeit.Name = "bx_Reservierzeit"
        Me.bx_Reservierzeit.Size = New System.Drawing.Size(201, 148)
        Me.bx_Reservierzeit.TabIndex = 34
        Me.bx_Reservierzeit.TabStop = False
        Me.bx_Reservierzeit.Text = "Reservierzeit"
        '
        'cmd_Heute
        '
        Me.cmd_Heute.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_Heute.Location = New System.Drawing.Point(9, 110)
        Me.cmd_Heute.Name = "cmd_Heute"
        Me.cmd_Heute.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cmd_Heute.Size = New System.Drawing.Size(75, 28)
        Me.cmd_Heute.TabIndex = 37
        Me.cmd_Heute.Text = "Jetzt"
        Me.cmd_Heute.UseVisualStyleBackColor = True
        '
        'cmd_TimeHourDown
        '
        Me.cmd_TimeHourDown.AutoSize = True
        Me.cmd_TimeHourDown.BackColor = System.Drawing.Color.White
        Me.cmd_TimeHourDown.Image = My.Resources.Resources.Arrow01_Up_32
        Me.cmd_TimeHourDown.Location = New System.Drawing.Point(106, 12)
        Me.cmd_TimeHourDown.Name = "cmd_TimeHourDown"
        Me.cmd_TimeHourDown.Size = New System.Drawing.Size(40, 60)
        Me.cmd_TimeHourDown.TabIndex = 31
        Me.cmd_TimeHourDown.UseVisualStyleBackColor = False
        '
        'cmd_TimeHourUp
        '
        Me.cmd_TimeHourUp.AutoSize = True
        Me.cmd_TimeHourUp.BackColor = System.Drawing.Color.White
        Me.cmd_TimeHourUp.Image = My.Resources.Resources.Arrow01_Down_32
        Me.cmd_TimeHourUp.Location = New System.Drawing.Point(106, 78)
        Me.cmd_TimeHourUp.Name = "cmd_TimeHourUp"
        Me.cmd_TimeHourUp.Size = New System.Drawing.Size(40, 60)
        Me.cmd_TimeHourUp.TabIndex = 30
        Me.cmd_TimeHourUp.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(74, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 90)
        Me.Label1.TabIndex = 34
        '
        'cmd_TimeMinutesDown
        '
        Me.cmd_TimeMinutesDown.AutoSize = True
        Me.cmd_TimeMinutesDown.BackColor = System.Drawing.Color.White
        Me.cmd_TimeMinutesDown.Image = My.Resources.Resources.Arrow01_Up_32
        Me.cmd_TimeMinutesDown.Location = New System.Drawing.Point(152, 12)
        Me.cmd_TimeMinutesDown.Name = "cmd_TimeMinutesDown"
        Me.cmd_TimeMinutesDown.Size = New System.Drawing.Size(40, 60)
        Me.cmd_TimeMinutesDown.TabIndex = 33
        Me.cmd_TimeMinutesDown.UseVisualStyleBackColor = False
        '
        'cmd_TimeMinutesUp
        '
        Me.cmd_TimeMinutesUp.AutoSize = True
        Me.cmd_TimeMinutesUp.BackColor = System.Drawing.Color.White
        Me.cmd_TimeMinutesUp.Image = My.Resources.Resources.Arrow01_Down_32
        Me.cmd_TimeMinutesUp.Location = New System.Drawing.Point(152, 78)
        Me.cmd_TimeMinutesUp.Name = "cmd_TimeMinutesUp"
        Me.cmd_TimeMinutesUp.Size = New System.Drawing.Size(40, 60)
        Me.cmd_TimeMinutesUp.TabIndex = 32
        Me.cmd_TimeMinutesUp.UseVisualStyleBackColor = False
        '
        'bx_Auslastung
        '
        Me.bx_Auslastung.BackColor = System.Drawing.Color.Transparent
        Me.bx_Auslastung.Controls.Add(Me.rad_TagFenster_Zeitfenster)
        Me.bx_Auslastung.Controls.Add(Me.rad_TagFenster_Tag)
        Me.bx_Auslastung.Controls.Add(Me.tbl_Raumübersicht)
        Me.bx_Auslastung.Location = New System.Drawing.Point(782, 623)
        Me.bx_Auslastung.Name = "bx_Auslastung"
        Me.bx_Auslastung.Size = New System.Drawing.Size(349, 203)
        Me.bx_Auslastung.TabIndex = 35
        Me.bx_Auslastung.TabStop = False
        Me.bx_Auslastung.Text = "Auslastung"
        '
        'rad_TagFenster_Zeitfenster
        '
        Me.rad_TagFenster_Zeitfenster.AutoSize = True
        Me.rad_TagFenster_Zeitfenster.Checked = True
        Me.rad_TagFenster_Zeitfenster.Location = New System.Drawing.Point(6, 21)
        Me.rad_TagFenster_Zeitfenster.Name = "rad_TagFenster_Zeitfenster"
        Me.rad_TagFenster_Zeitfenster.Size = New System.Drawing.Size(86, 20)
        Me.rad_TagFenster_Zeitfenster.TabIndex = 36
        Me.rad_TagFenster_Zeitfenster.TabStop = True
        Me.rad_TagFenster_Zeitfenster.Text = "Zeitfenster"
        Me.rad_TagFenster_Zeitfenster.UseVisualStyleBackColor = True
        '
        'rad_TagFenster_Tag
        '
        Me.rad_TagFenster_Tag.AutoSize = True
        Me.rad_TagFenster_Tag.Location = New System.Drawing.Point(6, 46)
        Me.rad_TagFenster_Tag.Name = "rad_TagFenster_Tag"
        Me.rad_TagFenster_Tag.Size = New System.Drawing.Size(46, 20)
        Me.rad_TagFenster_Tag.TabIndex = 35
        Me.rad_TagFenster_Tag.Text = "Tag"
        Me.rad_TagFenster_Tag.UseVisualStyleBackColor = True
        '
        'tbl_Raumübersicht
        '
        Me.tbl_Raumübersicht.AutoScroll = True
        Me.tbl_Raumübersicht.ColumnCount = 1
        Me.tbl_Raumübersicht.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tbl_Raumübersicht.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tbl_Raumübersicht.Location = New System.Drawing.Point(94, 19)
        Me.tbl_Raumübersicht.Name = "tbl_Raumübersicht"
        Me.tbl_Raumübersicht.RowCount = 1
        Me.tbl_Raumübersicht.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbl_Raumübersicht.Size = New System.Drawing.Size(248, 176)
        Me.tbl_Raumübersicht.TabIndex = 34
        '
        'tim_CheckUpdate
        '
        Me.tim_CheckUpdate.Interval = 20000
        '
        'tim_MouseMove
        '
        Me.tim_MouseMove.Enabled = True
        Me.tim_MouseMove.Interval = 20000
        '
        'not_App
        '
        Me.not_App.Text = "Reservierungsplan"
        Me.not_App.Visible = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Left
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tab_Räume)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.grid_Termine)
        Me.SplitContainer1.Size = New System.Drawing.Size(773, 804)
        Me.SplitContainer1.SplitterDistance = 402
        Me.SplitContainer1.TabIndex = 37
        '
        'tab_Räume
        '
        Me.tab_Räume.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_Räume.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_Räume.ImageList = Me.ImageListKalender
        Me.tab_Räume.ItemSize = New System.Drawing.Size(60, 30)
        Me.tab_Räume.Location = New System.Drawing.Point(0, 0)
        Me.tab_Räume.Margin = New System.Windows.Forms.Padding(0)
        Me.tab_Räume.Name = "tab_Räume"
        Me.tab_Räume.SelectedIndex = 0
        Me.tab_Räume.Size = New System.Drawing.Size(773, 402)
        Me.tab_Räume.TabIndex = 8
        Me.tab_Räume.Tag = ""
        '
        'grid_Termine
        '
        Me.grid_Termine.AllowUserToAddRows = False
        Me.grid_Termine.AllowUserToDeleteRows = False
        Me.grid_Termine.AllowUserToResizeRows = False
        Me.grid_Termine.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grid_Termine.BackgroundColor = System.Drawing.Color.White
        Me.grid_Termine.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Termine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grid_Termine.Location = New System.Drawing.Point(0, 0)
        Me.grid_Termine.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grid_Termine.MultiSelect = False
        Me.grid_Termine.Name = "grid_Termine"
        Me.grid_Termine.ReadOnly = True
        Me.grid_Termine.RowHeadersVisible = False
        Me.grid_Termine.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid_Termine.Size = New System.Drawing.Size(773, 398)
        Me.grid_Termine.TabIndex = 13
        '
        'cmd_NeueReservierung
        '
        Me.cmd_NeueReservierung.BackColor = System.Drawing.Color.LimeGreen
        Me.cmd_NeueReservierung.Location = New System.Drawing.Point(782, 361)
        Me.cmd_NeueReservierung.Name = "cmd_NeueReservierung"
        Me.cmd_NeueReservierung.Size = New System.Drawing.Size(132, 46)
        Me.cmd_NeueReservierung.TabIndex = 38
        Me.cmd_NeueReservierung.Text = "Neue Reservierung ohne Platz"
        Me.cmd_NeueReservierung.UseVisualStyleBackColor = False
        '
        'frm_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1143, 854)
        Me.Controls.Add(Me.cmd_NeueReservierung)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.bx_Auslastung)
        Me.Controls.Add(Me.bx_Reservierzeit)
        Me.Controls.Add(Me.cal_Month)
        Me.Controls.Add(Me.strip_Status)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frm_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reservierungsplan"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.strip_Status.ResumeLayout(False)
        Me.strip_Status.PerformLayout()
        Me.bx_Reservierzeit.ResumeLayout(False)
        Me.bx_Reservierzeit.PerformLayout()
        Me.bx_Auslastung.ResumeLayout(False)
        Me.bx_Auslastung.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.grid_Termine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
