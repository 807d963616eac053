Imports Reservierungsplan

' Starts the program's main window once, on its own thread with its own message loop, against
' the test database, as the program starts: INI settings, frm_Main_Load, rooms and tables.
Public Module TestProgram
    Public Main As frm_Main

    Public Function Start() As frm_Main
        If Main IsNot Nothing Then Return Main
        TestDatabase.Use()
        SendSQL("insert into Terminal (Terminal_GUID,Terminal_Name) values ('test','Test')")
        Dim Ini = IO.Path.Combine(GetAppPath(), "Reservierungsplan.ini")
        IO.File.WriteAllLines(Ini, {"[Reservierungsplan]", "DataSource=" & DataSource, "DatabaseName=" & DatabaseName,
            "DatabasePassword=test", "TerminalID=1", "StartCallMonitor=False", "CheckUpdate=False", "FensterMax=False",
            "URLUpdatePath=http://127.0.0.1:8000/Version.txt"})
        Dim Ready As New Threading.ManualResetEvent(False)
        Dim Ui As New Threading.Thread(Sub()
                                           Dim Form = Global.Reservierungsplan.My.MyProject.Forms.frm_Main
                                           AddHandler Form.Shown, Sub() Ready.Set()
                                           Main = Form
                                           Application.Run(Form)
                                       End Sub)
        Ui.SetApartmentState(Threading.ApartmentState.STA)
        Ui.IsBackground = True
        Ui.Start()
        Ready.WaitOne(120000)
        Return Main
    End Function

    ''' <summary>Runs the action on the program's UI thread.</summary>
    Public Sub OnUi(Action As Action)
        Main.Invoke(Action)
    End Sub
End Module

' Closes the web server window after the last test, which ends the web server's thread, and
' ends the message loop, so that the test run can end.
<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

Public Class ProgramFixture
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        If TestProgram.Main Is Nothing Then Return
        OnUi(Sub()
                 For Each Server In Application.OpenForms.OfType(Of frm_Webserver).ToArray()
                     Server.Close()
                 Next
                 Application.ExitThread()
             End Sub)
    End Sub
End Class
