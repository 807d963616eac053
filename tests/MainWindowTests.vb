Imports Reservierungsplan

' The main window's jobs, run on the started program.
<Collection("Program")>
Public Class MainWindowTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so each one starts from TestProgram.Start.
        TestProgram.Start()
    End Sub

    <Fact>
    Public Sub StartDrawsTheRoomsAndTables()
        OnUi(Sub()
                 Assert.False(StartInit)
                 ' The server chosen at the first start is kept, and the main window takes clicks.
                 Assert.Equal("127.0.0.1\SQLEXPRESS", GetINISetting("Reservierungsplan", "DataSource"))
                 Assert.True(Main.Enabled)
                 Assert.Equal("Gastraum", Main.tab_Räume.TabPages(0).Text)
                 ' The first room, Gastraum, shows three controls whose Name starts with "Tisch".
                 Assert.Equal(3, Main.tab_Räume.TabPages(0).Controls.Cast(Of Control).Count(Function(c) c.Name.StartsWith("Tisch")))
                 ' The Schnellsuche box keeps its designer width, so the search text can be read.
                 Assert.Equal(116, Main.txt_TerminSuche.Width)
             End Sub)
    End Sub

    <Fact>
    Public Sub NewBookingFromTheFormIsSaved()
        Dim Id As Long
        OnUi(Sub()
                 Dim Form As New frm_NeuerTermin With {.Termin_Neu = True, .FormOpener = Main, .StandardDatum = #6/1/2031 7:00:00 PM#, .Mitarbeiter_ID = 1}
                 Form.Show()
                 Form.txt_BlendDate.Visible = False
                 Form.txt_Gastname.Text = "Becker"
                 ' A party size typed that the list does not have is refused with a message.
                 Form.com_Anzahl.SelectedIndex = -1
                 Form.com_Anzahl.Text = "777"
                 Answer("OK")
                 Form.cmd_Speichern.PerformClick()
                 ' After the refusal, answered with OK, the form stays open and the booking is not
                 ' saved.
                 Assert.True(Form.Visible)
                 Form.com_Anzahl.Text = "4"
                 ' The table typed here comes back as the booking's table list "2".
                 Form.txt_Tisch_ID.Text = "2"
                 Form.txt_Bemerkung.Text = "Geburtstag"
                 ' The form holds its booking's ID before saving, so the test can load the row by
                 ' it afterwards.
                 Id = Form.Termin_ID
                 Form.cmd_Speichern.PerformClick()
             End Sub)
        Dim Saved As New Termin
        Saved.LoadTerminWithID(Id)
        Assert.Equal(#6/1/2031 7:00:00 PM#, Saved.Termin_VonDatumUhrzeit)
        Assert.Equal("Becker", Saved.Termin_FreierGastname)
        Assert.Equal(4L, Saved.Termin_Anzahl_Personen)
        Assert.Equal("2", Saved.Termin_Tischcollection)
        Assert.Equal("Geburtstag", Saved.Termin_Bemerkung)
    End Sub

    <Fact>
    Public Sub ClosingTheBookingFormWithoutSavingLeavesNoDraft()
        Dim Id As Long
        OnUi(Sub()
                 Dim Form As New frm_NeuerTermin With {.Termin_Neu = True, .FormOpener = Main, .StandardDatum = #6/2/2031 7:00:00 PM#, .Mitarbeiter_ID = 1}
                 Form.Show()
                 Id = Form.Termin_ID
                 ' Cancelling deletes the booking the form already created: the ID is above 0, but
                 ' loading it gives 0.
                 Form.cmd_Abbrechen.PerformClick()
             End Sub)
        Dim Draft As New Termin
        Draft.LoadTerminWithID(Id)
        Assert.True(Id > 0)
        Assert.Equal(0L, Draft.Termin_ID)
    End Sub

    <Fact>
    Public Sub DroppedDocumentIsStoredReadBackAndDeleted()
        Dim Booking = Book(#6/3/2031 7:00:00 PM#, 2, "")
        ' The apostrophe in the file name must be escaped twice: as %27 in the link and as &#39;
        ' in the shown text.
        Dim File = IO.Path.Combine(IO.Path.GetTempPath(), "Speise'karte.txt")
        IO.File.WriteAllText(File, "Menü zum Fest")
        Dim Form As frm_Dokumente = Nothing
        Dim Copy As String = ""
        Dim Id As Long
        OnUi(Sub()
                 Form = New frm_Dokumente With {.Termin_ID = Booking.Termin_ID}
                 Form.Show()
                 Dim Data As New DataObject(DataFormats.FileDrop, New String() {File})
                 ' The DragDrop handler is not public, so it is invoked by reflection with a
                 ' FileDrop DataObject holding the one file.
                 Dim Drop = GetType(frm_Dokumente).GetMethod("grid_Dokumente_DragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                 Drop.Invoke(Form, {Form.grid_Dokumente, New DragEventArgs(Data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
                 Assert.Equal(1, Form.grid_Dokumente.Rows.Count)
                 ' The first cell of the new row holds the document's ID, used for ReceiveDokument
                 ' and for the web link.
                 Id = Form.grid_Dokumente.Rows(0).Cells(0).Value
                 ' ReceiveDokument returns the path of a copy, which is read back after the UI
                 ' call.
                 Copy = Form.ReceiveDokument(Id)
             End Sub)
        Assert.Equal("Menü zum Fest", IO.File.ReadAllText(Copy))
        ' The web interface hands out the same document by its link, the name escaped in it.
        Assert.Contains("<A HREF='Speise%27karte.txt?DID=" & Id & "' type='text/plain'><FONT FACE='Arial' SIZE=2>Speise&#39;karte.txt</FONT>", LoadDokuments(Booking.Termin_ID))
        Using Client As New Net.WebClient
            ' The web interface on port 9090 serves the stored bytes at the same link the page
            ' builds.
            Assert.StartsWith("Menü zum Fest", Text.Encoding.UTF8.GetString(Client.DownloadData("http://127.0.0.1:9090/web/Speise%27karte.txt?DID=" & Id)))
        End Using
        OnUi(Sub()
                 ' Löschen removes the only document, leaving the grid empty.
                 Form.cmd_Löschen.PerformClick()
                 Assert.Equal(0, Form.grid_Dokumente.Rows.Count)
                 ' With no document left, Löschen and Anzeigen do nothing.
                 Form.cmd_Löschen.PerformClick()
                 Form.cmd_Anzeigen.PerformClick()
                 Form.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub BookingListFiltersByDayTableAndSearchAndColoursLunchAndEvening()
        Book(#7/1/2031 7:00:00 PM#, 2, "1", "Kaiser")
        Book(#7/1/2031 12:00:00 PM#, 5, "", "Mayer")
        Book(#7/2/2031 7:00:00 PM#, 3, "2", "Lorenz")
        Dim Names = Function(List As DataSet) List.Tables(0).Rows.Cast(Of DataRow).Select(Function(Row) CStr(Row("Name"))).ToArray()
        OnUi(Sub()
                 ' Mayer at 12:00 comes before Kaiser at 19:00, and the rows are coloured yellow
                 ' for lunch and light green for evening.
                 Assert.Equal({"Mayer", "Kaiser"}, Names(Main.LoadTerminTabelle("", 0, 0, #7/1/2031#, 0, True, 0, True, False, False)))
                 Assert.Equal(Color.Yellow, Main.grid_Termine.Rows(0).DefaultCellStyle.BackColor)
                 Assert.Equal(Color.LightGreen, Main.grid_Termine.Rows(1).DefaultCellStyle.BackColor)
                 ' Changing only the third argument to 2 leaves Mayer, the booking without a
                 ' table.
                 Assert.Equal({"Mayer"}, Names(Main.LoadTerminTabelle("", 0, 2, #7/1/2031#, 0, True, 0, True, False, False)))
                 ' The lowercase search "lorenz" finds "Lorenz" with no day given, so the search
                 ' ignores case.
                 Assert.Equal({"Lorenz"}, Names(Main.LoadTerminTabelle("lorenz", 0, 0, Date.MinValue, 0, False, 0, False, False, False)))
                 ' With the last flag set, the list goes past the chosen day and Lorenz on 7/2
                 ' follows; Take(3) ignores later bookings of other tests.
                 Assert.Equal({"Mayer", "Kaiser", "Lorenz"}, Names(Main.LoadTerminTabelle("", 0, 0, #7/1/2031#, 0, True, 0, False, False, True)).Take(3))
             End Sub)
    End Sub

    <Fact>
    Public Sub WorkingTimeIsStampedIntoVonThenBisAndTotalled()
        OnUi(Sub()
                 Dim Form As New frm_Zeiterfassung With {.Mitarbeiter_ID = 1}
                 Form.Show()
                 Form.cmd_Neu.PerformClick()
                 Dim Grid = Form.grid_Zeiterfassung
                 ' Stamped right after Neu, without a click on a cell: it lands in Von.
                 Form.DateTimePicker1.Value = Today.AddHours(8)
                 ' The first stamp at 08:00 fills Von.
                 Form.cmd_Stempeln.PerformClick()
                 ' The times fit their columns, so they can be read.
                 Assert.True(Grid.Columns("Von").Width >= TextRenderer.MeasureText(CStr(Grid.Rows(0).Cells("Von").FormattedValue), Grid.DefaultCellStyle.Font).Width)
                 Form.DateTimePicker1.Value = Today.AddHours(16.5)
                 ' The second stamp at 16:30 fills Bis of the same row.
                 Form.cmd_Stempeln.PerformClick()
                 Form.cmd_Aktualisieren.PerformClick()
                 Assert.Equal(Today.AddHours(8), CDate(Grid.Rows(0).Cells("Von").Value))
                 Assert.Equal(Today.AddHours(16.5), CDate(Grid.Rows(0).Cells("Bis").Value))
                 ' 16:30 minus 08:00 is 8.5 hours, which is 510 minutes, shown as 08:30 in the
                 ' month total.
                 Assert.Equal(510, CInt(Grid.Rows(0).Cells("Minuten").Value))
                 Assert.StartsWith("08:30", Form.lbl_ZeitDiesenMonat.Text)
                 Assert.True(Grid.Columns("Bis").Width >= TextRenderer.MeasureText(CStr(Grid.Rows(0).Cells("Bis").FormattedValue), Grid.DefaultCellStyle.Font).Width)
                 ' A row holds a whole line of its font inside the cell's border and text margins.
                 Assert.True(Grid.Rows(0).Height - 4 >= Grid.DefaultCellStyle.Font.Height)
                 Form.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub WorkingTimeOverviewFiltersByEmployeeAndYearWithTotal()
        Dim Employee As New Kunde(True)
        Employee.Nachname = "Zeit"
        Employee.Vorname = "Tom"
        ' AlsMitarbeiter = 1 puts the guest in the employee list as "Zeit, Tom".
        Employee.AlsMitarbeiter = 1
        Employee.Save()
        For Each Day In {#12/1/2025#, #12/2/2025#, #12/3/2024#}
            ' Each entry runs from 08:00 to 09:30, so it counts 1.5 hours.
            SendSQL("insert into Zeiterfassung (Zeiterfassung_Mitarbeiter_ID,Zeiterfassung_AngelegtAm,Zeiterfassung_DatetimeFrom,Zeiterfassung_DatetimeTo) values (" & Employee.Kunden_ID & ",'" & Day & "','" & Day.AddHours(8) & "','" & Day.AddHours(9.5) & "')")
        Next
        OnUi(Sub()
                 Dim Form As New frm_ZeiterfassungUebersicht
                 Form.Show()
                 Form.com_Monat.SelectedItem = "Dezember"
                 Form.com_Mitarbeiter.SelectedItem = "Zeit, Tom"
                 ' Year 2025 keeps the two entries from December 2025, 3:00 in total; an empty
                 ' year adds the one from 2024, giving 4:30.
                 Form.com_Jahr.SelectedItem = "2025"
                 Assert.Equal(2, Form.grid_Zeiterfassung.Rows.Count)
                 Assert.StartsWith("03:00", Form.lbl_ZeitDiesenMonat.Text)
                 Form.com_Jahr.SelectedItem = ""
                 Assert.Equal(3, Form.grid_Zeiterfassung.Rows.Count)
                 Assert.StartsWith("04:30", Form.lbl_ZeitDiesenMonat.Text)
                 Assert.True(Form.grid_Zeiterfassung.Columns("Bis").Width >= TextRenderer.MeasureText(CStr(Form.grid_Zeiterfassung.Rows(0).Cells("Bis").FormattedValue), Form.grid_Zeiterfassung.DefaultCellStyle.Font).Width)
                 Assert.True(Form.grid_Zeiterfassung.Rows(0).Height - 4 >= Form.grid_Zeiterfassung.DefaultCellStyle.Font.Height)
                 Form.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub FloorPlanShowsTheBookedSeatsTheGuestAndTheGuestsWithoutPlace()
        ' Five guests at table 3 show as "5 / 6", so the table has six seats.
        Book(#12/5/2031 8:00:00 PM#, 5, "3", "Tooltip-Gast")
        Book(#12/5/2031 8:00:00 PM#, 2, "", "Ohne-Platz-Gast")
        OnUi(Sub()
                 Main.pick_Temin.Value = #12/5/2031 8:00:00 PM#
                 ' TischeUpdate redraws the tables for the given time, which fills the tooltip,
                 ' the seat text and the totals label.
                 Main.TischeUpdate(#12/5/2031 8:00:00 PM#, True)
                 Dim Table = Main.tab_Räume.TabPages(0).Controls("Tisch3")
                 Assert.Contains("20:00 Tooltip-Gast", Main.ToolTip.GetToolTip(Table))
                 Assert.Contains(Table.Controls.Cast(Of Control), Function(C) C.Text = "5 / 6")
                 ' The info text under the seat bar has room for a line.
                 Assert.True(Table.Controls("InfoButton" & Table.Tag).Height >= 20)
                 Assert.Contains("2 ohne Platz", Main.lbl_ReservierungenGesamtPersonen.Text)
                 ' Free seats are counted over all rooms; only the 5 seated guests are reserved,
                 ' while the 2 without a table show as "ohne Platz".
                 Dim Seats = Main.tab_Räume.TabPages.Cast(Of TabPage).Sum(Function(T) New Raum(CLng(T.Tag)).Raum_MaxPersonen)
                 Assert.StartsWith((Seats - 5) & " Plätze frei von " & Seats & " (5 reserviert", Main.lbl_ReservierungenGesamtPersonen.Text)
                 ' A long info text gets a smaller font, so that it fits its table.
                 Assert.True(AutoFontSize(120, 10, New String("W"c, 40), FontStyle.Regular, "Arial", 7, 12).Size < 10)
             End Sub)
        ' More guests than the room has seats mark the room overbooked.
        Book(#12/6/2031 8:00:00 PM#, 20, "1", "Gesellschaft")
        OnUi(Sub()
                 Main.pick_Temin.Value = #12/6/2031 8:00:00 PM#
                 Main.TischeUpdate(#12/6/2031 8:00:00 PM#, True)
                 ' Twenty guests in Gastraum are more than its seats, so the hint names the room
                 ' as overbooked.
                 Assert.Equal("Raum Gastraum überbucht !", Main.lbl_Hinweis.Text)
                 ' Jetzt goes to today at 16:00, whichever day the calendar had selected.
                 Main.cal_Month.SelectDate(#12/6/2031#)
                 Main.cmd_Heute.PerformClick()
             End Sub)
        ' The wait gives the main window's timers time to run before checking that
        ' tim_RefreshTische has stopped and the picker holds today 16:00.
        Threading.Thread.Sleep(1500)
        OnUi(Sub()
                 Assert.False(Main.tim_RefreshTische.Enabled)
                 Assert.Equal(Today.AddHours(16), Main.pick_Temin.Value)
             End Sub)
    End Sub

    <Fact>
    Public Sub ClickOnTheRoomOfABookingInAnotherRoomShowsThatRoom()
        Dim Table As String = ""
        OnUi(Sub()
                 Answer("Terrasse")
                 Main.mnu_NeuerRaum.PerformClick()
                 Main.tab_Räume.SelectedTab = Main.tab_Räume.TabPages.Cast(Of TabPage).Single(Function(T) T.Text = "Terrasse")
                 Answer("T1")
                 Main.mnu_NeuerTisch.PerformClick()
                 ' The new table's Tag is its ID, used as the table list of the booking
                 ' "Draussen".
                 Table = Main.tab_Räume.SelectedTab.Controls.Cast(Of Control).Single(Function(C) C.Name.StartsWith("Tisch")).Tag
                 ' The first room is selected again, so the click on the booking has to switch to
                 ' Terrasse.
                 Main.tab_Räume.SelectedIndex = 0
             End Sub)
        Book(#1/3/2035 7:00:00 PM#, 2, "1", "Drinnen")
        Book(#1/4/2035 7:00:00 PM#, 2, Table, "Draussen")
        OnUi(Sub()
                 Dim Grid = Main.grid_Termine
                 ' The list from 1/1/2035 has Drinnen first and Draussen second, so row 1 is the
                 ' booking in Terrasse.
                 Main.LoadTerminTabelle("", 0, 0, #1/1/2035#, 0, True, 0, False, False, True)
                 Assert.Equal("Draussen", Grid.Rows(1).Cells("Name").Value)
                 Dim Cell = Grid.GetCellDisplayRectangle(Grid.Columns("Raum").Index, 1, False)
                 ' OnMouseClick is protected, so it is invoked by reflection at a point 3 pixels
                 ' inside the Raum cell of row 1.
                 Dim Click = GetType(DataGridView).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                 Click.Invoke(Grid, {New MouseEventArgs(MouseButtons.Left, 1, Cell.X + 3, Cell.Y + 3, 0)})
             End Sub)
        OnUi(Sub()
                 Assert.Equal("Terrasse", Main.tab_Räume.SelectedTab.Text)
                 Answer("Yes")
                 ' Terrasse is deleted again, with its confirmation answered Yes, so later tests
                 ' do not see it.
                 Main.mnu_LöschenRaum.PerformClick()
             End Sub)
    End Sub
End Class
