Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Downloads tmpinstall\Version.txt from URLUpdatePath. Its first line is the newest version as
    ''' a whole number and its second line is the installer URL. With NoMessage it only reports: it
    ''' returns True when a newer version exists and downloads nothing more. Every other path
    ''' returns False, including errors, which On Error sends to ErrorHandler.
    ''' </summary>
    Public Function CheckForUpdate(Optional NoMessage As Boolean = False) As Boolean
        On Error GoTo ErrorHandler
        Dim Answer As String
        SetLog("Check for update on " & URLUpdatePath)
        ' The old file is deleted first, because DownloadFile fails rather than overwrite an
        ' existing file.
        If fs.FileExists(GetAppPath() & "\tmpinstall\Version.txt") Then fs.DeleteFile(GetAppPath() & "\tmpinstall\Version.txt")
        My.Computer.Network.DownloadFile(URLUpdatePath, GetAppPath() & "\tmpinstall\Version.txt")
        Dim File As StreamReader = New StreamReader(GetAppPath() & "\tmpinstall\Version.txt")
        ' The first line is converted to Integer implicitly, so a non-numeric line raises an error
        ' and goes to ErrorHandler.
        Dim Version As Integer = File.ReadLine()
        Dim DownloadURL As String = File.ReadLine()
        File.Close()
        ' The "V" and all dots are removed and the digits read as one number; for example "V2.1.5"
        ' becomes 215, which is then compared with the file's number.
        Dim AppVersion As Integer = CInt(Replace(Replace(ProgramVersion, "V", ""), ".", ""))
        If AppVersion < Version Then
            If NoMessage = True Then Return True
            ' The installer from an earlier run that was answered with Cancel is removed here
            ' before it is downloaded again.
            If fs.FileExists(GetAppPath() & "\tmpinstall\Setup_ReservierungsplanUpdate.exe") Then fs.DeleteFile(GetAppPath() & "\tmpinstall\Setup_ReservierungsplanUpdate.exe", True)
            My.Computer.Network.DownloadFile(DownloadURL, GetAppPath() & "\tmpinstall\Setup_ReservierungsplanUpdate.exe")
            Answer = MsgBox("Update wurde heruntergeladen, soll es jetzt gestartet werden ? Reservierungsplan wird dabei beendet.", vbQuestion + vbOKCancel, "Update")
            If Answer = vbOK Then
                ' The installer is started before the program ends. End stops the process right
                ' after Close, so no code after it runs.
                OpenShellfile(GetAppPath() & "\tmpinstall\Setup_ReservierungsplanUpdate.exe", True)
                Me.Close()
                End
            Else
            End If
        Else
            If NoMessage = False Then MsgBox("Kein Update gefunden", MsgBoxStyle.Information, "Update")
        End If
        Exit Function
ErrorHandler:
        ' The null-conditional call closes the reader only if the error came after it was opened.
        File?.Close()
        ' SetLog clears Err when it returns, so the text is taken first.
        Dim UpdateError As String = Err.Description
        SetLog("ERROR => Update Error " & UpdateError)
        If NoMessage = False Then MsgBox("Fehler beim Update => " & UpdateError, MsgBoxStyle.Critical, "Update")
    End Function
    Private Sub UpdatecheckToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdatecheckToolStripMenuItem.Click
        CheckForUpdate()
    End Sub
    Private Sub AnruflisteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnruflisteToolStripMenuItem.Click
        frm_Anrufliste.Show()
    End Sub
    Private Sub frm_Main_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Hiding the tray icon on Closing keeps a stale icon from staying in the notification area
        ' after exit.
        not_App.Visible = False
    End Sub

    Private Sub Cmd_Gantt_Click(sender As Object, e As EventArgs) Handles cmd_Gantt.Click
        frm_Gantt.Show()
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Splitter moves during start-up are ignored. Otherwise the timer saves the new distance
        ' once, in tim_CheckResize_Tick, which then turns itself off.
        If StartInit = True Then Exit Sub
        tim_CheckResize.Enabled = True
    End Sub
    Private Sub SplitContainer1_SizeChanged(sender As Object, e As EventArgs) Handles SplitContainer1.SizeChanged
    End Sub

    Private Sub SplitContainer1_MouseUp(sender As Object, e As MouseEventArgs) Handles SplitContainer1.MouseUp
    End Sub

    Private Sub grid_Termine_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Termine.CellContentClick

    End Sub

    Private Sub grid_Termine_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Termine.CellDoubleClick

        ' At most one booking form is kept open: any open one is closed before the clicked row's
        ' booking opens for editing.
        If TerminFormIsOpen() = True Then TerminFormClose()
        Dim T = New frm_NeuerTermin
        T.Termin_Neu = False
        T.FormOpener = Me
        T.Termin_ID = grid_Termine.CurrentRow.Cells("Termin_ID").Value
        T.Show()

    End Sub


    Private Sub grid_Termine_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grid_Termine.CellMouseClick
        Dim ColName = grid_Termine.Columns(e.ColumnIndex).Name
        Dim CurrentRowIndex = e.RowIndex
        Dim Raum_IDS As String
        Dim Tische As String
        Dim CurrentDate As Date
        ' Header clicks have RowIndex -1 and do nothing.
        If CurrentRowIndex < 0 Then Exit Sub
        ' Raum_IDS is set only when the row names exactly one room, with no comma. For example "3"
        ' gives room 3, while "3,5" leaves Raum_IDS at Nothing.
        If mNull(grid_Termine.Rows(CurrentRowIndex).Cells("Termin_Raum_ID_Collection").Value) <> "" And InStr(mNull(grid_Termine.Rows(CurrentRowIndex).Cells("Termin_Raum_ID_Collection").Value), ",") = 0 Then Raum_IDS = mNull(grid_Termine.Rows(CurrentRowIndex).Cells("Termin_Raum_ID_Collection").Value)
            If mNull(grid_Termine.Rows(CurrentRowIndex).Cells("Termin_Tisch_ID_Collection").Value) <> "" Then
                ' The IDs are wrapped in commas, so "4,7" becomes ",4,7,", the same form
                ' tab_Räume_SelectedIndexChanged passes to SetTischColour.
                Tische = "," & grid_Termine.Rows(CurrentRowIndex).Cells("Termin_Tisch_ID_Collection").Value & ","
            End If


            ' A click in any column moves the calendar and the time picker to the row's booking
            ' date.
            CurrentDate = CDate(grid_Termine.Rows(CurrentRowIndex).Cells("Reservierdatum").Value)


            cal_Month.SelectDate(CurrentDate)
            pick_Temin.Value = CurrentDate

            ' The room's tab reloads the grid, so it is chosen after the click (Mono's grid reads
            ' the clicked row once this handler returns).
            If ColName = "Raum" Or ColName = "Tisch" Then BeginInvoke(Sub()
                                                                         SelectTab(CLng(Raum_IDS), "")

                                                                         ' The table colours are set after SelectTab. If the
                                                                         ' tab changes, the reset in
                                                                         ' tab_Räume_SelectedIndexChanged therefore runs
                                                                         ' first, and these colours stay.
                                                                         If ColName = "Tisch" Then
                                                                             ResetTischColour()
                                                                             SetTischColour(Tische)
                                                                         End If
                                                                     End Sub)

            If ColName = "img" Then
                ' A click in the img column does the same as a double-click: it opens the booking
                ' for editing, after closing any booking form that is already open.
                If TerminFormIsOpen() = True Then TerminFormClose()
                Dim T = New frm_NeuerTermin
                T.Termin_Neu = False
                T.FormOpener = Me
                T.Termin_ID = grid_Termine.CurrentRow.Cells("Termin_ID").Value
                T.Show()
            End If
        ' Clicking the attendance cell flips its value in the grid, then writes the new value to
        ' the database.
        If ColName = "Termin_Wahrgenommen" Then
            If grid_Termine.CurrentRow.Cells("Termin_Wahrgenommen").Value = True Then
                grid_Termine.CurrentRow.Cells("Termin_Wahrgenommen").Value = False
            Else
                grid_Termine.CurrentRow.Cells("Termin_Wahrgenommen").Value = True
            End If
            ' CInt turns True into -1 and False into 0 for the statement. The ID passes through
            ' CLng, so only a number goes into the SQL text.
            Dim SQL = "Update Termine set Termin_Wahrgenommen=" & CInt(grid_Termine.CurrentRow.Cells("Termin_Wahrgenommen").Value) & " where Termin_ID=" & CLng(grid_Termine.CurrentRow.Cells("Termin_ID").Value)
            SendSQL(SQL)
        End If

        If ColName = "Dok" Then
            ' TopMost is turned off while the documents dialog is open so the dialog can come to
            ' the front, and set back to True afterwards.
            TopMost = False
            Dim F = New frm_Dokumente
            F.Termin_ID = grid_Termine.CurrentRow.Cells("Termin_ID").Value
            F.ShowDialog()
            TopMost = True
        End If
    End Sub

    Private Sub tab_Räume_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tab_Räume.SelectedIndexChanged
        ' Tab changes made while rooms are being built at start-up or in ReloadRäumeUndTische are
        ' ignored.
        If StartInit = True Then Exit Sub

        If cal_Month.SelectedDates.Count > 0 Then
            ResetTischColour()

            ' If a booking form is open, its txt_Tisch_ID is used to mark that booking's tables on
            ' the newly shown room.
            If TerminFormIsOpen() = True Then
                For Each F As Form In Application.OpenForms
                    If F.Name = "frm_NeuerTermin" Then
                        SetTischColour("," & F.Controls("txt_Tisch_ID").Text & ",")

                        Exit For
                    End If
                Next
            End If
            ' The day comes from the calendar and the time from the picker, with seconds set to 0.
            ' Minutes are not padded: 18 and 5 give "18:5:00", which CDate still reads.
            Dim Datum = Format$(DateValue(cal_Month.SelectedDates(0)), "dd.MM.yyyy") & " " & Hour(pick_Temin.Value) & ":" & Minute(pick_Temin.Value) & ":00"

            TischeUpdate(CDate(Datum), False)

            ' The list is reloaded for the room in the new tab's Tag. When a row is current, its
            ' Termin_ID is passed as well.
            If IsNothing(grid_Termine.CurrentRow) = True Then
                LoadTerminTabelle("", 0, 0, pick_Temin.Value, 0, False, CLng(tab_Räume.TabPages.Item(sender.selectedindex).Tag), False, False, False)
            Else
                LoadTerminTabelle("", CLng(grid_Termine.CurrentRow.Cells("Termin_ID").Value), 0, pick_Temin.Value, 0, False, CLng(tab_Räume.TabPages.Item(sender.selectedindex).Tag), False, False, False)

            End If


        End If

    End Sub

    Private Sub Cmd_Adressen_Click(sender As Object, e As EventArgs) Handles cmd_Adressen.Click

    End Sub

    Private Sub Cmd_Adresse_Neu_Click(sender As Object, e As EventArgs) Handles cmd_Adresse_Neu.Click
        Dim F = New frm_Kunden
        F.Kunde_Neu = True
        F.ShowDialog()
        ' Kunde_Neu makes frm_Kunden open an empty customer record as a modal dialog.
        F = Nothing
    End Sub

    Private Sub Cmd_Adresse_Suchen_Click(sender As Object, e As EventArgs) Handles cmd_Adresse_Suchen.Click
        Dim F = New frm_KundeSuche
        F.ShowDialog()
        ' Any FensterZu other than 3 opens the customer that the search returned.
        If F.FensterZu <> 3 Then
            Dim F2 = New frm_Kunden
            F2.Kunde_ID = F.Kunde_ID
            F2.ShowDialog()
            F2 = Nothing
        End If
        F = Nothing
    End Sub

    Private Sub Cmd_ReservierungNeu_Click(sender As Object, e As EventArgs) Handles cmd_ReservierungNeu.Click
        NeuerTermin()
    End Sub
    Public Sub NeuerTermin()
        Dim F = New frm_NeuerTermin
        F.Termin_Neu = True

        ' A staff member must be chosen first; a result of 0 cancels the new booking and no form
        ' is shown.
        F.Mitarbeiter_ID = SelectMitarbeiter()

        If F.Mitarbeiter_ID = 0 Then
            F = Nothing
            Exit Sub
        End If

        ' The new booking starts at the date and time in the main picker.
        F.StandardDatum = pick_Temin.Value
        F.FormOpener = Me
        F.Show()
    End Sub

    Private Sub ProRaumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProRaumToolStripMenuItem.Click
        If StartInit = True Then Exit Sub

        ' The menu check mark is toggled and stored as "1" or "0" in the INI. The list is then
        ' reloaded for Now, not for the picker's date.
        If ProRaumToolStripMenuItem.Checked = False Then
            ProRaumToolStripMenuItem.Checked = True
            SaveINISetting("Reservierungsplan", "TermineProRaumInTabelle", "1")
        Else
            ProRaumToolStripMenuItem.Checked = False
            SaveINISetting("Reservierungsplan", "TermineProRaumInTabelle", "0")
        End If
        LoadTerminTabelle("", 0, 0, Now, 0, False, CLng(tab_Räume.SelectedTab.Tag), False, False, False)
    End Sub
    Protected Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs)

        ' Prints EmpGrid page by page, starting at the shared CurrentRow. iX is the vertical
        ' position (it starts at the top margin) and iY the horizontal one. Each page repeats the
        ' header row.
        If EmpGrid.Rows.Count = 0 Then Exit Sub
        Dim myBrush As New SolidBrush(Color.Black)
        Dim myFont As New Font("arial", 9)

        Dim LastCol As String = "Strasse"
        Dim sValue As String
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim iX As Integer = PrintDocument1.PrinterSettings.DefaultPageSettings.Margins.Top
        Dim iY As Integer = PrintDocument1.PrinterSettings.DefaultPageSettings.Margins.Left
        ' A timestamp and the page number are printed 30 units above the top margin.
        e.Graphics.DrawString(Now(), myFont, myBrush, iY, iX - 30)
        'Print Page Count
        e.Graphics.DrawString("Seite " & SiteCounter, myFont, myBrush, PrintDocument1.PrinterSettings.DefaultPageSettings.Margins.Left + PrintDocument1.PrinterSettings.DefaultPageSettings.PaperSize.Width, iX - 30)

        Dim i As Integer
        Dim j As Long
        ' Only visible columns from index 2 onward are printed, stopping before the column headed
        ' "Strasse". Each cell is drawn 4 units wider than it is on screen.
        For i = 2 To EmpGrid.ColumnCount - 1
            If EmpGrid.Columns(i).Visible = True Then
                If EmpGrid.Columns(i).HeaderText = LastCol Then
                    Exit For
                End If
                sValue = EmpGrid.Columns(i).HeaderText
                iWidth = EmpGrid.Rows(0).Cells(i).Size.Width + 4
                iHeight = EmpGrid.Rows(0).Cells(i).Size.Height
                e.Graphics.DrawString(sValue, myFont, myBrush, iY + 2, iX + 4)
                e.Graphics.DrawRectangle(Pens.Silver, iY, iX, iWidth, iHeight)
                iY += iWidth
            End If
        Next 'i
        ' The first data row starts one row height (taken from row 0) below the header.
        iX += EmpGrid.Rows(0).Cells(0).Size.Height
        For j = CurrentRow To EmpGrid.RowCount - 1
            iY = PrintDocument1.PrinterSettings.DefaultPageSettings.Margins.Left
            For i = 2 To EmpGrid.ColumnCount - 1
                If EmpGrid.Rows(CurrentRow).Cells(i).Visible = True Then
                    If EmpGrid.Columns(i).HeaderText = LastCol Then
                        Exit For
                    End If


                    ' The "Rr" and "Dok" columns print X for True and nothing otherwise. Every
                    ' other cell prints its value's ToString.
                    If EmpGrid.Columns(i).HeaderText = "Rr" Or EmpGrid.Columns(i).HeaderText = "Dok" Then
                        If CBool(EmpGrid.Rows(CurrentRow).Cells(i).Value) = True Then
                            sValue = "X"
                        Else
                            sValue = ""
                        End If
                    Else
                        sValue = EmpGrid.Rows(CurrentRow).Cells(i).Value.ToString()
                    End If


                    iWidth = EmpGrid.Rows(CurrentRow).Cells(i).Size.Width + 4
                    iHeight = EmpGrid.Rows(CurrentRow).Cells(i).Size.Height
                    e.Graphics.DrawString(sValue, myFont, myBrush, iY + 2, iX + 4)
                    e.Graphics.DrawRectangle(Pens.Silver, iY, iX, iWidth, iHeight)
                    iY += iWidth
                End If
            Next 'i
            iX += EmpGrid.Rows(CurrentRow).Cells(0).Size.Height
            ' CurrentRow advances before the page-break test, so the next PrintPage call starts at
            ' the row that did not fit.
            CurrentRow = CurrentRow + 1

            ' The page breaks once iX passes MarginBounds.Height - 200. With a margin height of
            ' 750, for example, no new row starts below 550. SiteCounter then numbers the next
            ' page.
            If iX > e.MarginBounds.Height - 200.0F Then
                e.HasMorePages = True
                SiteCounter = SiteCounter + 1
                myFont.Dispose() : myBrush.Dispose()
                Exit Sub
            Else
                e.HasMorePages = False
            End If

        Next 'j


        e.HasMorePages = False
        myFont.Dispose() : myBrush.Dispose()
    End Sub
    Private Sub PrintDocument1_BeginPrint(sender As Object, e As PrintEventArgs)
        ' The preview renders every page, and printing from the preview dialog runs the document
        ' again. Resetting here makes each run start at row 0 and page 1.
        CurrentRow = 0
        SiteCounter = 1
    End Sub
    Private Sub TabelleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TabelleToolStripMenuItem.Click
        EmpGrid = New DataGridView
        ' A new PrintDocument and preview are created on each call, so the handlers added below
        ' are attached to a fresh document each time. Landscape gives the wide table more room.
        PrintDocument1 = New System.Drawing.Printing.PrintDocument
        PrintPreviewDialog1 = New PrintPreviewDialog
        EmpGrid = grid_Termine
        CurrentRow = 0
        SiteCounter = 1
        PrintPreviewDialog1.PrintPreviewControl.Zoom = 1.0
        PrintPreviewDialog1.Document = PrintDocument1
        PrintDocument1.DefaultPageSettings.Landscape = True
        AddHandler PrintDocument1.PrintPage, AddressOf PrintDocument1_PrintPage
        AddHandler PrintDocument1.BeginPrint, AddressOf PrintDocument1_BeginPrint
        PrintPreviewDialog1.WindowState = FormWindowState.Maximized
        PrintPreviewDialog1.ShowDialog()
    End Sub

    Private Sub Cmd_ReservierungAlle_Click(sender As Object, e As EventArgs) Handles cmd_ReservierungAlle.Click
        ' This loads the list with room 0 and the sixth and last flags set, unlike the per-room
        ' reloads elsewhere, which pass the tab's room ID.
        LoadTerminTabelle("", 0, 0, Now, 0, True, 0, False, False, True)
    End Sub

    Private Sub Cmd_NeueReservierung_Click(sender As Object, e As EventArgs) Handles cmd_NeueReservierung.Click
        ' Nothing happens while a booking form is open. As in NeuerTermin, a staff member result
        ' of 0 cancels.
        If TerminFormIsOpen() = True Then Exit Sub
        Dim R = New Raum(CLng(sender.Tag), "")
        Dim Tische = R.Raum_GetTische(CLng(sender.tag))
        Dim F = New frm_NeuerTermin
        F.Termin_Neu = True
        F.Mitarbeiter_ID = SelectMitarbeiter()
        If F.Mitarbeiter_ID = 0 Then F = Nothing : Exit Sub
        F.FormOpener = Me
        F.StandardDatum = pick_Temin.Value
        F.Show()
        ' Terminal_ID and the guest count are filled in after the form has been shown.
        F.txt_Terminal_ID.Text = Terminal_ID
        F.com_Anzahl.Text = ""
        F.Show()
        R = Nothing
        Tische = Nothing

    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button1_Click_2(sender As Object, e As EventArgs)

    End Sub

    Private Sub MitarbeiterNeuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MitarbeiterNeuToolStripMenuItem.Click
        Dim F = New frm_Kennwort

        F.FormOpener = Me
        F.ShowDialog()
        If IsKennwortAdminKennwort(F.Kennwort) = True Then
            Dim F1 = New frm_Kunden
            F1.Kunde_Neu = True
            F1.AlsMitarbeiter = 1
            F1.ShowDialog()
            F1 = Nothing
        Else
            MsgBox("Kennwort ungültig !")
        End If
        F = Nothing
    End Sub

    Private Sub MitarbeiterSuchenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MitarbeiterSuchenToolStripMenuItem.Click
        Dim F = New frm_Kennwort

        F.FormOpener = Me
        F.ShowDialog()
        ' Staff search is behind the same admin-password check. A FensterZu other than 3 opens the
        ' chosen staff record.
        If IsKennwortAdminKennwort(F.Kennwort) = True Then
            Dim F2 = New frm_KundeSuche
            F2.AlsMitarbeiter = 1
            F2.ShowDialog()
            If F2.FensterZu <> 3 Then
                Dim F3 = New frm_Kunden
                F3.Kunde_ID = F2.Kunde_ID
                F3.AlsMitarbeiter = 1
                F3.ShowDialog()
                F3 = Nothing
            End If
            F2 = Nothing
        Else
            MsgBox("Kennwort ungültig !")
        End If
        F = Nothing
    End Sub

    Private Sub Cmd_Reservierung_Click(sender As Object, e As EventArgs) Handles cmd_Reservierung.Click

    End Sub

    Private Sub ToolStripLabel2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ZeitEintragenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZeitEintragenToolStripMenuItem.Click
        Dim F = New frm_Zeiterfassung
        Dim F1 = New frm_Kennwort
        F1.FormOpener = Me
        ' Time entry is for the chosen staff member. Without a stored password it opens at once;
        ' otherwise it needs that member's password or the admin password. A result of 0 cancels.
        F.Mitarbeiter_ID = SelectMitarbeiter()
        If F.Mitarbeiter_ID <> 0 Then
            Dim T As Kunde = New Kunde(False)
            T.LoadKundeWithID(F.Mitarbeiter_ID)
            If T.Kennwort = "" Then
            Else
                F1.ShowDialog()
                ' Entry passes only if it matches the member's stored password or is accepted as
                ' the admin password; otherwise the form is dropped.
                If F1.Kennwort <> T.Kennwort And IsKennwortAdminKennwort(F1.Kennwort) = False Then F = Nothing : Exit Sub
            End If
        Else
            F1 = Nothing
            F = Nothing
            Exit Sub
        End If
        F.ShowDialog()
        F = Nothing
    End Sub

    Private Sub ZeitAuswertungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZeitAuswertungenToolStripMenuItem.Click
        Dim F = New frm_ZeiterfassungUebersicht
        Dim F2 = New frm_Kennwort

        F2.FormOpener = Me
        F2.ShowDialog()
        ' Time evaluations open only with the admin password.
        If IsKennwortAdminKennwort(F2.Kennwort) = False Then
            F = Nothing
            F2 = Nothing
            Exit Sub
        End If
        F.ShowDialog()
        F = Nothing

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ' Writes grid_Termine as a CSV export named "Reservierungen".
        DataGridViewToCSV(grid_Termine, "Reservierungen", False)
    End Sub

    Private Sub KleineTabelleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KleineTabelleToolStripMenuItem.Click
        If StartInit = True Then Exit Sub

        ' Stores the choice both in the INI and in TermineKleineTabelle, so the reload below
        ' already uses it.
        If KleineTabelleToolStripMenuItem.Checked = False Then
            KleineTabelleToolStripMenuItem.Checked = True
            SaveINISetting("Reservierungsplan", "TermineKleineTabelle", "1")
            TermineKleineTabelle = "1"
        Else
            KleineTabelleToolStripMenuItem.Checked = False

            SaveINISetting("Reservierungsplan", "TermineKleineTabelle", "0")
            TermineKleineTabelle = "0"
        End If
        LoadTerminTabelle("", 0, 0, Now, 0, False, CLng(tab_Räume.SelectedTab.Tag), False, False, False)
    End Sub

    Private Sub cmd_TimeHourUp_Click(sender As Object, e As EventArgs) Handles cmd_TimeHourUp.Click
        ' These buttons shift the picker by whole hours or by 15 minutes. The date rolls over too:
        ' 23:30 plus one hour gives 00:30 on the next day.
        pick_Temin.Value = pick_Temin.Value.AddHours(1)
    End Sub

    Private Sub cmd_TimeHourDown_Click(sender As Object, e As EventArgs) Handles cmd_TimeHourDown.Click
        pick_Temin.Value = pick_Temin.Value.AddHours(-1)
    End Sub

    Private Sub cmd_TimeMinutesUp_Click(sender As Object, e As EventArgs) Handles cmd_TimeMinutesUp.Click
        pick_Temin.Value = pick_Temin.Value.AddMinutes(15)
    End Sub

    Private Sub cmd_TimeMinutesDown_Click(sender As Object, e As EventArgs) Handles cmd_TimeMinutesDown.Click
        pick_Temin.Value = pick_Temin.Value.AddMinutes(-15)
    End Sub

    Private Sub com_Reservierfenster_TextChanged(sender As Object, e As EventArgs) Handles com_Reservierfenster.TextChanged
        If StartInit = True Then Exit Sub
        ' Only numeric text is taken. Turning the timer off and on again restarts its interval, so
        ' the table refresh comes one interval after the last change.
        If IsNumeric(com_Reservierfenster.Text) = False Then Exit Sub
        ReservierungsZeitfenster = CLng(com_Reservierfenster.Text)
        SaveINISetting("Reservierungsplan", "ReservierungsZeitfenster", ReservierungsZeitfenster)
        tim_RefreshTische.Enabled = False
        tim_RefreshTische.Enabled = True
    End Sub

    Private Sub txt_TerminSuche_Click(sender As Object, e As EventArgs) Handles txt_TerminSuche.Click
        txt_TerminSuche.SelectAll()
    End Sub

    Private Sub LogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogToolStripMenuItem.Click
        frm_Log.Show()
    End Sub

    Private Sub InfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InfoToolStripMenuItem.Click
        SplashScreen1.ShowDialog()
    End Sub

    Private Sub HilfeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HilfeToolStripMenuItem.Click
        OpenShellfile(SplashScreen1.LinkLabel1.Text, True)
    End Sub

    Private Sub EinstellungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinstellungenToolStripMenuItem.Click
        ' The default instance of frm_Einstellungen is shown modally, and the list is reloaded
        ' only when the dialog returns OK.
        If frm_Einstellungen.ShowDialog() = DialogResult.OK Then
            LoadTerminTabelle("", 0, 0, pick_Temin.Value, 0, False, CLng(tab_Räume.SelectedTab.Tag), False, False, False)
        End If
    End Sub

    Private Sub lbl_Webserver_Click(sender As Object, e As EventArgs) Handles lbl_Webserver.Click
        ' The web server's URL is opened only once one is known.
        If WebserverAccessUrl <> "" Then OpenShellfile(WebserverAccessUrl, True)
    End Sub

    Private Sub lbl_CallMonitor_Click(sender As Object, e As EventArgs) Handles lbl_CallMonitor.Click
        ' The message shows the current values of the three INI entries next to their explanation.
        MsgBox("Der Anrufmonitor der Fritzbox wird mit einem Telefon an der Fritzbox eingeschaltet: #96*5* wählen." & vbCrLf & vbCrLf _
            & "In Reservierungsplan.ini:" & vbCrLf _
            & "FritzHost = Name oder Adresse der Fritzbox (jetzt " & FritzHost & ")" & vbCrLf _
            & "FritzPort = Port des Anrufmonitors (jetzt " & FritzPort & ")" & vbCrLf _
            & "TargetCallingNumber = nur Anrufe an diese Nummer aufnehmen, leer für alle (jetzt " & TargetCallingNumber & ")", MsgBoxStyle.Information, "Fritzbox")
    End Sub

    ''' <summary>Draws rooms, tables and the overview again after a room or table changed.</summary>
    Private Sub ReloadRäumeUndTische()
        ' As at start, clearing and adding the tabs must not reload the list tab by tab.
        Dim mTab As Integer = tab_Räume.SelectedIndex
        StartInit = True
        ' Room tabs are rebuilt before the tables are loaded and initialised, while StartInit
        ' suppresses per-tab reloads.
        LoadRäumeTab()
        LoadTische()
        TischeInit()
        ' The old tab is restored only if it still exists. After deleting the last of three rooms,
        ' index 2 no longer exists and the selection is left as rebuilt.
        If mTab < tab_Räume.TabCount Then tab_Räume.SelectedIndex = mTab
        StartInit = False
        ' After StartInit is cleared, the tables are updated once for the picker's time, and drag
        ' and drop is set up last.
        TischeUpdate(pick_Temin.Value, True)
        LoadDragDrop()
    End Sub

    Private Sub mnu_NeuerRaum_Click(sender As Object, e As EventArgs) Handles mnu_NeuerRaum.Click
        Dim mName As String = Trim(InputBox("Name des neuen Raums", "Neuer Raum"))
        If mName = "" Then Exit Sub
        Using mCon As New System.Data.SqlClient.SqlConnection(DatabaseSQLConnect)
            ' The new room sorts last: max(Raum_Sortierung) + 1, or 1 when there are no rooms yet,
            ' because isnull turns the empty max into 0.
            Dim mCmd As New System.Data.SqlClient.SqlCommand("Insert into StammdatenRaum (Raum_Bezeichnung,Raum_Sortierung,Raum_Icon_im_Kalender) select @Name, isnull(max(Raum_Sortierung),0)+1, 0 from StammdatenRaum", mCon)
            mCmd.Parameters.AddWithValue("@Name", mName)
            mCon.Open()
            mCmd.ExecuteNonQuery()
        End Using
        SetLog("New room " & mName)
        ReloadRäumeUndTische()
    End Sub

    Private Sub mnu_LöschenRaum_Click(sender As Object, e As EventArgs) Handles mnu_LöschenRaum.Click
        If tab_Räume.SelectedTab Is Nothing Then Exit Sub
        If MsgBox("Raum " & tab_Räume.SelectedTab.Text & " mit allen Tischen löschen ?", vbQuestion + vbYesNo, "Raum löschen") <> vbYes Then Exit Sub
        Using mCon As New System.Data.SqlClient.SqlConnection(DatabaseSQLConnect)
            ' Both statements run in one batch: the room's tables are deleted first, then the room
            ' itself. This happens only after a Yes.
            Dim mCmd As New System.Data.SqlClient.SqlCommand("Delete from StammdatenTische where Tisch_Raum_ID=@Raum; Delete from StammdatenRaum where Raum_ID=@Raum", mCon)
            mCmd.Parameters.AddWithValue("@Raum", CLng(tab_Räume.SelectedTab.Tag))
            mCon.Open()
            mCmd.ExecuteNonQuery()
        End Using
        SetLog("Deleted room " & tab_Räume.SelectedTab.Text)
        ReloadRäumeUndTische()
    End Sub

    Private Sub mnu_NeuerTisch_Click(sender As Object, e As EventArgs) Handles mnu_NeuerTisch.Click
        If tab_Räume.SelectedTab Is Nothing Then Exit Sub
        Dim mNummer As String = Trim(InputBox("Nummer des neuen Tisches", "Neuer Tisch"))
        If mNummer = "" Then Exit Sub
        ' The first place on a 140 pixel grid that no table of the room covers yet.
        Dim mPlatz As New Rectangle(20, 20, 120, 120)
        Dim mFrei As Boolean = False
        ' Each 120 x 120 spot is checked against every control on the tab. On an overlap it moves
        ' 140 to the right, and past the tab's width it wraps back to x 20 one row lower. On a
        ' 500-wide tab the spots are x 20, 160 and 300; then x 440 would end at 560, so the next
        ' spot is x 20, y 160.
        Do Until mFrei
            mFrei = True
            For Each ctrl As Control In tab_Räume.SelectedTab.Controls
                If ctrl.Bounds.IntersectsWith(mPlatz) Then mFrei = False
            Next
            If mFrei = False Then
                mPlatz.X += 140
                If mPlatz.Right > tab_Räume.SelectedTab.ClientSize.Width Then
                    mPlatz.X = 20
                    mPlatz.Y += 140
                End If
            End If
        Loop
        Using mCon As New System.Data.SqlClient.SqlConnection(DatabaseSQLConnect)
            Dim mCmd As New System.Data.SqlClient.SqlCommand("Insert into StammdatenTische (Tisch_Raum_ID,Tisch_Nummer,Tisch_MaxPersonen,Tisch_Pos_Top,Tisch_Pos_Left,Tisch_Pos_Height,Tisch_Pos_Width) values (@Raum,@Nummer,@Personen,@Top,@Left,@Height,@Width)", mCon)
            mCmd.Parameters.AddWithValue("@Raum", CLng(tab_Räume.SelectedTab.Tag))
            mCmd.Parameters.AddWithValue("@Nummer", mNummer)
            ' A new table takes StandardGästezahl as its maximum number of guests.
            mCmd.Parameters.AddWithValue("@Personen", StandardGästezahl)
            mCmd.Parameters.AddWithValue("@Top", mPlatz.Y)
            mCmd.Parameters.AddWithValue("@Left", mPlatz.X)
            mCmd.Parameters.AddWithValue("@Height", mPlatz.Height)
            mCmd.Parameters.AddWithValue("@Width", mPlatz.Width)
            mCon.Open()
            mCmd.ExecuteNonQuery()
        End Using
        SetLog("New table " & mNummer)
        ReloadRäumeUndTische()
    End Sub

    Private Sub mnu_LöschenTisch_Click(sender As Object, e As EventArgs) Handles mnu_LöschenTisch.Click
        If tab_Räume.SelectedTab Is Nothing Then Exit Sub
        Dim mNummer As String = Trim(InputBox("Nummer des Tisches, der gelöscht werden soll", "Tisch löschen"))
        If mNummer = "" Then Exit Sub
        If MsgBox("Tisch " & mNummer & " löschen ?", vbQuestion + vbYesNo, "Tisch löschen") <> vbYes Then Exit Sub
        Using mCon As New System.Data.SqlClient.SqlConnection(DatabaseSQLConnect)
            Dim mCmd As New System.Data.SqlClient.SqlCommand("Delete from StammdatenTische where Tisch_Raum_ID=@Raum and Tisch_Nummer=@Nummer", mCon)
            mCmd.Parameters.AddWithValue("@Raum", CLng(tab_Räume.SelectedTab.Tag))
            mCmd.Parameters.AddWithValue("@Nummer", mNummer)
            mCon.Open()
            ' A row count of 0 means no table with that number exists in this room. The rooms are
            ' reloaded either way.
            If mCmd.ExecuteNonQuery() = 0 Then
                MsgBox("Tisch " & mNummer & " nicht gefunden", vbInformation)
            Else
                SetLog("Deleted table " & mNummer)
            End If
        End Using
        ReloadRäumeUndTische()
    End Sub

    Private Sub frm_Main_Resize(sender As Object, e As EventArgs) Handles Me.Resize, Me.Shown
        ' Before the form is shown its controls are not yet scaled to the screen.
        If Me.Visible = False Or Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' The right-hand controls move as one block so the rightmost ends 8 pixels from the client
        ' edge. With client width 1000 and a largest Right of 900, every control moves 92 to the
        ' right. The split container then fills the space up to 8 pixels left of them, with a
        ' minimum width of 100.
        Dim mRechts As Control() = {cal_Month, bx_Reservierzeit, bx_Auslastung, cmd_NeueReservierung}
        Dim mVerschieben As Integer = Me.ClientSize.Width - 8 - mRechts.Max(Function(c) c.Right)
        For Each c In mRechts
            c.Left += mVerschieben
        Next
        SplitContainer1.Width = Math.Max(100, mRechts.Min(Function(c) c.Left) - SplitContainer1.Left - 8)
    End Sub

    Private Sub frm_Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the socket ends the call monitor thread. The open forms are copied with ToArray
        ' first, because closing a form changes Application.OpenForms during the loop.
        If mCallClient IsNot Nothing Then mCallClient.Close()
        For Each mForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If TypeOf mForm Is frm_Webserver Then mForm.Close()
        Next
    End Sub

    Private Sub tim_CheckResize_Tick(sender As Object, e As EventArgs) Handles tim_CheckResize.Tick
        ' The timer is turned off before saving, so each splitter move saves the distance only
        ' once.
        tim_CheckResize.Enabled = False
        SaveINISetting("Reservierungsplan", "SplitterDistance", SplitContainer1.SplitterDistance)
    End Sub

    Private Sub tim_CheckUpdate_Tick(sender As Object, e As EventArgs) Handles tim_CheckUpdate.Tick
        ' The timed check runs silently and reports a newer version only through the log and the
        ' tray balloon.
        If CheckForUpdate(True) Then
            SetLog("Es ist ein Update verfügbar")
            Show_not_App("Es ist ein Update verfügbar", ToolTipIcon.Info)
        End If
    End Sub

    Private Sub tim_MouseMove_Tick(sender As Object, e As EventArgs) Handles tim_MouseMove.Tick
        ' The timer runs from the designer on; the backup time is known once LoadSettings has run.
        If AutoBackupTime = "" Then Exit Sub
        ' The cursor position is compared as text. Each tick without movement adds 1, and any
        ' movement resets the counter and the time of the last movement.
        If MouseCursor = Cursor.Position.ToString Then
            MouseNotMoveCounter += 1
        Else
            MouseCursor = Cursor.Position.ToString
            MouseCursorLastMovement = Now
            MouseNotMoveCounter = 0
        End If
        MouseNotMove = MouseNotMoveCounter >= MouseNotMovCounterMax
        ' At most one automatic backup runs per day: the mouse must have been still for
        ' MouseNotMovCounterMax ticks and AutoBackupTime must have passed. mLastBackup is set
        ' before DatabaseBackup runs, so the backup is not started again that day.
        If MouseNotMove And TimeOfDay >= TimeValue(AutoBackupTime) And mLastBackup < Today Then
            mLastBackup = Today
            SetLog("Automatic backup after " & DateDiff(DateInterval.Minute, MouseCursorLastMovement, Now) & " minutes without mouse movement")
            DatabaseBackup(True)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The components are disposed only on an explicit Dispose. The base class is always
            ' disposed, in Finally.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
