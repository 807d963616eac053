Imports Reservierungsplan

' Points the program's connection settings at a new database on the SQL Server stand-in and
' lets the program's own UpdateDatabase apply the script from src/SQLUpdates.
Public Module TestDatabase
    Private Ready As Boolean

    Public Sub Use()
        If Ready Then Return
        DatabaseName = "Test" & Now.Ticks
        DataSource = "127.0.0.1\SQLEXPRESS"
        ConnectStringADO = "Provider=SQLNCLI10;Data Source=" & DataSource & ";Initial Catalog=" & DatabaseName & ";User Id=sa;Password=test;"
        DatabaseSQLConnect = "Server=" & DataSource & ";uid=sa;pwd=test;database=" & DatabaseName
        Dim Scripts = IO.Path.Combine(GetAppPath(), "SQLUpdates")
        IO.Directory.CreateDirectory(Scripts)
        For Each Script In IO.Directory.GetFiles(IO.Path.Combine(GetAppPath(), "..", "..", "src", "SQLUpdates"), "*.sql")
            IO.File.Copy(Script, IO.Path.Combine(Scripts, IO.Path.GetFileName(Script)), True)
        Next
        UpdateDatabase()
        mySettings = New Settings
        VorschauInTagen = "60"
        Ready = True
    End Sub

    ''' <summary>A saved booking on the given tables, as the booking form saves one.</summary>
    Public Function Book(Start As Date, Persons As Long, Tables As String, Optional Guest As String = "Gast") As Termin
        Dim Booking As New Termin(True, Start)
        Booking.Termin_VonDatumUhrzeit = Start
        Booking.Termin_Dauer = 120
        Booking.Termin_Anzahl_Personen = Persons
        Booking.Termin_FreierGastname = Guest
        Booking.Termin_Anlass_ID = 1
        Booking.Termin_Tischcollection = Tables
        Booking.Save()
        Return Booking
    End Function
End Module
