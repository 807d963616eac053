Imports Reservierungsplan

' Design mode's rooms and tables, the backup and restore, and the update check, run on the
' started program.
<Collection("Program")>
Public Class DesignAndMaintenanceTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so every test calls TestProgram.Start before
        ' it touches Main or its forms.
        TestProgram.Start()
    End Sub

    ''' <summary>
    ''' PerformClick runs the menu item's Click handler as a user's click would; the result is
    ''' always True.
    ''' </summary>
    Private Shared Function Click(Item As ToolStripMenuItem) As Boolean
        Item.PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub RoomAndTableAreAddedAndDeletedFromTheMenu()
        ' Each Answer comes before the click whose prompts it answers: the name given to the
        ' new-room item becomes the tab text looked up next.
        OnUi(Sub()
                 Answer("Wintergarten")
                 Click(Main.mnu_NeuerRaum)
                 Dim Room = Main.tab_Räume.TabPages.Cast(Of TabPage).Single(Function(T) T.Text = "Wintergarten")
                 ' The new room's tab is selected first, because the new table goes into the
                 ' selected room, and the assert after the click shows the selection stays.
                 Main.tab_Räume.SelectedTab = Room
                 Answer("W1")
                 Click(Main.mnu_NeuerTisch)
                 Assert.Equal("Wintergarten", Main.tab_Räume.SelectedTab.Text)
                 ' Table controls are those whose Name starts with "Tisch"; their Tag holds the
                 ' table ID that New Tische reads back.
                 Dim Table = Main.tab_Räume.SelectedTab.Controls.Cast(Of Control).Single(Function(C) C.Name.StartsWith("Tisch"))
                 Assert.Equal("W1", Table.Text)
                 Assert.Equal(StandardGästezahl, New Tische(CLng(Table.Tag)).Tisch_MaxPersonen)
                 ' Deleting a table asks for its number and then a Yes to confirm.
                 Answer("W1", "Yes")
                 Click(Main.mnu_LöschenTisch)
                 Assert.Empty(Main.tab_Räume.SelectedTab.Controls.Cast(Of Control).Where(Function(C) C.Name.StartsWith("Tisch")))
                 ' A number that the room does not have is reported (the delete counts its rows).
                 Dim Missing = Answer("W9", "Yes", "OK")
                 Click(Main.mnu_LöschenTisch)
                 ' Empty means all three queued answers were used, the last "OK" by the message
                 ' for the number the room does not have.
                 Assert.Empty(Missing)
                 Dim Log = Global.Reservierungsplan.My.MyProject.Forms.frm_Log.lis_LogJob.Items.Cast(Of String)
                 Assert.Contains(Log, Function(L) L.EndsWith("Deleted table W1"))
                 ' Only the table that was removed gets a log line; the failed delete of W9 writes
                 ' none.
                 Assert.DoesNotContain(Log, Function(L) L.EndsWith("Deleted table W9"))
                 Answer("Yes")
                 Click(Main.mnu_LöschenRaum)
                 Assert.DoesNotContain("Wintergarten", Main.tab_Räume.TabPages.Cast(Of TabPage).Select(Function(T) T.Text))
             End Sub)
    End Sub

    <Fact>
    Public Sub BackupIsWrittenAndRestoredAtStart()
        ' The booking made before the backup must come back after the restore, and the one booked
        ' after it must be gone.
        Book(#9/1/2031 7:00:00 PM#, 2, "", "Gesichert")
        DatabaseBackup(True)
        ' The newest .bak file by LastWriteTime is taken as the one just written.
        Dim Backup = New IO.DirectoryInfo(DatabaseBackupPath.Replace("\", "/")).GetFiles("*.bak").OrderBy(Function(F) F.LastWriteTime).Last()
        Dim Later = Book(#9/2/2031 7:00:00 PM#, 2, "", "Danach")
        DatabaseRestore(Backup.FullName, True)
        Dim Restored As New Termin
        Restored.LoadTerminWithID(Later.Termin_ID)
        ' LoadTerminWithID leaves Termin_ID at 0 when no row has that ID, so 0 shows the later
        ' booking was removed by the restore.
        Assert.Equal(0L, Restored.Termin_ID)
        Dim Names As New List(Of String)
        OnUi(Sub() Names.AddRange(Main.LoadTerminTabelle("", 0, 0, #9/1/2031#, 0, True, 0, True, False, False).Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Name")))))
        Assert.Contains("Gesichert", Names)
        ' The restore from the INI goes through master; the program's connection comes back on its own database.
        OnUi(Sub()
                 Answer("OK")
                 DatabaseRestore(Backup.FullName)
             End Sub)
        ' A new connection on DatabaseSQLConnect shows that the program's database is reachable
        ' again after the restore and holds bookings.
        Using Connection As New SqlClient.SqlConnection(DatabaseSQLConnect)
            Connection.Open()
            Assert.True(CInt(New SqlClient.SqlCommand("select count(*) from Termine", Connection).ExecuteScalar()) > 0)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckComparesTheServedVersion()
        ' Serve reads Served when it runs, so setting it to "20" changes the next answer only.
        Dim Served = "19"
        Using Server As New Net.HttpListener
            Server.Prefixes.Add("http://127.0.0.1:8765/")
            Server.Start()
            ' Serve handles exactly one request: GetContext blocks until it comes, then the body
            ' is the version line and a setup link, each ending in CRLF.
            Dim Serve = Sub()
                            Dim Context = Server.GetContext()
                            Dim Body = Text.Encoding.ASCII.GetBytes(Served & vbCrLf & "http://127.0.0.1:8765/Setup.exe" & vbCrLf)
                            Context.Response.OutputStream.Write(Body, 0, Body.Length)
                            Context.Response.Close()
                        End Sub
            URLUpdatePath = "http://127.0.0.1:8765/Version.txt"
            ' The server task starts before CheckForUpdate, since the check waits for the answer;
            ' Wait then makes sure the one request was served before the next round.
            Dim Request = Threading.Tasks.Task.Run(Serve)
            Dim Same As Boolean
            OnUi(Sub() Same = Main.CheckForUpdate(True))
            Request.Wait()
            Served = "20"
            Request = Threading.Tasks.Task.Run(Serve)
            Dim Newer As Boolean
            OnUi(Sub() Newer = Main.CheckForUpdate(True))
            Request.Wait()
            ' With the same check, "19" gives False and "20" gives True.
            Assert.False(Same)
            Assert.True(Newer)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateWindowRebuildsTheTablesOfOldBookings()
        ' The rebuild replaces every booking's tables, so the database is put back afterwards.
        DatabaseBackup(True)
        Dim Backup = New IO.DirectoryInfo(DatabaseBackupPath.Replace("\", "/")).GetFiles("*.bak").OrderBy(Function(F) F.LastWriteTime).Last()
        ' The old booking has Termin_Tisch_ID 2 and TischCollection '3', which the rebuild turns
        ' into "2,3".
        SendSQL("insert into Termine (Termin_GUID,Termin_Angelegt_Am,Termin_VonDatumUhrzeit,Termin_Raum_ID,Termin_Tisch_ID,Termin_TischCollection,Termin_Anzahl_Personen) values ('alt','01.10.2031 10:00:00','01.11.2031 19:00:00',1,2,'3',4)")
        Dim Old = ReceiveSQL("select Termin_ID from Termine where Termin_GUID='alt'").Fields("Termin_ID").Value
        ' A booking of a room with no table gets no tables, not those of the booking before it.
        SendSQL("insert into Termine (Termin_GUID,Termin_Angelegt_Am,Termin_VonDatumUhrzeit,Termin_Raum_ID,Termin_Tisch_ID,Termin_TischCollection,Termin_Anzahl_Personen) values ('alt2','01.10.2031 10:00:00','02.11.2031 19:00:00',1,0,'',4)")
        Dim RoomOnly = ReceiveSQL("select Termin_ID from Termine where Termin_GUID='alt2'").Fields("Termin_ID").Value
        Try
            OnUi(Sub()
                     Dim Form As New frm_Update
                     Form.Show()
                     ' The rebuild ends with a message, answered here with OK.
                     Answer("OK")
                     Form.cmd_TiescheTabelleErstellen.PerformClick()
                     Form.Hide()
                 End Sub)
            Dim Rebuilt As New Termin
            Rebuilt.LoadTerminWithID(Old)
            Assert.Equal("2,3", Rebuilt.Termin_Tischcollection)
            Rebuilt.LoadTerminWithID(RoomOnly)
            Assert.Equal("", Rebuilt.Termin_Tischcollection)
        Finally
            ' The restore runs in Finally, so later tests get the bookings from before the rebuild
            ' even when an assert fails.
            DatabaseRestore(Backup.FullName, True)
        End Try
    End Sub

    <Fact>
    Public Sub TableResizedInDesignModeKeepsItsPlace()
        OnUi(Sub()
                 ' Switching design mode on and off each asks for a password, answered "admin"
                 ' both times.
                 Answer("admin")
                 Main.ch_DesignMode.PerformClick()
                 Assert.True(Main.ch_DesignMode.Checked)
                 Dim Table = Main.tab_Räume.TabPages(0).Controls.Cast(Of Control).First(Function(C) C.Name.StartsWith("Tisch"))
                 ' Setting Bounds directly moves and resizes the table as a drag in design mode
                 ' would.
                 Table.Bounds = New Rectangle(300, 200, 120, 90)
                 Answer("admin")
                 ' Leaving design mode writes the table's place, and a new Tische read back from
                 ' the database gives 300, 200, 120 and 90.
                 Main.ch_DesignMode.PerformClick()
                 Assert.False(Main.ch_DesignMode.Checked)
                 Dim Kept As New Tische(CLng(Table.Tag))
                 Assert.Equal({300L, 200L, 120L, 90L}, {Kept.Tisch_Pos_Left, Kept.Tisch_Pos_Top, Kept.Tisch_Pos_Width, Kept.Tisch_Pos_Height})
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsWindowStoresTheLunchAndEveningHours()
        OnUi(Sub()
                 Dim Form As New frm_Einstellungen
                 Form.Show()
                 ' Only lunch-from and evening-to are changed, so the stored 15 and 16 in between
                 ' stay as they were.
                 Form.num_MittagVon.Value = 12
                 Form.num_AbendsBis.Value = 23
                 Form.cmd_OK.PerformClick()
             End Sub)
        ' A new Settings reads the stored values, not the ones held in mySettings.
        Dim Stored As New Settings
        Assert.Equal({"12", "15", "16", "23"}, {Stored.Settings_Zeitraum_Mittag_von, Stored.Settings_Zeitraum_Mittag_bis, Stored.Settings_Zeitraum_Abends_von, Stored.Settings_Zeitraum_Abends_bis})
        ' The hours are set to 11 and 22 through mySettings and saved, so 12 and 23 do not stay
        ' for the later tests.
        mySettings.Settings_Zeitraum_Mittag_von = "11"
        mySettings.Settings_Zeitraum_Abends_bis = "22"
        mySettings.Save()
    End Sub

    <Fact>
    Public Sub UpdateScriptsSplitAtGoLinesAndStayUntilEveryBatchRan()
        Dim Scripts = IO.Path.Combine(GetAppPath(), "SQLUpdates")
        Dim Done = IO.Path.Combine(Scripts, "900_Test.sql")
        Dim Failing = IO.Path.Combine(Scripts, "901_Test.sql")
        ' The text 'GOld #1' starts with GO, so the script shows that only a line holding GO alone
        ' ends a batch.
        IO.File.WriteAllText(Done, "insert into Anlass (Anlass_text) values ('GOld #1')" & vbLf & "GO" & vbLf)
        ' The first batch inserts 'Vorher' and the second fails, so this file must stay after the
        ' run.
        IO.File.WriteAllText(Failing, "insert into Anlass (Anlass_text) values ('Vorher')" & vbLf & "GO" & vbLf & "insert into KeineTabelle (x) values (1)" & vbLf)
        UpdateDatabase()
        Dim Found = ReceiveSQL("select Anlass_ID from Anlass where Anlass_text='GOld #1'")
        Dim Inserted = Not Found.EOF
        Found.Close()
        ' Both texts are deleted, since the failing script's first batch may already have inserted
        ' 'Vorher'.
        SendSQL("delete from Anlass where Anlass_text in ('GOld #1','Vorher')")
        Dim Kept = IO.File.Exists(Failing)
        ' The kept script is deleted by the test, or every later UpdateDatabase would run it
        ' again.
        IO.File.Delete(Failing)
        Assert.True(Inserted)
        Assert.False(IO.File.Exists(Done))
        Assert.True(Kept)
    End Sub

    <Fact>
    Public Sub StartClearsOnlyThisTerminalsUnsavedRows()
        ' A booking and a guest are created for this terminal before clearing; their IDs must no
        ' longer load afterwards.
        Dim Own As New Termin(True, #5/5/2032 7:00:00 PM#)
        Dim OwnGuest As New Kunde(True)
        ' The other terminal's rows are marked by Termin_Angelegt_von_Terminal_ID 99 and by the
        ' '99:' prefix of the guest's GUID.
        SendSQL("insert into Termine (Termin_GUID,Termin_Angelegt_Am,Termin_Angelegt_von_Terminal_ID) values ('fremd','01.10.2031 10:00:00',99)")
        SendSQL("insert into Kunden (Kunde_GUID,Kunde_Angelegt_Am) values ('99:fremd','01.10.2031 10:00:00')")
        ' ClearTerminal is not public, so it is reached by reflection and invoked on Main.
        Dim Clear = GetType(frm_Main).GetMethod("ClearTerminal", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        OnUi(Sub() Clear.Invoke(Main, Nothing))
        Dim Foreign = ReceiveSQL("select Termin_ID from Termine where Termin_GUID='fremd'")
        Dim BookingKept = Not Foreign.EOF
        Foreign.Close()
        Foreign = ReceiveSQL("select Kunde_ID from Kunden where Kunde_GUID='99:fremd'")
        Dim GuestKept = Not Foreign.EOF
        Foreign.Close()
        ' The foreign rows are deleted before any assert, so a failure does not leave them in the
        ' database.
        SendSQL("delete from Termine where Termin_GUID='fremd'")
        SendSQL("delete from Kunden where Kunde_GUID='99:fremd'")
        Dim Gone As New Termin
        Gone.LoadTerminWithID(Own.Termin_ID)
        Dim GuestGone As New Kunde
        GuestGone.LoadKundeWithID(OwnGuest.Kunden_ID)
        Assert.Equal(0L, Gone.Termin_ID)
        Assert.Equal(0L, GuestGone.Kunden_ID)
        Assert.True(BookingKept)
        Assert.True(GuestKept)
    End Sub

    <Fact>
    Public Sub LogGoesOnWithoutItsFolder()
        Dim Logs = IO.Path.Combine(GetAppPath(), "Logs")
        ' The Logs folder is moved aside, so the test passes only if SetLog does not throw without
        ' it; Finally puts it back.
        IO.Directory.Move(Logs, Logs & "_")
        Try
            SetLog("ERROR => kein Log-Ordner")
        Finally
            IO.Directory.Move(Logs & "_", Logs)
        End Try
    End Sub

    <Fact>
    Public Sub IdleMouseAfterTheBackupTimeMakesTheDailyBackup()
        ' Before is one second early, so a backup file written in the same second still counts as
        ' new.
        Dim Before = Now.AddSeconds(-1)
        ' Yesterday as the last backup makes today's backup due.
        mLastBackup = Today.AddDays(-1)
        Dim Tick = GetType(frm_Main).GetMethod("tim_MouseMove_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim Ticks = Sub()
                        ' The handler runs five times, yet only one new .bak file may appear, so
                        ' the day's backup is made once.
                        For I = 1 To 5
                            Tick.Invoke(Main, {Main.tim_MouseMove, EventArgs.Empty})
                        Next
                    End Sub
        ' Before LoadSettings (a first start's dialogs) the ticks do nothing.
        AutoBackupTime = ""
        OnUi(Ticks)
        Assert.Equal(Today.AddDays(-1), mLastBackup)
        ' "00:00" is a backup time that has always passed today.
        AutoBackupTime = "00:00"
        OnUi(Ticks)
        Assert.Equal(Today, mLastBackup)
        Assert.Single(New IO.DirectoryInfo(DatabaseBackupPath.Replace("\", "/")).GetFiles("*.bak").Where(Function(F) F.LastWriteTime >= Before))
    End Sub
End Class
