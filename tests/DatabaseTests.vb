Imports Reservierungsplan

' Bookings, guests, sums and calls through the program's own classes against the SQL Server
' stand-in and the database script.
<Collection("Program")>
Public Class DatabaseTests
    Public Sub New()
        TestDatabase.Use()
    End Sub

    <Fact>
    Public Sub BookingIsSavedAndLoaded()
        Dim Saved = Book(#12/20/2030 7:30:00 PM#, 5, "1,2", "Müller")
        Dim Loaded As New Termin
        Loaded.LoadTerminWithID(Saved.Termin_ID)
        Assert.Equal(Saved.Termin_ID, Loaded.Termin_ID)
        Assert.Equal(#12/20/2030 7:30:00 PM#, Loaded.Termin_VonDatumUhrzeit)
        Assert.Equal("Müller", Loaded.Termin_FreierGastname)
        Assert.Equal(5L, Loaded.Termin_Anzahl_Personen)
        Assert.Equal("1,2", Loaded.Termin_Tischcollection)
    End Sub

    <Fact>
    Public Sub GuestIsSavedAndFoundByPhone()
        Dim Guest As New Kunde(True)
        Guest.Nachname = "O'Brien"
        Guest.Vorname = "Anna"
        Guest.Telefon = "0301234567"
        Guest.Save()
        Dim Loaded As New Kunde
        Loaded.LoadKundeWithID(Guest.Kunden_ID)
        Assert.Equal("O'Brien, Anna", Loaded.Name)
        Dim ByPhone As New Kunde
        ByPhone.LoadKundeWithCallNumber("01234567")
        Assert.Equal(Guest.Kunden_ID, ByPhone.Kunden_ID)
    End Sub

    <Fact>
    Public Sub RoomAndTableSumsCountBookingsInTheWindowOrDay()
        Book(#3/10/2031 6:00:00 PM#, 3, "3")
        Dim Room As New Raum(1)
        Dim Table As New Tische(3)
        ' Window of 120 minutes before the start: 17:00 sees the booking, 15:00 does not.
        Assert.Equal(Room.Raum_MaxPersonen - 3, Room(#3/10/2031 5:00:00 PM#, 120))
        Assert.Equal(Room.Raum_MaxPersonen, Room(#3/10/2031 3:00:00 PM#, 120))
        Assert.Equal(3L, Table.GetPersonenVomTisch(#3/10/2031 5:00:00 PM#, 0, 120, 1, 3))
        ' A second read counts the same guests, not twice as many.
        Assert.Equal(3L, Table.GetPersonenVomTisch(#3/10/2031 5:00:00 PM#, 0, 120, 1, 3))
        Assert.Equal(0L, New Tische(1).GetPersonenVomTisch(#3/10/2031 5:00:00 PM#, 0, 120, 1, 1))
        ' Without a window the whole day counts.
        Assert.Equal(Room.Raum_MaxPersonen - 3, Room(#3/10/2031 9:00:00 AM#, 0))
    End Sub

    <Fact>
    Public Sub BookingStartedWithoutDateHasNoDateButTheStandardDuration()
        Dim Draft As New Termin(True, Nothing)
        Dim Row = ReceiveSQL("select Termin_VonDatumUhrzeit,Termin_Dauer from Termine where Termin_ID=" & Draft.Termin_ID)
        Dim Start = Row.Fields("Termin_VonDatumUhrzeit").Value
        Dim Duration = Row.Fields("Termin_Dauer").Value
        Row.Close()
        SendSQL("delete from Termine where Termin_ID=" & Draft.Termin_ID)
        Assert.True(IsDBNull(Start))
        Assert.Equal(TerminStandardDauerMin, CLng(Duration))
    End Sub

    <Fact>
    Public Sub SeatsOfATableListAndMinutesAsTime()
        ' Table lists come with a trailing comma or empty, as the other helpers take them.
        Assert.Equal(New Tische(1).Tisch_MaxPersonen + New Tische(2).Tisch_MaxPersonen, GetTischMaxPersonenFromCollection("1,2,"))
        Assert.Equal(0L, GetTischMaxPersonenFromCollection(""))
        Assert.Equal("01:30", MinutesToTime(90.5))
    End Sub

    <Fact>
    Public Sub FailedStatementsReportTheirError()
        Assert.NotEqual("", CStr(SendSQL("insert into KeineTabelle (x) values (1)")))
        Assert.Equal("", CStr(SendSQL("update Anlass set Anlass_text=Anlass_text where Anlass_ID=0")))
        ' A query that keeps failing goes back to its caller instead of ending the program.
        Assert.ThrowsAny(Of Exception)(Function() ReceiveSQL("select * from KeineTabelle"))
    End Sub

    <Fact>
    Public Sub BookingWithoutTableCountsAsOhnePlatz()
        Book(#4/2/2031 12:00:00 PM#, 7, "")
        Assert.Equal(7L, New Raum(1).Raum_PersonenGesamtOhnePlatzSum(#4/2/2031 11:00:00 AM#, 120))
    End Sub
End Class
