Imports Reservierungsplan

' The Fritz!Box call monitor lines and the last call that a new booking takes its phone number from.
<Collection("Program")>
Public Class CallMonitorTests
    <Fact>
    Public Sub LinesOtherThanRingAreNotStored()
        ' The target number is cleared first, and CALL, DISCONNECT and free-text lines all give
        ' back an empty string.
        TargetCallingNumber = ""
        Assert.Equal("", SaveCallMonitorLine("15.12.26 16:00:00;CALL;1;0;0301234;0309876;SIP0;"))
        Assert.Equal("", SaveCallMonitorLine("15.12.26 16:00:00;DISCONNECT;0;0;"))
        Assert.Equal("", SaveCallMonitorLine("kein Anruf"))
    End Sub

    <Fact>
    Public Sub OnlyCallsToTheTargetNumberAreStored()
        TestDatabase.Use()
        TargetCallingNumber = "0309999"
        Try
            Assert.Equal("", SaveCallMonitorLine("15.12.26 16:00:00;RING;0;0301111;0308888;SIP0;"))
            ' The caller (fourth field) is returned only when the called number (fifth field)
            ' equals TargetCallingNumber; a RING to 0308888 gives "".
            Assert.Equal("0302222", SaveCallMonitorLine("15.12.26 16:00:00;RING;0;0302222;0309999;SIP0;"))
        Finally
            ' TargetCallingNumber is shared, so it is reset even after a failed assert, or it
            ' would filter the calls of later tests.
            TargetCallingNumber = ""
        End Try
    End Sub

    <Fact>
    Public Sub LastCallSkipsCallsAlreadyTakenUnlessForced()
        TestDatabase.Use()
        ' The waits of over a second keep Since after earlier calls and the two RING lines apart,
        ' even when times are held to the second.
        Threading.Thread.Sleep(1100)
        Dim Since = Now
        SaveCallMonitorLine("15.12.26 16:00:00;RING;0;0401;0309876;SIP0;")
        Threading.Thread.Sleep(1100)
        SaveCallMonitorLine("15.12.26 16:00:01;RING;0;0402;0309876;SIP0;")
        ' GetLastCall gives the newest call after Since not yet taken and marks it taken, so
        ' repeated calls walk back until "" and True returns the newest again.
        Assert.Equal("0402", GetLastCall(Since))
        Assert.Equal("0401", GetLastCall(Since))
        Assert.Equal("", GetLastCall(Since))
        Assert.Equal("0402", GetLastCall(Since, True))
    End Sub
End Class
