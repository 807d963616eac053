Imports Reservierungsplan

' The web interface of the started program on port 9090: one request a job.
<Collection("Program")>
Public Class WebTests
    ''' <summary>
    ''' Each test calls Start, but after the first call it returns the running window kept in Main,
    ''' so every test in the Program collection shares one program and one test database.
    ''' </summary>
    Public Sub New()
        TestProgram.Start()
    End Sub

    ''' <summary>
    ''' The reply is read as UTF-8, and each request gets its own client, which the Using block
    ''' disposes.
    ''' </summary>
    Private Shared Function Page(Query As String) As String
        Using Client As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            Return Client.DownloadString("http://127.0.0.1:9090/web/" & Query)
        End Using
    End Function

    <Fact>
    Public Sub PageShowsTheDayAllBookingsOrTheSearch()
        ' There are two bookings a day apart on the same table. The day page must show only Vogel,
        ' the Alle view both, and the search only Wolf.
        Book(#8/1/2031 7:00:00 PM#, 2, "1", "Vogel")
        Book(#8/2/2031 7:00:00 PM#, 2, "1", "Wolf")
        ' The apostrophe and angle bracket in this name test the escaping in the page's guest
        ' list.
        Dim Guest As New Kunde(True)
        Guest.Nachname = "O'Hara <b>"
        Guest.Save()
        Dim Day = Page("index.htm?date=01.08.2031")
        ' The customer is removed once the page is read, so it does not stay in the shared
        ' database for the other tests.
        SendSQL("Delete from Kunden where Kunde_ID=" & Guest.Kunden_ID)
        ' The guest list for the name field holds the names as text, quotes and marks escaped.
        Assert.Contains("<option value='O&#39;Hara &lt;b&gt;, ", Day)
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
        ' RaumReserviert=1 books all of room 1. %26 and %3D are an encoded & and =, which must
        ' survive the decoding of the form fields.
        Page("index.htm?date=03.08.2031&Name=Zimmer&Time=19:30&RaumID=1&RaumReserviert=1&AnlassID=1&Anzahl=2&Bemerkung=Wein%26Brot%3D2&LastCall=&Speichern=Speichern")
        Dim Found As DataSet = Nothing
        ' LoadTerminTabelle belongs to the main form, so it runs on the UI thread, searching by
        ' the guest name Zimmer.
        OnUi(Sub() Found = Main.LoadTerminTabelle("Zimmer", 0, 0, Date.MinValue, 0, False, 0, False, False, False))
        Dim Row = Found.Tables(0).Rows(0)
        Assert.Equal(#8/3/2031 7:30:00 PM#, CDate(Row("Reservierdatum")))
        Assert.Equal("1,2,3", CStr(Row("Termin_Tisch_ID_Collection")))
        Assert.Equal(14, CInt(Row("Anz")))
        ' An & or = typed into a field stays in it.
        Assert.Equal("Wein&Brot=2", CStr(Row("TBemerkung")))
    End Sub

    <Fact>
    Public Sub SecondWebServerThatCannotListenLogsTheError()
        Dim Second As frm_Webserver = Nothing
        OnUi(Sub()
                 Second = New frm_Webserver
                 Second.Show()
             End Sub)
        ' Nothing signals when the second server has tried to listen, so the test waits a second
        ' before reading the log.
        Threading.Thread.Sleep(1000)
        OnUi(Sub()
                 Dim Errors = Global.Reservierungsplan.My.MyProject.Forms.frm_Log.lis_LogJobError.Items.Cast(Of String)
                 Assert.Contains(Errors, Function(L) L.Contains("ERROR Init webserver failed") And L.Contains("Prefix already in use"))
                 Second.Close()
             End Sub)
        ' The first web server still answers.
        Assert.Contains("Reservierungen", Page("index.htm"))
    End Sub

    <Fact>
    Public Sub BookingDeletedFromThePageIsGone()
        Dim Booking = Book(#8/4/2031 7:00:00 PM#, 2, "1", "Ziegler")
        Page("index.htm?date=04.08.2031&DEL_" & Booking.Termin_ID & "=X")
        Dim Deleted As New Termin
        ' Loading a deleted ID leaves Termin_ID at 0.
        Deleted.LoadTerminWithID(Booking.Termin_ID)
        Assert.Equal(0L, Deleted.Termin_ID)
    End Sub

    <Fact>
    Public Sub GanttPageDrawsTheDaysBookings()
        ' Book always sets a duration of 120 minutes, so a start at 18:00 must give a bar ending
        ' at 20:00.
        Book(#8/5/2031 6:00:00 PM#, 2, "2", "Gantt-Gast")
        Dim Gantt = Page("indexgantt.htm?date=05.08.2031")
        Assert.Contains("description: 'Gantt-Gast<br>2 Personen", Gantt)
        Assert.Contains("begin: createDate('18:00'), end: createDate('20:00')", Gantt)
    End Sub

    <Fact>
    Public Sub NewBookingRowOffersTheLastCallersNumber()
        ' This RING line stores the caller's number 0309990001, which the new booking row then
        ' offers as LastCall.
        SaveCallMonitorLine("15.12.26 16:00:00;RING;0;0309990001;0309876;SIP0;")
        Assert.Contains("name='LastCall' class='text' value='0309990001'", Page("index.htm?date=06.08.2031"))
    End Sub
End Class
