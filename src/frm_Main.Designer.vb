<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_Main
    Inherits System.Windows.Forms.Form

    Private dragging As Boolean
    Dim startX As Integer
    Dim startY As Integer
    Dim MouseNotMoveCounter As Long
    Dim MouseNotMove As Boolean
    Dim MouseCursor As String
    Dim MouseCursorLastMovement As Date = Now
    Dim MouseNotMovCounterMax As Long = 3
    Dim BlockRefreshTimePickEvent As Boolean
    Dim BlockSplitContainer As Boolean = True
    Public DatePickerPos As Integer = 1
    Dim EmpGrid As New DataGridView
    Dim PrintDocument1 As New Printing.PrintDocument
    Dim PrintPreviewDialog1 As New PrintPreviewDialog
    Private CurrentRow As Long = 0
    Private SiteCounter As Long = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TerminIDDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents TerminKundeIDDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents txt_TerminSuche As ToolStripTextBox
    Friend WithEvents strip_Status As StatusStrip
    Friend WithEvents pick_Temin As DateTimePicker
    Friend WithEvents tim_CheckTisch As Timer
    Friend WithEvents cal_Month As Pabo.Calendar.MonthCalendar
    Friend WithEvents tim_RefreshTische As Timer
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents lbl_Reservierungsanzahl As ToolStripStatusLabel
    Friend WithEvents lbl_Hinweis As ToolStripStatusLabel
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents lbl_ReservierungenGesamtPersonen As ToolStripStatusLabel
    Friend WithEvents ImageListKalender As ImageList
    Friend WithEvents cmd_LöscheSuche As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents Design As ToolStripDropDownButton
    Friend WithEvents ch_DesignMode As ToolStripMenuItem
    Friend WithEvents mnu_RaumUndTische As ToolStripMenuItem
    Friend WithEvents mnu_Raum As ToolStripMenuItem
    Friend WithEvents mnu_NeuerRaum As ToolStripMenuItem
    Friend WithEvents mnu_LöschenRaum As ToolStripMenuItem
    Friend WithEvents mnu_Tisch As ToolStripMenuItem
    Friend WithEvents mnu_NeuerTisch As ToolStripMenuItem
    Friend WithEvents mnu_LöschenTisch As ToolStripMenuItem
    Friend WithEvents EinstellungenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents dia_Database As OpenFileDialog
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents LogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents lbl_Webserver As ToolStripStatusLabel
    Friend WithEvents lbl_CallMonitor As ToolStripStatusLabel
    Friend WithEvents com_Reservierfenster As ToolStripComboBox
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents bx_Reservierzeit As GroupBox
    Friend WithEvents cmd_TimeMinutesDown As Button
    Friend WithEvents cmd_TimeMinutesUp As Button
    Friend WithEvents cmd_TimeHourDown As Button
    Friend WithEvents cmd_TimeHourUp As Button
    Friend WithEvents bx_Auslastung As GroupBox
    Friend WithEvents tbl_Raumübersicht As TableLayoutPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents HilfeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tim_CheckUpdate As Timer
    Friend WithEvents tim_MouseMove As Timer
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents InfoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tim_CheckResize As Timer
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents cmd_Heute As Button
    Friend WithEvents UpdatecheckToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AnruflisteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents not_App As NotifyIcon
    Friend WithEvents cmd_Gantt As ToolStripButton
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents tab_Räume As TabControl
    Friend WithEvents grid_Termine As DataGridView
    Friend WithEvents rad_TagFenster_Zeitfenster As RadioButton
    Friend WithEvents rad_TagFenster_Tag As RadioButton
    Friend WithEvents cmd_Adressen As ToolStripDropDownButton
    Friend WithEvents cmd_Adresse_Neu As ToolStripMenuItem
    Friend WithEvents cmd_Adresse_Suchen As ToolStripMenuItem
    Friend WithEvents cmd_Reservierung As ToolStripDropDownButton
    Friend WithEvents cmd_ReservierungNeu As ToolStripMenuItem
    Friend WithEvents cmd_ReservierungAlle As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents cmd_Ansicht As ToolStripDropDownButton
    Friend WithEvents ProRaumToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents cmd_NeueReservierung As Button
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents MitarbeiterNeuToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MitarbeiterSuchenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents cmd_Zeiterfassung As ToolStripDropDownButton
    Friend WithEvents ZeitEintragenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZeitAuswertungenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmd_Drucken As ToolStripDropDownButton
    Friend WithEvents TabelleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents KleineTabelleToolStripMenuItem As ToolStripMenuItem
End Class
