Imports Reservierungsplan

' The Fritz!Box call monitor lines: only incoming calls (RING) to TargetCallingNumber are stored.
Public Class CallMonitorTests
    <Fact>
    Public Sub LinesOtherThanRingAreNotStored()
        TargetCallingNumber = ""
        Assert.Equal("", SaveCallMonitorLine("15.12.26 16:00:00;CALL;1;0;0301234;0309876;SIP0;"))
        Assert.Equal("", SaveCallMonitorLine("15.12.26 16:00:00;DISCONNECT;0;0;"))
        Assert.Equal("", SaveCallMonitorLine("kein Anruf"))
    End Sub
End Class
