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
        ' No DataSource: the program asks for the server as at its first start.
        IO.File.WriteAllLines(Ini, {"[Reservierungsplan]", "DatabaseName=" & DatabaseName,
            "DatabasePassword=test", "TerminalID=1", "StartCallMonitor=False", "CheckUpdate=False", "FensterMax=False",
            "URLUpdatePath=http://127.0.0.1:8000/Version.txt"})
        Dim Ready As New Threading.ManualResetEvent(False)
        Dim Ui As New Threading.Thread(Sub()
                                           Dim Form = Global.Reservierungsplan.My.MyProject.Forms.frm_Main
                                           AddHandler Form.Shown, Sub() Ready.Set()
                                           Main = Form
                                           ChooseServer()
                                           Application.Run(Form)
                                       End Sub)
        Ui.SetApartmentState(Threading.ApartmentState.STA)
        Ui.IsBackground = True
        Ui.Start()
        Ready.WaitOne(120000)
        Return Main
    End Function

    ''' <summary>Picks the test's server in the first start's server choice once the scan lists it.</summary>
    Private Sub ChooseServer()
        Dim Poll As New Timer With {.Interval = 200}
        AddHandler Poll.Tick, Sub()
                                  Dim Browser = Application.OpenForms.OfType(Of frm_Computerbrowser).FirstOrDefault()
                                  If Browser Is Nothing OrElse Browser.ListBox1.Items.Count = 0 Then Return
                                  Poll.Stop()
                                  Browser.ListBox1.SelectedItem = DataSource
                                  Browser.cmd_OK.PerformClick()
                              End Sub
        Poll.Start()
    End Sub

    ''' <summary>
    ''' Answers the next modal dialogs on the UI thread, one answer each: the text for an input
    ''' box (confirmed with its OK button), or the caption of the button to press. Returns the
    ''' answers still waiting for their dialog.
    ''' </summary>
    Public Function Answer(ParamArray Answers As String()) As Queue(Of String)
        Dim Pending As New Queue(Of String)(Answers)
        Dim Poll As New Timer With {.Interval = 200}
        AddHandler Poll.Tick, Sub()
                                  Dim Dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Modal AndAlso F.Visible)
                                  If Dialog Is Nothing Then Return
                                  Dim Reply = Pending.Dequeue()
                                  Dim Controls = AllControls(Dialog)
                                  Dim Box = Controls.OfType(Of TextBox).FirstOrDefault()
                                  If Box IsNot Nothing Then
                                      Box.Text = Reply
                                      Reply = "OK"
                                  End If
                                  Controls.OfType(Of Button).First(Function(B) B.Text = Reply).PerformClick()
                                  If Pending.Count = 0 Then Poll.Stop()
                              End Sub
        Poll.Start()
        Return Pending
    End Function

    Private Function AllControls(Parent As Control) As List(Of Control)
        Dim Found As New List(Of Control)
        For Each Child As Control In Parent.Controls
            Found.Add(Child)
            Found.AddRange(AllControls(Child))
        Next
        Return Found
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
