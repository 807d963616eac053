Imports Reservierungsplan

' Changing and cancelling bookings, guests linked by their #ID, the guest list, the booking
' list's CSV export and the administrator's password, run on the started program.
<Collection("Program")>
Public Class BookingAndGuestTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so TestProgram.Start runs before every test, and
    ''' it runs tests of the "Program" collection one at a time, so no two of them drive Main at
    ''' once.
    ''' </summary>
    Public Sub New()
        TestProgram.Start()
    End Sub

    ''' <summary>
    ''' Shows an frm_NeuerTermin for an existing booking, with Termin_Neu False, the booking's
    ''' Termin_ID, Main as opener and employee 1, and returns it so callers can fill its controls
    ''' inside OnUi.
    ''' </summary>
    Private Shared Function EditForm(Booking As Termin) As frm_NeuerTermin
        Dim Form As New frm_NeuerTermin With {.Termin_Neu = False, .FormOpener = Main, .Termin_ID = Booking.Termin_ID, .Mitarbeiter_ID = 1}
        Form.Show()
        Return Form
    End Function

    <Fact>
    Public Sub ChangedBookingIsSaved()
        Dim Booking = Book(#10/1/2031 7:00:00 PM#, 2, "1", "Fischer")
        OnUi(Sub()
                 Dim Form = EditForm(Booking)
                 Form.com_Anzahl.Text = "6"
                 Form.txt_Bemerkung.Text = "Fensterplatz"
                 Form.cmd_Speichern.PerformClick()
             End Sub)
        ' A fresh Termin is loaded by the booking's ID, so the assertions see what was stored
        ' rather than the form's controls; the free guest name must survive although only the
        ' count and remark changed.
        Dim Changed As New Termin
        Changed.LoadTerminWithID(Booking.Termin_ID)
        Assert.Equal(6L, Changed.Termin_Anzahl_Personen)
        Assert.Equal("Fensterplatz", Changed.Termin_Bemerkung)
        Assert.Equal("Fischer", Changed.Termin_FreierGastname)
    End Sub

    <Fact>
    Public Sub CancelledBookingIsDeleted()
        Dim Booking = Book(#10/2/2031 7:00:00 PM#, 2, "1", "Storno")
        OnUi(Sub() EditForm(Booking).cmd_Storno.PerformClick())
        Dim Cancelled As New Termin
        Cancelled.LoadTerminWithID(Booking.Termin_ID)
        ' A Termin_ID of 0 after loading is how these tests detect a missing row; the guest tests
        ' check Kunden_ID the same way.
        Assert.Equal(0L, Cancelled.Termin_ID)
    End Sub

    <Fact>
    Public Sub GuestPickedWithItsIdIsLinkedToTheBooking()
        Dim Guest As New Kunde(True)
        Guest.Nachname = "Hoffmann"
        Guest.Vorname = "Jan"
        Guest.Save()
        Dim Id As Long
        OnUi(Sub()
                 Dim Form As New frm_NeuerTermin With {.Termin_Neu = True, .FormOpener = Main, .StandardDatum = #10/3/2031 7:00:00 PM#, .Mitarbeiter_ID = 1}
                 Form.Show()
                 Form.txt_BlendDate.Visible = False
                 Form.com_Anzahl.Text = "2"
                 ' The guest's ID stands between two # signs at the end of the text, and the
                 ' booking must take Kunde_ID from it and keep no free guest name. For ID 42 the
                 ' text reads "Hoffmann, Jan 12345 Berlin #42#".
                 Form.txt_Gastname.Text = "Hoffmann, Jan 12345 Berlin #" & Guest.Kunden_ID & "#"
                 ' Termin_ID is taken before saving, so a new booking must already hold its ID
                 ' while the form is open; that ID finds the saved row afterwards.
                 Id = Form.Termin_ID
                 Form.cmd_Speichern.PerformClick()
             End Sub)
        Dim Saved As New Termin
        Saved.LoadTerminWithID(Id)
        Assert.Equal(Guest.Kunden_ID, Saved.Termin_Kunde_ID)
        Assert.Equal("", Saved.Termin_FreierGastname)
    End Sub

    <Fact>
    Public Sub GuestDeletedFromTheGuestListIsGone()
        Dim Guest As New Kunde(True)
        Guest.Nachname = "Zuletzt"
        Guest.Save()
        OnUi(Sub()
                 Dim List As New frm_KundeSuche
                 List.Show()
                 ' Exactly one row is expected, so the search must find only the guest just saved,
                 ' and cmd_Löschen must drop that row from the grid as well as from the database.
                 List.KundenTabelle("Zuletzt")
                 Assert.Equal(1, List.grid_Kunde.Rows.Count)
                 List.cmd_Löschen.PerformClick()
                 Assert.Equal(0, List.grid_Kunde.Rows.Count)
                 List.Close()
             End Sub)
        Dim Deleted As New Kunde
        Deleted.LoadKundeWithID(Guest.Kunden_ID)
        Assert.Equal(0L, Deleted.Kunden_ID)
    End Sub

    <Fact>
    Public Sub GuestTakenOverFromTheSearchListOpensForEditing()
        Dim Guest As New Kunde(True)
        Guest.Nachname = "Übernahme"
        Guest.Save()
        Dim Opened As String = ""
        ' A Windows Forms timer ticks through the message loop, so its handler can act on windows
        ' opened by the click below before that click returns.
        Dim Poll As New Timer With {.Interval = 200}
        AddHandler Poll.Tick, Sub()
                                  ' Each tick takes the first visible window of each kind, and a
                                  ' visible search list is handled first, so the edit window is
                                  ' read only once no list is visible.
                                  Dim List = Application.OpenForms.OfType(Of frm_KundeSuche).FirstOrDefault(Function(F) F.Visible)
                                  Dim Edit = Application.OpenForms.OfType(Of frm_Kunden).FirstOrDefault(Function(F) F.Visible)
                                  If List IsNot Nothing Then
                                      List.KundenTabelle("Übernahme")
                                      List.cmd_Übernehmen.PerformClick()
                                  ElseIf Edit IsNot Nothing Then
                                      Poll.Stop()
                                      Opened = Edit.txt_Nachname.Text
                                      Edit.Close()
                                  End If
                              End Sub
        OnUi(Sub()
                 Poll.Start()
                 Main.cmd_Adresse_Suchen.PerformClick()
                 Poll.Stop()
             End Sub)
        ' The guest is deleted before the assertion, so it is removed even when the assertion
        ' fails.
        SendSQL("Delete from Kunden where Kunde_ID=" & Guest.Kunden_ID)
        Assert.Equal("Übernahme", Opened)
    End Sub

    <Fact>
    Public Sub EmployeeTakenOverFromTheSearchListIsSavedAsEmployee()
        Dim Employee As New Kunde(True)
        Employee.Nachname = "Ober"
        Employee.AlsMitarbeiter = 1
        Employee.KundeIstAdministrator = 1
        Employee.Kennwort = "ober1"
        Employee.Save()
        Dim Poll As New Timer With {.Interval = 200}
        AddHandler Poll.Tick, Sub()
                                  Dim Password = Application.OpenForms.OfType(Of frm_Kennwort).FirstOrDefault(Function(F) F.Visible)
                                  Dim List = Application.OpenForms.OfType(Of frm_KundeSuche).FirstOrDefault(Function(F) F.Visible)
                                  Dim Edit = Application.OpenForms.OfType(Of frm_Kunden).FirstOrDefault(Function(F) F.Visible)
                                  ' The password window is checked first, then the list, then the
                                  ' edit window; "admin" is the password the administrator test
                                  ' expects to be accepted.
                                  If Password IsNot Nothing Then
                                      Password.txt_Kennwort.Text = "admin"
                                      Password.cmd_OK.PerformClick()
                                  ElseIf List IsNot Nothing Then
                                      List.KundenTabelle("Ober")
                                      List.cmd_Übernehmen.PerformClick()
                                  ElseIf Edit IsNot Nothing Then
                                      Poll.Stop()
                                      ' The edit window is confirmed without changes, so the flags
                                      ' and password asserted below must come through that save
                                      ' unchanged.
                                      Edit.cmd_OK.PerformClick()
                                      Edit.Close()
                                  End If
                              End Sub
        OnUi(Sub()
                 Poll.Start()
                 Main.MitarbeiterSuchenToolStripMenuItem.PerformClick()
                 Poll.Stop()
             End Sub)
        Dim Saved As New Kunde
        Saved.LoadKundeWithID(Employee.Kunden_ID)
        SendSQL("Delete from Kunden where Kunde_ID=" & Employee.Kunden_ID)
        Assert.Equal(1, Saved.AlsMitarbeiter)
        Assert.Equal(1, Saved.KundeIstAdministrator)
        Assert.Equal("ober1", Saved.Kennwort)
    End Sub

    <Fact>
    Public Sub BookingListIsExportedAsCsv()
        Book(#10/4/2031 7:00:00 PM#, 3, "2", "Export")
        ' Before lies one second back, so a file stamped within that second still matches; Single
        ' then needs exactly one matching CSV written since then.
        Dim Before = Now.AddSeconds(-1)
        OnUi(Sub()
                 ' The booking table is loaded for the day of the booking made above, and the test
                 ' then expects the menu click to write a file ending in Reservierungen.csv into
                 ' tmp.
                 Main.LoadTerminTabelle("", 0, 0, #10/4/2031#, 0, True, 0, True, False, False)
                 Main.ToolStripMenuItem1.PerformClick()
             End Sub)
        Dim Csv = New IO.DirectoryInfo(IO.Path.Combine(GetAppPath(), "tmp")).GetFiles("*Reservierungen.csv").Where(Function(F) F.LastWriteTime >= Before).Single()
        Dim Lines = IO.File.ReadAllLines(Csv.FullName)
        ' Only the shown columns are written, each under its own header.
        Dim Shown = Main.grid_Termine.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Visible).Select(Function(C) C.HeaderText)
        Assert.Equal(Shown, Lines(0).Split(";"c))
        ' The Name column is found through the header line, so the check holds wherever that
        ' column stands.
        Assert.Equal("Export", Lines(1).Split(";"c)(Array.IndexOf(Lines(0).Split(";"c), "Name")))
    End Sub

    <Fact>
    Public Sub GuestWindowsCloseTheirTwinsAndSearchDropsTheUnsavedGuest()
        Dim Draft As Long
        Dim Poll As New Timer With {.Interval = 200}
        AddHandler Poll.Tick, Sub()
                                  ' Every tick closes all visible modal windows, dismissing
                                  ' whatever dialogs the clicks below raise; ToArray copies the
                                  ' matches first, so closing a form cannot change the collection
                                  ' being looped over.
                                  For Each Dialog In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal AndAlso F.Visible).ToArray()
                                      Dialog.Close()
                                  Next
                              End Sub
        OnUi(Sub()
                 Poll.Start()
                 ' Suche from a new guest closes the open guest list and drops the unsaved guest.
                 Dim List As New frm_KundeSuche
                 List.Show()
                 Dim Edit As New frm_Kunden With {.Kunde_Neu = True}
                 Edit.Show()
                 ' Kunde_ID is read while the new guest is still unsaved; the end of the test
                 ' loads it to check that cmd_Suche dropped that guest.
                 Draft = Edit.Kunde_ID
                 Edit.cmd_Suche.PerformClick()
                 Assert.True(List.IsDisposed)
                 Edit.Close()
                 ' Neu in a guest list closes the open guest window first.
                 Dim Other As New frm_Kunden
                 Other.Show()
                 Dim List2 As New frm_KundeSuche
                 List2.Show()
                 List2.cmd_Neu.PerformClick()
                 Assert.True(Other.IsDisposed)
                 ' Übernehmen with nothing found takes nothing.
                 List2.KundenTabelle("Niemand-gefunden")
                 List2.cmd_Übernehmen.PerformClick()
                 ' DialogResult None shows the list did not close with a result when the search
                 ' found nothing.
                 Assert.Equal(DialogResult.None, List2.DialogResult)
                 List2.Close()
                 Poll.Stop()
             End Sub)
        Dim Dropped As New Kunde
        Dropped.LoadKundeWithID(Draft)
        Assert.Equal(0L, Dropped.Kunden_ID)
    End Sub

    <Fact>
    Public Sub OnlyTheAdministratorsPasswordOpensTheAdministration()
        TestDatabase.Use()
        ' The comparison is case-sensitive, and an empty password is refused too.
        Assert.True(IsKennwortAdminKennwort("admin"))
        Assert.False(IsKennwortAdminKennwort("ADMIN"))
        Assert.False(IsKennwortAdminKennwort("falsch"))
        Assert.False(IsKennwortAdminKennwort(""))
    End Sub

    <Fact>
    Public Sub NewEmployeeWithPasswordAndAdministratorFlagIsSaved()
        Dim Id As Long
        OnUi(Sub()
                 Dim Form As New frm_Kunden With {.Kunde_Neu = True, .AlsMitarbeiter = 1}
                 Form.Show()
                 Form.txt_Nachname.Text = "Koch"
                 Form.txt_Vorname.Text = "Lena"
                 Form.txt_Kennwort.Text = "lena1"
                 Form.ch_IstAdministrator.Checked = True
                 Form.cmd_OK.PerformClick()
                 Id = Form.Kunde_ID
                 Form.Close()
             End Sub)
        Dim Employee As New Kunde
        Employee.LoadKundeWithID(Id)
        Assert.Equal("Koch, Lena", Employee.Name)
        Assert.Equal(1, Employee.AlsMitarbeiter)
        Assert.Equal(1, Employee.KundeIstAdministrator)
        ' The new employee's own password must pass IsKennwortAdminKennwort because
        ' ch_IstAdministrator was checked before saving.
        Assert.True(IsKennwortAdminKennwort("lena1"))
    End Sub

    <Fact>
    Public Sub DeactivatedGuestShowsOnlyInTheDeactivatedList()
        Dim Guest As New Kunde(True)
        Guest.Nachname = "Ruhend"
        Guest.KundeDeaktiviert = 1
        Guest.Save()
        OnUi(Sub()
                 Dim List As New frm_KundeSuche
                 List.Show()
                 List.KundenTabelle("Ruhend")
                 ' A deactivated guest is missing from the normal search; after cmd_Deaktiviert,
                 ' the same search must list it.
                 Assert.Equal(0, List.grid_Kunde.Rows.Count)
                 List.cmd_Deaktiviert.PerformClick()
                 List.KundenTabelle("Ruhend")
                 Assert.Equal(1, List.grid_Kunde.Rows.Count)
                 List.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub RoomButtonBooksTheWholeRoom()
        Dim Id As Long
        OnUi(Sub()
                 Main.pick_Temin.Value = #11/5/2031 7:00:00 PM#
                 Answer("OK")
                 CType(Main.tab_Räume.TabPages(0).Controls("RaumKomplett1"), Button).PerformClick()
                 ' Single requires exactly one booking form to be open after the room button's
                 ' click, so a form left open elsewhere would fail this test.
                 Dim Form = Application.OpenForms.OfType(Of frm_NeuerTermin).Single()
                 Form.txt_BlendDate.Visible = False
                 Form.txt_Gastname.Text = "Firmenfeier"
                 Id = Form.Termin_ID
                 Form.cmd_Speichern.PerformClick()
             End Sub)
        Dim Saved As New Termin
        Saved.LoadTerminWithID(Id)
        ' The whole room is expected to give tables 1, 2 and 3 for 14 persons, a non-zero room
        ' reservation and the picker's date and time as the start.
        Assert.Equal("1,2,3", Saved.Termin_Tischcollection)
        Assert.Equal(14L, Saved.Termin_Anzahl_Personen)
        Assert.NotEqual(0L, Saved.Termin_Raumreservierung)
        Assert.Equal(#11/5/2031 7:00:00 PM#, Saved.Termin_VonDatumUhrzeit)
    End Sub
End Class
