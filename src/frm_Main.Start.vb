' Starts the reservation program's main window by reading or seeding settings in the INI section
' "Reservierungsplan", building the database connection strings, applying pending restores and
' database updates, preparing working folders and web files, and then filling the room, table and
' reservation views. Most settings follow one pattern: an empty value gets a default written back,
' and then the stored value is read, so the INI holds those keys after one start. LoadSettings
' must run before ClearTerminal, the window title and the table setup, because it sets the
' terminal ID and the flags they use. StartInit stays True until the last startup step has
' finished. The other handlers reload the appointment table on search input and open a
' new-appointment form for a whole room.
Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

    Private Sub frm_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failing step jumps to ERR_HANDLER and skips every later step. StartInit then stays
        ' True, so the error is logged and shown, and the program ends as at a failed first start.
        On Error GoTo ERR_HANDLER
        ' The Logs folder is created before the first SetLog call, ahead of every other step.
        If fs.FolderExists(GetAppPath() & "\Logs") = False Then
            fs.CreateFolder(GetAppPath() & "\Logs")
        End If
        SetLog("Start Application")

        StartInit = True

        ' On the computer whose name matches this fixed value, the splash screen is skipped.
        ' ShowDialog blocks until the splash form closes itself.
        If Environ("Computername") <> "DEVPC1" Then
            SplashScreen1.ShowDialog()
            Application.DoEvents()
            SplashScreen1.Close()
        End If

        If GetINISetting("Reservierungsplan", "KeineRaumberechnungSumme") = "" Then
            SaveINISetting("Reservierungsplan", "KeineRaumberechnungSumme", 0)
        End If
        KeineRaumberechnungSumme = GetINISetting("Reservierungsplan", "KeineRaumberechnungSumme")

        If GetINISetting("Reservierungsplan", "IsClientInstall") = "" Then
            SaveINISetting("Reservierungsplan", "IsClientInstall", 0)
        End If
        ' Only the exact text "1" turns client mode on, so any other stored value, including the
        ' seeded 0, means False.
        If GetINISetting("Reservierungsplan", "IsClientInstall") = "1" Then
            IsClientInstall = True
        Else
            IsClientInstall = False
        End If
        SetLog("Set IsClientInstall => " & IsClientInstall)

        'Update
        If GetINISetting("Reservierungsplan", "URLUpdatePath") = "" Then
            SaveINISetting("Reservierungsplan", "URLUpdatePath", "http://reservierungsplanupdate.example/Version.txt")
        End If
        URLUpdatePath = GetINISetting("Reservierungsplan", "URLUpdatePath")
        SetLog("Set URLUpdatePath => " & URLUpdatePath)

        'Datenbank
        If GetINISetting("Reservierungsplan", "DatabaseName") = "" Then
            SaveINISetting("Reservierungsplan", "DatabaseName", "Reservierungsdatenbank")
        End If
        DatabaseName = GetINISetting("Reservierungsplan", "DatabaseName")
        SetLog("Set DatabaseName => " & DatabaseName)

        If GetINISetting("Reservierungsplan", "DatabasePassword") = "" Then
            SaveINISetting("Reservierungsplan", "DatabasePassword", "<DatabasePassword>")
        End If
        DatabasePassword = GetINISetting("Reservierungsplan", "DatabasePassword")
        SetLog("Set DatabasePassword => ********")

        ' With no stored server name, the user must pick a computer in the browser dialog. An
        ' empty choice ends the program at once with a message, so DataSource is never saved empty
        ' by this path.
        If GetINISetting("Reservierungsplan", "DataSource") = "" Then
            Dim mSrv As New frm_Computerbrowser
            mSrv.ShowDialog()
            If mSrv.Computername = "" Then
                MsgBox("Installation nicht erfolgreich !", MsgBoxStyle.Critical)
                End
            End If
            SaveINISetting("Reservierungsplan", "DataSource", mSrv.Computername)
            mSrv = Nothing
        End If
        DataSource = GetINISetting("Reservierungsplan", "DataSource")

        SetLog("Set DataSource => " & DataSource)

        If GetINISetting("Reservierungsplan", "DatabaseConnect") = "" Then
            ' The default template already has the chosen server written in literally, and it
            ' leaves the name and password as placeholders that are filled in below.
            SaveINISetting("Reservierungsplan", "DatabaseConnect", "Provider=SQLNCLI10;Data Source=" & DataSource & ";Initial Catalog=@@DatabaseName@@;User Id=sa;Password=@@DatabasePassword@@;")
        End If
        ConnectStringADO = GetINISetting("Reservierungsplan", "DatabaseConnect")

        ' Placeholders are replaced on every start and the result is not written back, so an
        ' edited INI template can still use @@DataSource@@, @@DatabaseName@@ and
        ' @@DatabasePassword@@.
        ConnectStringADO = Replace(ConnectStringADO, "@@DatabaseName@@", DatabaseName)
        ConnectStringADO = Replace(ConnectStringADO, "@@DataSource@@", DataSource)
        ConnectStringADO = Replace(ConnectStringADO, "@@DatabasePassword@@", DatabasePassword)
        ' The password is masked in the logged text by replacing its value wherever it appears in
        ' the finished string.
        SetLog("Set ConnectStringADO => " & Replace(ConnectStringADO, DatabasePassword, "********"))

        If GetINISetting("Reservierungsplan", "DatabaseSQLConnect") = "" Then
            SaveINISetting("Reservierungsplan", "DatabaseSQLConnect", "Server=" & DataSource & ";uid=sa;pwd=@@DatabasePassword@@;database=@@DatabaseName@@")
        End If
        DatabaseSQLConnect = GetINISetting("Reservierungsplan", "DatabaseSQLConnect")
        DatabaseSQLConnect = Replace(DatabaseSQLConnect, "@@DatabaseName@@", DatabaseName)
        DatabaseSQLConnect = Replace(DatabaseSQLConnect, "@@DataSource@@", DataSource)
        DatabaseSQLConnect = Replace(DatabaseSQLConnect, "@@DatabasePassword@@", DatabasePassword)
        SetLog("Set DatabaseSQLConnect => " & Replace(DatabaseSQLConnect, DatabasePassword, "********"))

        If GetINISetting("Reservierungsplan", "DatabaseBackupPath") = "" Then
            SaveINISetting("Reservierungsplan", "DatabaseBackupPath", GetAppPath() & "\Backup")
        End If
        DatabaseBackupPath = GetINISetting("Reservierungsplan", "DatabaseBackupPath")

        SetLog("Set DatabaseBackupPath => " & DatabaseBackupPath)

        ' A non-empty value works as a one-shot flag: the restore from DatabaseInitial.bak runs
        ' first and the flag is cleared afterwards. If the restore raises an error, control jumps
        ' to ERR_HANDLER before the flag is cleared, so the restore is tried again on the next
        ' start.
        If GetINISetting("Reservierungsplan", "DatabaseRestoreInitial") <> "" Then
            DatabaseRestore(GetAppPath() & "\DatabaseInitial.bak", True)
            SaveINISetting("Reservierungsplan", "DatabaseRestoreInitial", "")
        End If

        ' The stored value is the backup path itself. It is cleared only after DatabaseRestore
        ' returns, following the same one-shot rule as above.
        If GetINISetting("Reservierungsplan", "DatabaseRestoreFrom") <> "" Then
            DatabaseRestore(GetINISetting("Reservierungsplan", "DatabaseRestoreFrom"), False)
            SaveINISetting("Reservierungsplan", "DatabaseRestoreFrom", "")
        End If


        ' This runs after any restore, so a database that was just restored also passes through
        ' UpdateDatabase before it is used.
        UpdateDatabase()

        SetLog("Create webspace")
        If fs.FolderExists(GetAppPath() & "\WEB") = False Then
            fs.CreateFolder(GetAppPath() & "\WEB")
        End If

        SetLog("Create tmp folder")
        If fs.FolderExists(GetAppPath() & "\tmp") = False Then
            fs.CreateFolder(GetAppPath() & "\tmp")
        End If

        SetLog("Create backup folder")
        If fs.FolderExists(GetAppPath() & "\Backup") = False Then
            fs.CreateFolder(GetAppPath() & "\Backup")
        End If

        SetLog("Create tmpinstall for download updates")
        If fs.FolderExists(GetAppPath() & "\tmpinstall") = False Then
            fs.CreateFolder(GetAppPath() & "\tmpinstall")
        End If

        SetLog("Create folder for sql updates")
        If fs.FolderExists(GetAppPath() & "\SQLUpdates") = False Then
            fs.CreateFolder(GetAppPath() & "\SQLUpdates")
        End If


        ' Overwrite is True, so the web files in WEB are refreshed from the program folder on
        ' every start. The WEB folder must already exist, which the steps above ensure. A missing
        ' source file raises an error, so startup ends through ERR_HANDLER.
        fs.CopyFile(GetAppPath() & "\index.htm", GetAppPath() & "\WEB\index.htm", True)
        fs.CopyFile(GetAppPath() & "\indexgantt.htm", GetAppPath() & "\WEB\indexgantt.htm", True)
        fs.CopyFile(GetAppPath() & "\jquery-1.12.4.js", GetAppPath() & "\WEB\jquery-1.12.4.js", True)
        fs.CopyFile(GetAppPath() & "\jquery-ui.js", GetAppPath() & "\WEB\jquery-ui.js", True)
        fs.CopyFile(GetAppPath() & "\jquery-ui.css", GetAppPath() & "\WEB\jquery-ui.css", True)
        fs.CopyFile(GetAppPath() & "\style.css", GetAppPath() & "\WEB\style.css", True)
        fs.CopyFile(GetAppPath() & "\ui-icons_444444_256x240.png", GetAppPath() & "\WEB\ui-icons_444444_256x240.png", True)
        fs.CopyFile(GetAppPath() & "\ui-icons_555555_256x240.png", GetAppPath() & "\WEB\ui-icons_555555_256x240.png", True)

        fs.CopyFile(GetAppPath() & "\jquery.stacked-gantt.js", GetAppPath() & "\WEB\jquery.stacked-gantt.js", True)
        fs.CopyFile(GetAppPath() & "\jquery.stacked-gantt.min.js", GetAppPath() & "\WEB\jquery.stacked-gantt.min.js", True)
        fs.CopyFile(GetAppPath() & "\jquery.stacked-gantt.css", GetAppPath() & "\WEB\jquery.stacked-gantt.css", True)

        ' LoadSettings fills Terminal_Name, CheckUpdate, FensterMax, StartWebserver and
        ' StartCallMonitor, so it has to come before the lines below that read them.
        mySettings = New Settings
        LoadSettings()

        Me.Text = "Reservierungsplan " & ProgramVersion & " - " & Terminal_Name
        ' The timer keeps checking for updates later, and the immediate call covers the start
        ' itself.
        If CheckUpdate Then
            tim_CheckUpdate.Enabled = True
            If CheckForUpdate(True) Then
                SetLog("Es ist ein Update verfügbar")
                Show_not_App("Es ist ein Update verfügbar", ToolTipIcon.Info)
            End If
        End If
        If FensterMax Then
            Me.WindowState = FormWindowState.Maximized
        End If

        If GetINISetting("Reservierungsplan", "SplitterDistance") <> "" Then
            SplitContainer1.SplitterDistance = GetINISetting("Reservierungsplan", "SplitterDistance")
        Else
            ' The default is two thirds of the form height, for example Height 900 gives 900 / 3 *
            ' 2 = 600. It is saved and read back, so the stored text is what gets applied.
            SaveINISetting("Reservierungsplan", "SplitterDistance", (Math.Abs((Me.Height / 3) * 2)))
            SplitContainer1.SplitterDistance = GetINISetting("Reservierungsplan", "SplitterDistance")
        End If
        SetLog("Set splitter distance to " & SplitContainer1.SplitterDistance)

        LoadRäumeTab()
        LoadTische()

        ' The string is today's date at 16:00, converted to a Date when it is assigned. The table
        ' update below uses this value as its point in time.
        pick_Temin.Value = Format(DateAndTime.DateValue(Now), "dd.MM.yyyy") & " 16:00:00"
        cal_Month.SelectDate(Format(DateAndTime.DateValue(Now), "dd.MM.yyyy"))
        mLastBackup = DateValue(Now())

        ' This needs Terminal_ID from LoadSettings, since it deletes only rows tied to this
        ' terminal.
        ClearTerminal()
        TischeInit()
        TischeUpdate(pick_Temin.Value, True)
        lbl_Hinweis.Text = ""
        FillReservierfenster()
        ' When the web server is off, the status label turns red and the Gantt button is disabled.
        If StartWebserver Then
            lbl_Webserver.BackColor = Color.LightGreen
            Dim mSrv As New frm_Webserver
            mSrv.Show()
        Else
            lbl_Webserver.BackColor = Color.OrangeRed
            cmd_Gantt.Enabled = False
        End If
        If StartCallMonitor Then
            lbl_CallMonitor.BackColor = Color.LightGreen
            InitCallThread()
        Else
            lbl_CallMonitor.BackColor = Color.OrangeRed
        End If
        ' This is only reached when no step failed. An error leaves StartInit True and ends the
        ' program in ERR_HANDLER.
        StartInit = False

        Exit Sub
ERR_HANDLER:
        ' SetLog clears Err when it returns, so the text is taken first.
        Dim StartError As String = Err.Description
        SetLog("ERROR => " & StartError)
        MsgBox("Fehler beim Start => " & StartError, MsgBoxStyle.Critical)
        End
    End Sub


    ''' <summary>
    ''' Each key is seeded with a default when it is empty and then read back. Booleans are written
    ''' as True/False text and converted back when they are assigned.
    ''' </summary>
    Private Sub LoadSettings()
        If GetINISetting("Reservierungsplan", "FritzHost") = "" Then
            SaveINISetting("Reservierungsplan", "FritzHost", "Fritz.Box")
        End If
        FritzHost = GetINISetting("Reservierungsplan", "FritzHost")
        SetLog("Set Fritz host to " & FritzHost)
        If GetINISetting("Reservierungsplan", "FritzPort") = "" Then
            SaveINISetting("Reservierungsplan", "FritzPort", "1012")
        End If
        FritzPort = GetINISetting("Reservierungsplan", "FritzPort")
        SetLog("Set Fritz port to " & FritzPort)

        If GetINISetting("Reservierungsplan", "TimeFromLastCallToMakeTermin") = "" Then
            ' The log text describes this as a range in seconds, and the default is -60.
            SaveINISetting("Reservierungsplan", "TimeFromLastCallToMakeTermin", "-60")
        End If
        TimeFromLastCallToMakeTermin = GetINISetting("Reservierungsplan", "TimeFromLastCallToMakeTermin")
        SetLog("Set timerange in seconds to get last icoming call to " & TimeFromLastCallToMakeTermin)

        If GetINISetting("Reservierungsplan", "TargetCallingNumber") = "" Then
            SaveINISetting("Reservierungsplan", "TargetCallingNumber", "")
        End If
        TargetCallingNumber = GetINISetting("Reservierungsplan", "TargetCallingNumber")
        SetLog("Set target phone number to " & TargetCallingNumber)

        If GetINISetting("Reservierungsplan", "StartWebserver") = "" Then
            SaveINISetting("Reservierungsplan", "StartWebserver", True)
        End If
        StartWebserver = GetINISetting("Reservierungsplan", "StartWebserver")
        SetLog("Set start webserver to " & StartWebserver)

        If GetINISetting("Reservierungsplan", "StartCallMonitor") = "" Then
            SaveINISetting("Reservierungsplan", "StartCallMonitor", True)
        End If
        StartCallMonitor = GetINISetting("Reservierungsplan", "StartCallMonitor")
        SetLog("Set start call monitor to " & StartCallMonitor)

        If GetINISetting("Reservierungsplan", "FensterMax") = "" Then
            SaveINISetting("Reservierungsplan", "FensterMax", True)
        End If
        FensterMax = GetINISetting("Reservierungsplan", "FensterMax")
        SetLog("Set window max to " & FensterMax)

        If GetINISetting("Reservierungsplan", "StandardGästezahl") = "" Then
            SaveINISetting("Reservierungsplan", "StandardGästezahl", 3)
        End If
        StandardGästezahl = GetINISetting("Reservierungsplan", "StandardGästezahl")
        SetLog("Set standard gästezahl to " & StandardGästezahl)

        If GetINISetting("Reservierungsplan", "TerminTransparenz") = "" Then
            ' The default uses a comma as its decimal separator.
            SaveINISetting("Reservierungsplan", "TerminTransparenz", "0,7")
        End If
        TerminTransparent = GetINISetting("Reservierungsplan", "TerminTransparenz")
        SetLog("Set termin transparenz to " & TerminTransparent)

        ' The first start asks for a new terminal ID and saves it. Later starts reuse the saved
        ' ID, so rows this terminal created keep matching it in ClearTerminal.
        If GetINISetting("Reservierungsplan", "TerminalID") = "" Then
            Terminal_ID = GetNextTerminalID()
            SaveINISetting("Reservierungsplan", "TerminalID", Terminal_ID)
        Else
            Terminal_ID = GetINISetting("Reservierungsplan", "TerminalID")
        End If

        Terminal_Name = GetTerminalName(Terminal_ID)
        SetLog("Set terminal name to " & Terminal_Name & " with ID " & Terminal_ID)

        If GetINISetting("Reservierungsplan", "ReservierungsZeitfenster") = "" Then
            SaveINISetting("Reservierungsplan", "ReservierungsZeitfenster", 120)
        End If
        ReservierungsZeitfenster = GetINISetting("Reservierungsplan", "ReservierungsZeitfenster")
        ' The combo box shows the loaded window length. Its item list is only filled later by
        ' FillReservierfenster.
        com_Reservierfenster.Text = ReservierungsZeitfenster
        SetLog("Set timerange for reservation to " & ReservierungsZeitfenster)

        If GetINISetting("Reservierungsplan", "TerminStandardDauerMin") = "" Then
            SaveINISetting("Reservierungsplan", "TerminStandardDauerMin", 120)
        End If
        TerminStandardDauerMin = GetINISetting("Reservierungsplan", "TerminStandardDauerMin")
        SetLog("Set standard duration for reservation to " & TerminStandardDauerMin)

        If GetINISetting("Reservierungsplan", "CheckUpdate") = "" Then
            SaveINISetting("Reservierungsplan", "CheckUpdate", False)
        End If
        CheckUpdate = GetINISetting("Reservierungsplan", "CheckUpdate")
        SetLog("Set check update to " & CheckUpdate)

        If GetINISetting("Reservierungsplan", "VorschauInTagen") = "" Then
            SaveINISetting("Reservierungsplan", "VorschauInTagen", 60)
        End If
        VorschauInTagen = GetINISetting("Reservierungsplan", "VorschauInTagen")
        SetLog("Set start preview in days to " & VorschauInTagen)

        If GetINISetting("Reservierungsplan", "AutoBackupTime") = "" Then
            SaveINISetting("Reservierungsplan", "AutoBackupTime", "13:00")
        End If
        AutoBackupTime = GetINISetting("Reservierungsplan", "AutoBackupTime")
        SetLog("Set time for auto backup to " & AutoBackupTime)

        If GetINISetting("Reservierungsplan", "TermineProRaumInTabelle") = "" Then
            SaveINISetting("Reservierungsplan", "TermineProRaumInTabelle", 1)
        End If
        TermineProRaumInTabelle = GetINISetting("Reservierungsplan", "TermineProRaumInTabelle")
        ' The menu check mark mirrors the setting, and only "1" counts as checked.
        If TermineProRaumInTabelle = "1" Then
            ProRaumToolStripMenuItem.Checked = True
        Else
            ProRaumToolStripMenuItem.Checked = False
        End If
        SetLog("Set roomview view from table to " & TermineProRaumInTabelle)

        If GetINISetting("Reservierungsplan", "MaxGästezahl") = "" Then
            SaveINISetting("Reservierungsplan", "MaxGästezahl", 500)
        End If
        MaxGästezahl = GetINISetting("Reservierungsplan", "MaxGästezahl")
        SetLog("Set max gästezahl to " & MaxGästezahl)

        If GetINISetting("Reservierungsplan", "TermineKleineTabelle") = "" Then
            SaveINISetting("Reservierungsplan", "TermineKleineTabelle", 1)
        End If
        TermineKleineTabelle = GetINISetting("Reservierungsplan", "TermineKleineTabelle")
        If TermineKleineTabelle = "1" Then
            KleineTabelleToolStripMenuItem.Checked = True
        Else
            KleineTabelleToolStripMenuItem.Checked = False
        End If
    End Sub


    Private Sub FillReservierfenster()
        Dim mVal As Integer

        ' Clearing first keeps the list from gaining duplicates if it is filled again.
        com_Reservierfenster.Items.Clear()

        ' The post-test loop adds 15, 30, … 480, which is 32 entries in steps of 15, and 480 is
        ' included because the test uses <=.
        mVal = 15
        Do
            Call com_Reservierfenster.Items.Add(mVal)
            mVal = mVal + 15
        Loop While mVal <= 480

    End Sub

    Private Sub txt_TerminSuche_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_TerminSuche.KeyUp
        ' This runs on every key release, so the table is reloaded with the current search text
        ' after each keystroke.
        LoadTerminTabelle(txt_TerminSuche.Text, 0, 0, Date.MinValue, 0, False, 0, False, False, False)
    End Sub

    ''' <summary>
    ''' Deletes this terminal's Termine rows with a non-empty Termin_GUID and its Kunden rows whose
    ''' Kunde_GUID starts with its ID. This runs on every start.
    ''' </summary>
    Private Sub ClearTerminal()
        Dim mSQL As String

        SetLog("Clear Not completed items in database")

        ' Terminal_ID is inserted into the SQL text directly as a number.
        mSQL = "Delete from Termine where Termin_GUID<>'' and Termin_Angelegt_von_Terminal_ID=" & Terminal_ID
        SendSQL(mSQL)

        ' LIKE with a leading ID and colon matches from the start of the GUID. With ID 3, "3:…"
        ' matches but "13:…" does not.
        mSQL = "Delete from Kunden where Kunde_GUID like '" & Terminal_ID & ":%'"
        SendSQL(mSQL)
    End Sub

    ''' <summary>
    ''' The sender is the room's button, whose Tag holds the room key.
    ''' </summary>
    Private Sub ReservierungOhneTisch(sender As Object, e As EventArgs)
        Dim mList As Collection
        Dim mRaum As Raum

        ' Only one appointment form may be open at a time, so a second click does nothing.
        If TerminFormIsOpen() = True Then
            Exit Sub
        End If

        ' sender is used late-bound, and its Tag supplies the room key for the room object and for
        ' the table lookup.
        mRaum = New Raum(sender.Tag, "")
        mList = mRaum.Raum_GetTische(sender.tag)

        Dim myForm As New frm_NeuerTermin
        myForm.Termin_Neu = True

        'Mitarbeiter abfragen
        myForm.Mitarbeiter_ID = SelectMitarbeiter()
        ' A result of 0 means no staff member was chosen, so no form is shown.
        If myForm.Mitarbeiter_ID = 0 Then
            myForm = Nothing
            Exit Sub
        End If

        myForm.FormOpener = Me
        myForm.StandardDatum = pick_Temin.Value

        myForm.Show()
        ' The terminal ID and guest count are set after Show. Show runs the form's Load first, so
        ' these values replace whatever Load put into the controls.
        myForm.txt_Terminal_ID.Text = Terminal_ID
        myForm.com_Anzahl.Text = ""
        myForm.Show()

        mRaum = Nothing
        mList = Nothing
    End Sub
End Class
