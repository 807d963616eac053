Imports Reservierungsplan

' The web interface of the started program on port 9090: one request a job.
<Collection("Program")>
Public Class WebTests
    Public Sub New()
        TestProgram.Start()
    End Sub

    Private Shared Function Page(Query As String) As String
        Using Client As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            Return Client.DownloadString("http://127.0.0.1:9090/web/" & Query)
        End Using
    End Function

    <Fact>
    Public Sub PageShowsTheDayAllBookingsOrTheSearch()
        Book(#8/1/2031 7:00:00 PM#, 2, "1", "Vogel")
        Book(#8/2/2031 7:00:00 PM#, 2, "1", "Wolf")
        Dim Day = Page("index.htm?date=01.08.2031")
        Assert.Contains("Vogel", Day)
        Assert.DoesNotContain("Wolf", Day)
        Dim All = Page("index.htm?date=&Anzeigen=Alle")
        Assert.Contains("Vogel", All)
        Assert.Contains("Wolf", All)
        ' Ticking Alle sends it with an empty date, and the box comes back ticked.
        Assert.Contains("value=""Alle"" checked onclick=""if (this.checked) this.form.date.value = '';", All)
        Dim Search = Page("index.htm?Suche=Wolf")
        Assert.Contains("Wolf", Search)
        Assert.DoesNotContain("Vogel", Search)
    End Sub

    <Fact>
    Public Sub BookingSavedFromThePageTakesTheWholeRoom()
        Page("index.htm?date=03.08.2031&Name=Zimmer&Time=19:30&RaumID=1&RaumReserviert=1&AnlassID=1&Anzahl=2&Bemerkung=Web&LastCall=&Speichern=Speichern")
        Dim Found As DataSet = Nothing
        OnUi(Sub() Found = Main.LoadTerminTabelle("Zimmer", 0, 0, Date.MinValue, 0, False, 0, False, False, False))
        Dim Row = Found.Tables(0).Rows(0)
        Assert.Equal(#8/3/2031 7:30:00 PM#, CDate(Row("Reservierdatum")))
        Assert.Equal("1,2,3", CStr(Row("Termin_Tisch_ID_Collection")))
        Assert.Equal(14, CInt(Row("Anz")))
    End Sub

    <Fact>
    Public Sub BookingDeletedFromThePageIsGone()
        Dim Booking = Book(#8/4/2031 7:00:00 PM#, 2, "1", "Ziegler")
        Page("index.htm?date=04.08.2031&DEL_" & Booking.Termin_ID & "=X")
        Dim Deleted As New Termin
        Deleted.LoadTerminWithID(Booking.Termin_ID)
        Assert.Equal(0L, Deleted.Termin_ID)
    End Sub

    <Fact>
    Public Sub GanttPageDrawsTheDaysBookings()
        Book(#8/5/2031 6:00:00 PM#, 2, "2", "Gantt-Gast")
        Dim Gantt = Page("indexgantt.htm?date=05.08.2031")
        Assert.Contains("description: 'Gantt-Gast<br>2 Personen", Gantt)
        Assert.Contains("begin: createDate('18:00'), end: createDate('20:00')", Gantt)
    End Sub

    <Fact>
    Public Sub NewBookingRowOffersTheLastCallersNumber()
        SaveCallMonitorLine("15.12.26 16:00:00;RING;0;0309990001;0309876;SIP0;")
        Assert.Contains("name='LastCall' class='text' value='0309990001'", Page("index.htm?date=06.08.2031"))
    End Sub
End Class
