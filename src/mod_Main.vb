Imports ADODB

Module mod_Main

    Public Const ProgramVersion As String = "V1.9"

    ''' <summary>
    ''' Connection string that SendSQL and ReceiveSQL hand to ADO for each new connection or
    ''' recordset they open.
    ''' </summary>
    Public ConnectStringADO As String
    ''' <summary>
    ''' SqlClient connection string used by backup, restore and the update scripts. DatabaseRestore
    ''' swaps its "=" &amp; DatabaseName text for "=Master" on a first restore.
    ''' </summary>
    Public DatabaseSQLConnect As String
    ''' <summary>
    ''' Placed directly into the BACKUP and RESTORE statements. A first restore also builds the
    ''' logical file names DatabaseName_Data and DatabaseName_Log from it.
    ''' </summary>
    Public DatabaseName As String
    Public DataSource As String
    Public DatabasePassword As String
    Public FritzHost As String
    Public FritzPort As String
    Public MaxGästezahl As Long = 500
    Public TerminStandardDauerMin As Long = 120
    Public IsClientInstall As Boolean = False
    Public TimeFromLastCallToMakeTermin As Long
    Public TargetCallingNumber As String
    Public StartWebserver As Boolean
    Public StartCallMonitor As Boolean
    Public FensterMax As Boolean
    Public WebserverAccessUrl As String
    Public StandardGästezahl As Long
    ''' <summary>
    ''' Folder that receives finished backups. DatabaseBackup prunes it by creation time while it
    ''' holds more than 60 files.
    ''' </summary>
    Public DatabaseBackupPath As String
    Public LastTermineChangeDate As String
    Public TerminTransparent As Double
    Public CheckUpdate As Boolean
    Public VorschauInTagen As String
    Public URLUpdatePath As String
    Public TermineProRaumInTabelle As String
    Public TermineKleineTabelle As String
    Public AutoBackupTime As String
    Public mLastBackup As Date
    Public LoadTerminTabelle_Block As Boolean
    Public mySettings As Settings
    Public StartInit As Boolean
    Public Terminal_Name As String
    Public Terminal_ID As Long = 0
    Public Mitarbeiter_ID As Long = 1
    Public ReservierungsZeitfenster As Long
    Public KeineRaumberechnungSumme As Long = 0
    ''' <summary>
    ''' One shared FileSystemObject, used for checking, moving, creating and deleting files and
    ''' folders. IsFileOpen declares its own local fs, which hides this one inside that function.
    ''' </summary>
    Public fs As Scripting.FileSystemObject = New Scripting.FileSystemObject

    ''' <summary>
    ''' A single generator shared by both colour functions, so colours drawn in quick succession
    ''' come from one sequence instead of new time-seeded generators that could repeat values.
    ''' </summary>
    Private m_Rnd As New Random()


    ''' <summary>
    ''' mTarget is the INI section and Setting the key. The file is Reservierungsplan.ini in the
    ''' application folder, the same file GetINISetting reads.
    ''' </summary>
    Public Sub SaveINISetting(mTarget As String, Setting As String, mValue As String)

        WritePrivateProfileString(mTarget, Setting, mValue, My.Application.Info.DirectoryPath & "\Reservierungsplan.ini")
    End Sub

    ''' <summary>
    ''' Reads one INI value through a 1024-character buffer, so the value can hold at most 1023
    ''' characters. A missing key gives DefaultString, which is empty.
    ''' </summary>
    Public Function GetINISetting(mTarget As String, Setting As String) As String

        Dim sBuffer As String = New String(" ", 1024) ' allocate space
        Dim SizeOfReturnedString As Integer = 0
        Dim Length As Integer
        Dim ErgebnisString As String = ""

        Dim DefaultString As String = ""

        Length = Len(sBuffer)

        SizeOfReturnedString = GetPrivateProfileString(mTarget, Setting, DefaultString, sBuffer, Length, My.Application.Info.DirectoryPath & "\Reservierungsplan.ini")

        ' The API ends the value with a null character, and everything from there on is dropped.
        ' For example, the value abc fills the buffer as abc, a null, then spaces; InStr returns
        ' 4, so Mid keeps 3 characters.
        ErgebnisString = Mid(sBuffer, 1, InStr(1, sBuffer, vbNullChar) - 1)
        Return ErgebnisString
    End Function

    ''' <summary>
    ''' Turns a database NULL into an empty string. Any other value is converted to String by the
    ''' implicit conversion in the assignment.
    ''' </summary>
    Public Function mNull(mString As Object) As String
        If IsDBNull(mString) = True Then
            mNull = ""
        Else
            mNull = mString
        End If
    End Function

    ''' <summary>
    ''' Checks today (I = 0) and up to seven days ahead, and returns the first day whose Weekday is
    ''' 6. With Sunday counted as day 1, that value is a Friday. The result keeps the current time
    ''' of day because it is built from Now.
    ''' </summary>
    Public Function SucheNächstesWE() As Date

        Dim I As Double
        I = 0

        Do

            ' 6= Samstag
            If Weekday(DateAdd(DateInterval.Day, I, Now), FirstDayOfWeek.Sunday) = 6 Then
                ' Because eight days are checked, the wanted weekday always turns up before the
                ' loop ends.
                SucheNächstesWE = DateAdd(DateInterval.Day, I, Now)
                Exit Do
            End If

            I = I + 1

        Loop While I <= 7

    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows, on a new ADO connection that is opened and closed for
    ''' each call. Because of On Error Resume Next, a failure in Open skips on through Execute and
    ''' Close, and Err then holds the last error raised.
    ''' </summary>
    Public Function SendSQL(msql As String)

        Dim mMessage As String

        ' The wait cursor is reset at the end of the function. No statement can leave early in
        ' between, because every error is resumed.
        Cursor.Current = Cursors.WaitCursor

        On Error Resume Next

        ' Lets the form repaint before the blocking database call.
        System.Windows.Forms.Application.DoEvents()

        Dim Connection As New ADODB.Connection
        Connection.ConnectionString = ConnectStringADO
        Connection.Open()
        Connection.Execute(msql)
        Connection.Close()
        Connection = Nothing

        ' Returns "" on success and the error's text on failure, so callers can tell the two apart.
        SendSQL = Err.Description
        ' Each statement is logged with its full text. Failures carry the word ERROR, so SetLog
        ' also copies them to the error file and the error list.
        If Err.Number = 0 Then
            mMessage = "SQL Select successfully => " & msql
            SetLog(mMessage)
        Else
            mMessage = "ERROR in SQL select => " & msql & " " & Err.Description
            SetLog(mMessage)
        End If

        Cursor.Current = Cursors.Default


    End Function

    ''' <summary>
    ''' Opens a read-only, client-side recordset and retries every 500 ms until it succeeds or about
    ''' 10 seconds have passed. After that it throws, with the query and the last error text.
    ''' Callers read the result, check EOF and close it themselves.
    ''' </summary>
    Public Function ReceiveSQL(mSQL As String) As ADODB.Recordset

        Dim myRecordset As Recordset
        Dim mMessage As String
        Dim TimerStart As Double

        TimerStart = DateAndTime.Timer

        Cursor.Current = Cursors.WaitCursor

        On Error Resume Next

        System.Windows.Forms.Application.DoEvents()

        ' Each pass builds a new Recordset. A failing query is therefore tried about 20 times (at
        ' 0, 0.5, 1.0 … seconds, plus its own run time) before the time check fires.
        Do

            If DateAndTime.Timer > TimerStart + 10 Then
                mMessage = "ERROR in SQL Select => " & mSQL & " " & Err.Description
                SetLog(mMessage)
                Cursor.Current = Cursors.Default
                ' The error goes to the caller instead of ending the program.
                On Error GoTo 0
                ' The message carries both the SQL text and Err.Description from the last failed
                ' try, so the caller's handler can show or log it.
                Throw New Exception(mMessage)
            End If

            ' Clears the previous try's error, so the check below judges only this Open.
            Err.Clear()

            myRecordset = New Recordset

            With myRecordset
                .CursorType = ADODB.CursorTypeEnum.adOpenDynamic
                ' A client cursor loads the rows into the recordset on the client side, which is
                ' why the read-only lock is enough for callers that only read.
                .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                .LockType = ADODB.LockTypeEnum.adLockReadOnly
                .CacheSize = 10000
                .Open(mSQL, ConnectStringADO)

            End With

            ' The return value is set on every pass, but the loop only leaves through a successful
            ' Open or through the exception.
            ReceiveSQL = myRecordset

            If Err.Number = 0 Then
                mMessage = "SQL select ok (" & FormatNumber(DateAndTime.Timer - TimerStart, 1) & ")=> " & mSQL
                SetLog(mMessage)
                Cursor.Current = Cursors.Default
                Exit Do
            Else
                ' A short pause before the next try, so a failing query is not sent in a tight loop.
                Threading.Thread.Sleep(500)
            End If

        Loop

    End Function

    ''' <summary>
    ''' A Date argument is a value type, so it is never Nothing and always passes IsDate. The result
    ''' therefore rests on the text test: False only when CStr gives exactly 00:00:00.
    ''' </summary>
    Public Function myIsDate(mDate As Date) As Boolean

        If IsNothing(mDate) = False Then
            If IsDate(mDate) = True Then
                If CStr(mDate) <> "00:00:00" Then
                    myIsDate = True
                    Exit Function
                End If
            End If
        End If

        myIsDate = False
    End Function

    ''' <summary>
    ''' Base folder for the Logs, tmp and SQLUpdates paths used throughout this module.
    ''' </summary>
    Public Function GetAppPath() As String
        Return Application.StartupPath
    End Function

    ''' <summary>
    ''' Writes one line to the on-screen log list and to the daily log file. Any text containing
    ''' Error, in any case, also goes to a separate _Error file and to the error list. The returned
    ''' Short is never assigned, so it is always 0.
    ''' </summary>
    Public Function SetLog(ByRef myLog As String) As Short

        Dim mySuffix As String
        Dim I As Integer
        mySuffix = ""

        On Error Resume Next


        ' VB leaves out the time when Now is exactly midnight, which leaves a date alone of at
        ' most 10 characters. A zero time is then added so every line has the same layout.
        If Len(CStr(Now)) < 12 Then
            frm_Log.lis_LogJob.Items.Add(Now & " 00:00:00 " & myLog)
        Else
            frm_Log.lis_LogJob.Items.Add(Now & " " & myLog)
        End If

        ' Selecting the last entry scrolls the list to the newest line.
        frm_Log.lis_LogJob.SetSelected(frm_Log.lis_LogJob.Items.Count - 1, True)


        If frm_Log.lis_LogJobError.Items.Count > 0 Then
            frm_Log.lis_LogJobError.SetSelected(frm_Log.lis_LogJobError.Items.Count - 1, True)
        End If

        ' After writing the error copy, mySuffix is reset at the end of this block. The same error
        ' line is therefore also written to the normal daily file below.
        If InStr(1, myLog, "Error", vbTextCompare) > 0 Then
            mySuffix = "_Error"

            Do
                Err.Clear()
                ' The file name is today's date with its dots replaced by dashes. A date shown as
                ' dd.mm.yyyy becomes Logs\dd-mm-yyyy_Error.txt. Handle 3 is used here and handle 1
                ' below.
                FileSystem.FileOpen(3, GetAppPath() & "\Logs" & Replace("\" & Today, ".", "-") & mySuffix & ".txt", OpenMode.Append)
                If Len(CStr(Now)) < 12 Then
                    PrintLine(3, "00:00:00 " & myLog)
                Else
                    PrintLine(3, TimeOfDay & " " & myLog)
                End If

                FileSystem.FileClose(3)

                ' A file that cannot be written after 20 tries is given up, so the program goes on.
                I = I + 1
                ' Retries run at once, with no pause. Once the open fails, PrintLine and FileClose
                ' are resumed past as well, so a failed pass writes nothing.
                If Err.Number = 0 Or I > 20 Then
                    Exit Do
                End If

            Loop

            mySuffix = ""
            frm_Log.lis_LogJobError.Items.Add(Now & " " & myLog)
        End If

        I = 0
        Do
            Err.Clear()
            FileSystem.FileOpen(1, GetAppPath() & "\Logs" & Replace("\" & Today, ".", "-") & mySuffix & ".txt", OpenMode.Append)
            If Len(CStr(Now)) < 12 Then
                PrintLine(1, "00:00:00 " & myLog)
            Else
                PrintLine(1, TimeOfDay & " " & myLog)
            End If

            FileSystem.FileClose(1)

            I = I + 1
            If Err.Number = 0 Or I > 20 Then
                Exit Do
            End If

        Loop

        ' Once a list passes 2000 entries, the 301 oldest entries (indexes 0 to 300) are removed.
        ' For example, 2001 entries become 1700.
        If frm_Log.lis_LogJob.Items.Count > 2000 Then
            For I = 0 To 300
                frm_Log.lis_LogJob.Items.RemoveAt(0)
            Next
        End If

        If frm_Log.lis_LogJobError.Items.Count > 2000 Then
            For I = 0 To 300
                frm_Log.lis_LogJobError.Items.RemoveAt(0)
            Next
        End If

    End Function

    ''' <summary>
    ''' Keeps only digits, commas and spaces. For example, "T12, 7x" becomes "12, 7". The SQL IN
    ''' lists in this module are built from its output.
    ''' </summary>
    Private Function NurZahlenListe(mCollection As String) As String
        Dim mResult As String = ""
        Dim X As Integer

        For X = 1 To Len(mCollection)
            If InStr("0123456789, ", Mid(mCollection, X, 1)) > 0 Then
                mResult = mResult & Mid(mCollection, X, 1)
            End If
        Next X

        Return mResult
    End Function

    ''' <summary>
    ''' Doubles single quotes so text can sit inside a T-SQL string literal. For example, it's
    ''' becomes it''s. The backup and restore commands use it for file paths.
    ''' </summary>
    Private Function SqlText(mText As String) As String
        Return Replace(mText, "'", "''")
    End Function

    ''' <summary>
    ''' Sums the seat counts of the listed tables. Example: "3,5," with tables of 4 and 6 seats
    ''' becomes "3,5", and the result is 10. If no ID matches, SUM gives NULL, which mNull makes ""
    ''' and Val makes 0.
    ''' </summary>
    Public Function GetTischMaxPersonenFromCollection(mCollection As String) As Long
        Dim rs As New ADODB.Recordset
        Dim ZweiTischID As String

        ' Spaces and leading or trailing commas are dropped, and an empty list has no seats.
        ZweiTischID = NurZahlenListe(mCollection).Trim(","c, " "c)
        If ZweiTischID = "" Then Return 0

        Dim mSQL As String
        mSQL = "SELECT sum(StammdatenTische.Tisch_MaxPersonen) as PersonenSumme " _
            & "FROM StammdatenTische " _
            & "where Tisch_ID in  (" & ZweiTischID & ")"

        rs = ReceiveSQL(mSQL)

        If rs.EOF = False Then
            GetTischMaxPersonenFromCollection = Val(mNull(rs.Fields("PersonenSumme").Value))
        Else
            GetTischMaxPersonenFromCollection = 0
        End If

        rs.Close()
    End Function

    ''' <summary>
    ''' Returns the distinct room names of the given tables as one text joined by the database
    ''' function GROUP_CONCAT. Only one trailing comma is removed before the list goes into the IN
    ''' clause.
    ''' </summary>
    Public Function GetRaumNameFromTischCollection(mCollection As String) As String
        Dim rs As New ADODB.Recordset
        Dim mSQL As String

        If mCollection = "" Then
            GetRaumNameFromTischCollection = ""
            Exit Function
        End If

        If Right(mCollection, 1) = "," Then
            mCollection = Left(mCollection, Len(mCollection) - 1)
        End If

        mSQL = "Select dbo.GROUP_CONCAT(distinct Raum_ID) As Raum_ID_Collection, dbo.GROUP_CONCAT(distinct Raum_Bezeichnung) As " _
            & "Raum_Bezeichnung_Collection From dbo.RaumTischView Where Tisch_ID in(" & NurZahlenListe(mCollection) & ")"

        rs = ReceiveSQL(mSQL)

        If rs.EOF = False Then
            GetRaumNameFromTischCollection = rs.Fields("Raum_Bezeichnung_Collection").Value
        End If

        rs.Close()
    End Function

    ''' <summary>
    ''' Returns the distinct table IDs of one room as one joined text. NurZahlenListe removes
    ''' anything in the room ID except digits, commas and spaces.
    ''' </summary>
    Public Function GetAllTischeFromRaumCollection(mRaumID As String) As String
        Dim rs As New ADODB.Recordset
        Dim mSQL As String

        mSQL = "Select dbo.GROUP_CONCAT(distinct Tisch_ID) As Tisch_ID_Collection From dbo.RaumTischView Where Raum_ID=" & NurZahlenListe(mRaumID)

        rs = ReceiveSQL(mSQL)

        If rs.EOF = False Then
            GetAllTischeFromRaumCollection = rs.Fields("Tisch_ID_Collection").Value
        End If

        rs.Close()
    End Function

    ''' <summary>
    ''' Collects the table numbers of the given IDs in the order the query returns them. Each is
    ''' followed by a comma, and the final comma is cut off. For example, rows 1 and 4 give "1,4".
    ''' An empty ID list returns "" without a query.
    ''' </summary>
    Public Function GetTischNameFromCollection(mCollection As String) As String
        Dim rs As New ADODB.Recordset
        Dim mSQL As String

        If mCollection = "" Then
            GetTischNameFromCollection = ""
            Exit Function
        End If

        If Right(mCollection, 1) = "," Then
            mCollection = Left(mCollection, Len(mCollection) - 1)
        End If

        mSQL = "Select Tisch_Nummer FROM StammdatenTische where Tisch_ID In  (" & NurZahlenListe(mCollection) & ")"

        rs = ReceiveSQL(mSQL)

        Do Until rs.EOF
            GetTischNameFromCollection = GetTischNameFromCollection & rs.Fields("Tisch_Nummer").Value & ","
            rs.MoveNext()
        Loop

        If GetTischNameFromCollection <> "" Then
            GetTischNameFromCollection = Left(GetTischNameFromCollection, Len(GetTischNameFromCollection) - 1)
        Else
            GetTischNameFromCollection = ""
        End If

        rs.Close()
    End Function

    ''' <summary>
    ''' Opens the file with its associated program, in a normal window. Unless NoWait is set, it
    ''' waits 10 seconds and then checks once a second, and returns only when IsFileOpen reports the
    ''' file as free. DoEvents keeps the form responsive while it waits.
    ''' </summary>
    Public Sub OpenShellfile(mPath As String, Optional ByVal NoWait As Boolean = False)

        Dim myshell
        myshell = CreateObject("shell.application")

        myshell.ShellExecute(mPath, "", "", "open", 1)

        If NoWait = True Then
            myshell = Nothing
            Exit Sub
        End If

        Threading.Thread.Sleep(10000)

        Do

            System.Windows.Forms.Application.DoEvents()

            Threading.Thread.Sleep(1000)

            If IsFileOpen(mPath) = False Then
                Exit Do
            End If

        Loop

        myshell = Nothing

    End Sub

    ''' <summary>
    ''' Tries to open the file for exclusive writing. Any exception counts as open, whatever its
    ''' cause, including a file that does not exist or missing rights.
    ''' </summary>
    Function IsFileOpen(filename As String) As Boolean
        Try
            Using fs As IO.FileStream = IO.File.Open(filename, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.None)
                fs.Close()
            End Using
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' On a non-client install, removes the oldest files from DatabaseBackupPath. It then lets the
    ''' server write a .bak into the tmp folder and moves it into the backup folder. Every error
    ''' jumps to Fehler, which logs it and shows it unless mHideMessage is set.
    ''' </summary>
    Public Sub DatabaseBackup(Optional mHideMessage As Boolean = False)

        On Error GoTo Fehler

        If IsClientInstall = True Then
            SetLog("Skip database backup is client version")
            Exit Sub
        End If

        Dim Connect As System.Data.SqlClient.SqlConnection


        Dim dir As New System.IO.DirectoryInfo(DatabaseBackupPath & "\")
        Dim dirs() As IO.FileInfo = dir.GetFiles
        Dim dirs2 As IO.FileInfo
        Dim FileList As IEnumerable(Of IO.FileInfo) = From file In dirs Order By file.CreationTime
        For Each dirs2 In FileList
            ' The folder is counted again for each file, so deleting stops once 60 remain.
            ' Example: 63 files lose the three oldest, and the new backup then makes 61.
            If New System.IO.DirectoryInfo(DatabaseBackupPath & "\").GetFiles.Count > 60 Then
                SetLog("Delete old backup " & dirs2.FullName)
                dirs2.Delete()
            End If
        Next


        Connect = New System.Data.SqlClient.SqlConnection(DatabaseSQLConnect)
        Connect.Open()

        ' The name is built from the current time, so it changes each second, for example 2_3
        ' digits joined by underscores as year_MM_dd_HH_mm_ss.bak.
        Dim PathDatabaseBackup As String = GetAppPath() & "\tmp\" & DatetimeToFilename() & ".bak"

        Dim myCommand As New System.Data.SqlClient.SqlCommand
        With myCommand
            .CommandType = CommandType.Text
            .CommandText = "BACKUP DATABASE " & DatabaseName & " To DISK='" & SqlText(PathDatabaseBackup) & "'"
            .Connection = Connect
            .ExecuteNonQuery()
        End With
        Connect.Close()
        ' The database server writes the backup file itself. It only appears at this path when the
        ' server sees the same folder, so the move is made only if the file exists.
        If fs.FileExists(PathDatabaseBackup) Then
            fs.MoveFile(PathDatabaseBackup, DatabaseBackupPath & "\" & IO.Path.GetFileName(PathDatabaseBackup))
        End If

        SetLog("Make backup succesfully to " & DatabaseBackupPath & "\" & IO.Path.GetFileName(PathDatabaseBackup))
        If mHideMessage = False Then
            MsgBox("Datenbank Backup erfolgreich unter " & DatabaseBackupPath & "\" & IO.Path.GetFileName(PathDatabaseBackup) & " gespeichert", vbInformation)
        End If


        Exit Sub


        ' Fehlermeldung anzeigen...
Fehler:
        ' Connect is still Nothing when the error happens before the connection is created, for
        ' example while pruning old backups.
        If Connect IsNot Nothing Then Connect.Close()
        SetLog("ERROR => make backup failed with error " & Err.Description)
        If mHideMessage = False Then
            MsgBox("Fehler beim Backup => " & Err.Description, vbInformation)
        End If

    End Sub

    ''' <summary>
    ''' Restores from mPath with no error handling, so exceptions go to the caller. A first restore
    ''' connects through Master and moves the data and log files into the application folder. A
    ''' normal restore first takes the database offline, rolling back open work, and replaces it in
    ''' the same batch.
    ''' </summary>
    Public Sub DatabaseRestore(mPath As String, Optional mFirstInitial As Boolean = False)

        If mFirstInitial = True Then

            Dim Connect1 As System.Data.SqlClient.SqlConnection
            ' The database is swapped for Master only where the connection string holds "="
            ' directly followed by DatabaseName, such as Initial Catalog=Name. A space after the
            ' equals sign leaves the string unchanged.
            Connect1 = New System.Data.SqlClient.SqlConnection(Replace(DatabaseSQLConnect, "=" & DatabaseName, "=Master"))
            Connect1.Open()

            Dim RestorePath As String = mPath
            Dim myCommand1 As New System.Data.SqlClient.SqlCommand
            With myCommand1
                .CommandType = CommandType.Text
                ' USE MASTER moves the session off the database being replaced, which a restore
                ' with REPLACE needs.
                .CommandText = "USE MASTER; RESTORE DATABASE " & DatabaseName & " FROM DISK='" & SqlText(RestorePath) & "' WITH REPLACE, STATS = 10, MOVE '" & DatabaseName & "_Data' TO '" & SqlText(GetAppPath() & "\" & DatabaseName & ".mdf") & "', MOVE '" & DatabaseName & "_Log' TO '" & SqlText(GetAppPath() & "\" & DatabaseName & ".ldf") & "'"
                .Connection = Connect1
                .ExecuteNonQuery()
            End With
            Connect1.Close()

            Exit Sub

        End If

        Dim Connect As System.Data.SqlClient.SqlConnection
        Connect = New System.Data.SqlClient.SqlConnection(DatabaseSQLConnect)
        Connect.Open()

        Dim RestorePath1 As String = mPath
        Dim myCommand As New System.Data.SqlClient.SqlCommand
        With myCommand
            .CommandType = CommandType.Text
            .CommandText = "USE MASTER; ALTER DATABASE [" & DatabaseName & "] SET OFFLINE WITH ROLLBACK IMMEDIATE RESTORE DATABASE " & DatabaseName & " FROM DISK='" & SqlText(RestorePath1) & "' WITH REPLACE, STATS = 10"
            .Connection = Connect
            .ExecuteNonQuery()
        End With
        Connect.Close()

        MsgBox("Datenbank Restore von " & RestorePath1 & " erfolgreich", vbInformation)

    End Sub

    ''' <summary>
    ''' Builds year_MM_dd_HH_mm_ss from Now. Each part after the year is padded to two digits by
    ''' keeping the last two characters of "00" plus the number. For example, month 3 gives "003",
    ''' and Right keeps "03".
    ''' </summary>
    Public Function DatetimeToFilename() As String

        DatetimeToFilename = Year(Now) & "_" & Right("00" & Month(Now), 2) & "_" & Right("00" & DateAndTime.Day(Now), 2) & "_" & Right("00" & Hour(Now), 2) & "_" & Right("00" & Minute(Now), 2) & "_" & Right("00" & Second(Now), 2)

    End Function

    ''' <summary>
    ''' Lists files matching sKrit, and also those in subfolders when bRecursive is set. A missing
    ''' folder returns Nothing instead of an empty list. UpdateDatabase avoids that case by creating
    ''' its folder first.
    ''' </summary>
    Public Function UpdateSQLSkripts(strPath As String, Optional ByVal sKrit As String = "*.*", Optional ByVal bRecursive As Boolean = True) As List(Of String)

        Dim FileList As New List(Of String)

        'Strip trailing backslashes
        If strPath.EndsWith("\") And strPath.Length > 3 Then
            strPath = strPath.Substring(0, strPath.Length - 1)
        End If

        If Not IO.Directory.Exists(strPath) Then Exit Function

        Dim di As New IO.DirectoryInfo(strPath)
        Dim fis As IO.FileInfo() = di.GetFiles(sKrit)

        For Each fi As IO.FileInfo In fis
            FileList.Add(fi.FullName)
        Next

        If bRecursive Then
            For Each diSub As IO.DirectoryInfo In di.GetDirectories()
                FileList.AddRange(UpdateSQLSkripts(diSub.FullName, sKrit, bRecursive))
            Next
        End If

        Return FileList

    End Function

    ''' <summary>
    ''' Runs every .sql file directly in SQLUpdates, in the order GetFiles returns them, each on its
    ''' own connection. The files are read with the system default encoding, and each batch between
    ''' GO lines is sent on its own. A script that fully succeeds is deleted, so it runs only once.
    ''' A failed one stays and runs again on the next start, including the batches that worked
    ''' before.
    ''' </summary>
    Public Sub UpdateDatabase()

        Dim myArray As List(Of String)

        Dim I As Integer
        Dim myMessage As String

        myMessage = "Check update Database"
        SetLog(myMessage)

        If fs.FolderExists(GetAppPath() & "\SQLUpdates") = False Then
            fs.CreateFolder(GetAppPath() & "\SQLUpdates")
        End If

        myArray = UpdateSQLSkripts(GetAppPath() & "\SQLUpdates", "*.sql", False)

        For I = 0 To myArray.Count - 1
            Dim ScriptFailed As Boolean = False
            myMessage = "Update script " & myArray(I)

            SetLog(myMessage)

            Dim Connect1 As System.Data.SqlClient.SqlConnection
            Connect1 = New System.Data.SqlClient.SqlConnection(DatabaseSQLConnect)
            Connect1.Open()

            Dim myCommand1 As New System.Data.SqlClient.SqlCommand
            With myCommand1
                .CommandType = CommandType.Text

                Dim SR As New IO.StreamReader(myArray(I), System.Text.Encoding.Default)
                .CommandText = SR.ReadToEnd
                SR.Close()

                Dim Befehle() As String

                ' Batches end at a line that holds only GO.
                Befehle = Text.RegularExpressions.Regex.Split(.CommandText, "^\s*GO\s*$", Text.RegularExpressions.RegexOptions.Multiline)
                ' With Multiline, ^ and $ match at each line, so a text of A, a line GO, then B
                ' splits into two batches. GO is a batch marker the server itself would not
                ' accept.
                .Connection = Connect1

                Dim J As Integer
                For J = 0 To Befehle.Length - 1
                    ' A batch of blanks only, as after the last GO, is not sent.
                    If Befehle(J).Trim() = "" Then Continue For

                    On Error Resume Next
                    Err.Clear()
                    .CommandText = Befehle.GetValue(J)
                    .ExecuteNonQuery()

                    If Err.Number = 0 Then
                        myMessage = "Script execute successfully " & myArray(I)
                        SetLog(myMessage)
                    Else
                        ScriptFailed = True
                        myMessage = "ERROR => Script " & myArray(I)
                        SetLog(myMessage)
                    End If
                    On Error GoTo 0

                Next
                ' The script is deleted only when none of its batches failed.
                If Not ScriptFailed Then fs.DeleteFile(myArray(I), True)

            End With
            ' The connection is closed after every script, so each script starts on a fresh
            ' session.
            Connect1.Close()

        Next

    End Sub

    ''' <summary>
    ''' Next(0, 15) picks a palette index from 0 to 14. Adding &amp;HFF000000 sets the alpha byte to
    ''' 255, so the colour is fully opaque.
    ''' </summary>
    Public Function RandomQBColor() As Color
        Dim rndNumber As Integer
        rndNumber = m_Rnd.Next(0, 15)
        RandomQBColor = Color.FromArgb(QBColor(rndNumber) + &HFF000000)
    End Function

    ''' <summary>
    ''' Next's upper bound is exclusive, so each channel falls between 0 and 254.
    ''' </summary>
    Public Function RandomRGBColor() As Color
        RandomRGBColor = Color.FromArgb(255, m_Rnd.Next(0, 255), m_Rnd.Next(0, 255), m_Rnd.Next(0, 255))
    End Function

    ''' <summary>
    ''' Shows the selection form modally and returns the Kunde_ID the form holds after it closes.
    ''' </summary>
    Public Function SelectMitarbeiter() As Long

        Dim myFrm As New frm_MitarbeiterAuswahl

        myFrm.ShowDialog()
        SelectMitarbeiter = myFrm.Kunde_ID

        myFrm = Nothing

    End Function

    ''' <summary>
    ''' Loads every administrator with a non-empty password and compares each one with mString,
    ''' case-sensitive and ordinal. It stops at the first match. Empty and NULL passwords are
    ''' filtered out in SQL, so an empty input never matches.
    ''' </summary>
    Public Function IsKennwortAdminKennwort(mString As String) As Boolean

        Dim rs As New ADODB.Recordset

        Dim mSQL As String

        mSQL = "SELECT " _
                & "Kunde_IstAdministrator," _
                & "Kunde_Kennwort FROM KundenView" _
                & " where Kunde_IstAdministrator=1 " _
                & "and Kunde_Kennwort<>''"

        rs = ReceiveSQL(mSQL)

        IsKennwortAdminKennwort = False

        Do Until rs.EOF
            If String.Equals(mNull(rs.Fields("Kunde_Kennwort").Value), mString, StringComparison.Ordinal) Then
                IsKennwortAdminKennwort = True
                Exit Do
            End If
            rs.MoveNext()
        Loop

        rs.Close()

    End Function

    ''' <summary>
    ''' Maps a German month name, spelled exactly, to its number as text. Any other input leaves the
    ''' result as Nothing.
    ''' </summary>
    Public Function GetMonthValueFromDescription(mMonthDescription As String) As String

        Select Case mMonthDescription

            Case "Januar"
                GetMonthValueFromDescription = "1"
            Case "Februar"
                GetMonthValueFromDescription = "2"
            Case "März"
                GetMonthValueFromDescription = "3"
            Case "April"
                GetMonthValueFromDescription = "4"
            Case "Mai"
                GetMonthValueFromDescription = "5"
            Case "Juni"
                GetMonthValueFromDescription = "6"
            Case "Juli"
                GetMonthValueFromDescription = "7"
            Case "August"
                GetMonthValueFromDescription = "8"
            Case "September"
                GetMonthValueFromDescription = "9"
            Case "Oktober"
                GetMonthValueFromDescription = "10"
            Case "November"
                GetMonthValueFromDescription = "11"
            Case "Dezember"
                GetMonthValueFromDescription = "12"

        End Select

    End Function

    ''' <summary>
    ''' Reverse of GetMonthValueFromDescription. Only "1" to "12" without a leading zero match, so
    ''' "01" returns Nothing.
    ''' </summary>
    Public Function GetMonthDescriptionFromValue(mMonthDescription As String) As String

        Select Case mMonthDescription

            Case "1"
                GetMonthDescriptionFromValue = "Januar"
            Case "2"
                GetMonthDescriptionFromValue = "Februar"
            Case "3"
                GetMonthDescriptionFromValue = "März"
            Case "4"
                GetMonthDescriptionFromValue = "April"
            Case "5"
                GetMonthDescriptionFromValue = "Mai"
            Case "6"
                GetMonthDescriptionFromValue = "Juni"
            Case "7"
                GetMonthDescriptionFromValue = "Juli"
            Case "8"
                GetMonthDescriptionFromValue = "August"
            Case "9"
                GetMonthDescriptionFromValue = "September"
            Case "10"
                GetMonthDescriptionFromValue = "Oktober"
            Case "11"
                GetMonthDescriptionFromValue = "November"
            Case "12"
                GetMonthDescriptionFromValue = "Dezember"

        End Select

    End Function

    ''' <summary>
    ''' Converts minutes to seconds and peels off seconds, minutes and hours with Mod 60. Example:
    ''' 135.5 gives 8130 s, which is 30 s, 135 min, 15 min and 2 h, so "02:15" or "02:15:30". Hours
    ''' are also taken Mod 60, so 60 or more hours wrap around. Padding adds one zero to single
    ''' digits.
    ''' </summary>
    Public Function MinutesToTime(min As Single, Optional ByVal WithSeconds As Boolean = False) As String

        min = min * 60
        Dim seconds As String = min Mod 60
        min = (min - seconds) / 60
        Dim mins As String = min Mod 60
        min = (min - mins) / 60
        Dim hours As String = min Mod 60

        If Len(seconds) < 2 Then
            seconds = "0" & seconds
        End If

        If Len(mins) < 2 Then
            mins = "0" & mins
        End If

        If Len(hours) < 2 Then
            hours = "0" & hours
        End If

        If WithSeconds = True Then
            MinutesToTime = hours & ":" & mins & ":" & seconds
        Else
            MinutesToTime = hours & ":" & mins
        End If

    End Function

    ''' <summary>
    ''' Writes the grid as semicolon-separated text to tmp\&lt;timestamp&gt;_&lt;name&gt;.csv and
    ''' opens it without waiting. The header is written during row 0, so a grid with no rows gives
    ''' an empty file.
    ''' </summary>
    Public Function DataGridViewToCSV(grid_Tmp As DataGridView, mFilename As String, Optional ByVal mShowHiddenColumns As Boolean = False)

        Dim FileName As String = GetAppPath() & "\tmp\" & DatetimeToFilename() & "_" & CheckDateiname(mFilename) & ".csv"
        Dim Delimiter As String = ";"

        Dim sb As New System.Text.StringBuilder

        Dim ColumnsVisibleCount As Long
        Dim I As Integer

        For rowIndex As Integer = 0 To grid_Tmp.Rows.Count - 1
            ColumnsVisibleCount = 0
            Dim values(grid_Tmp.Columns.Count - 1) As String

            If rowIndex.Equals(0) Then
                ' Hidden columns are left out unless mShowHiddenColumns is set.
                For I = 0 To grid_Tmp.Columns.Count - 1
                    ' values is sized for all columns. Join is given the count of chosen columns,
                    ' so only the filled front part of the array is written.
                    If grid_Tmp.Columns(I).Visible Or mShowHiddenColumns Then
                        values(ColumnsVisibleCount) = grid_Tmp.Columns(I).HeaderText
                        ColumnsVisibleCount = ColumnsVisibleCount + 1
                    End If
                Next
                sb.AppendLine(String.Join(Delimiter, values, 0, CInt(ColumnsVisibleCount)))
            End If

            ColumnsVisibleCount = 0

            For colIndex As Integer = 0 To grid_Tmp.Columns.Count - 1
                'Use whatever property Or format opts you want here.
                If grid_Tmp.Rows(rowIndex).IsNewRow = False Then
                    ' The placeholder new-row at the bottom of an editable grid is skipped for
                    ' both values and output.
                    If grid_Tmp.Columns(colIndex).Visible Or mShowHiddenColumns Then
                        values(ColumnsVisibleCount) = Convert.ToString(grid_Tmp.Item(colIndex, rowIndex).Value)
                        ColumnsVisibleCount = ColumnsVisibleCount + 1
                    End If
                End If
            Next
            If grid_Tmp.Rows(rowIndex).IsNewRow = False Then
                sb.AppendLine(String.Join(Delimiter, values, 0, CInt(ColumnsVisibleCount)))
            End If
        Next

        System.IO.File.WriteAllText(FileName, sb.ToString)
        OpenShellfile(FileName, True)

    End Function

    ''' <summary>
    ''' Drops the characters Windows does not allow in file names. For example, a/b:c becomes abc.
    ''' Everything else is kept in order.
    ''' </summary>
    Public Function CheckDateiname(sDateiname As String) As String

        CheckDateiname = ""

        Dim X As Integer

        For X = 1 To Len(sDateiname)

            Select Case Mid(sDateiname, X, 1)

                Case "\", Chr(34), "/", ":", "*", "?", "<", ">", "|"

                Case Else
                    CheckDateiname = CheckDateiname + Mid(sDateiname, X, 1)

            End Select

        Next X

    End Function

    ''' <summary>
    ''' Resets every control whose name contains Tisch, on all tab pages, to LightGoldenrodYellow.
    ''' It does the same for the first child whose name contains Info.
    ''' </summary>
    Public Sub ResetTischColour()

        Dim I As Integer

        For I = 0 To frm_Main.tab_Räume.TabCount - 1
            For Each ctl As Control In frm_Main.tab_Räume.TabPages.Item(I).Controls
                If InStr(1, ctl.Name, "Tisch", vbTextCompare) > 0 Then

                    Dim mTisch As New Tische(ctl.Tag, "")
                    ctl.BackColor = Color.LightGoldenrodYellow

                    For Each ctlInfo As Control In ctl.Controls
                        If InStr(ctlInfo.Name, "Info") > 0 Then
                            ctlInfo.BackColor = Color.LightGoldenrodYellow
                            Exit For
                        End If

                    Next

                    mTisch = Nothing

                End If

            Next
        Next
    End Sub

    ''' <summary>
    ''' Colours tables on the selected tab only. The Tag with Tisch removed is searched as ",id,",
    ''' so the collection must start and end with commas. Example: ",3,12," matches Tag Tisch12 but
    ''' not Tisch1, because ",1," is not in it. Unlike the reset, every Info child is coloured.
    ''' </summary>
    Public Sub SetTischColour(mTischCollection As String)

        For Each ctl As Control In frm_Main.tab_Räume.SelectedTab.Controls
            If InStr(1, ctl.Name, "Tisch", vbTextCompare) > 0 Then
                If InStr(mTischCollection, "," & Replace(ctl.Tag, "Tisch", "") & ",") > 0 Then
                    ctl.BackColor = Color.Aqua
                    For Each ctlInfo As Control In ctl.Controls
                        If InStr(ctlInfo.Name, "Info") > 0 Then
                            ctlInfo.BackColor = Color.Aqua
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Steps the font size down from mStartSize to 4 and measures a throwaway Label each time. It
    ''' returns the first size whose text fits within mWidth less an 8-pixel margin, clamped to the
    ''' minimum and maximum when these are above 0. If nothing fits, it falls back to mFontMinSize,
    ''' but at least 7.
    ''' </summary>
    Public Function AutoFontSize(ByVal mWidth As Long, mStartSize As Long, mText As String, mBold As FontStyle, mFontFamily As String, Optional ByVal mFontMinSize As Long = 0, Optional ByVal mFontMaxSize As Long = 0) As Font
        'DECLARE VARIABLES
        Dim intFontSize As Long
        Dim intFormatWidth As Long
        Dim objLabel As Label
        Dim objFont As Font
        Dim tBold As FontStyle
        'GET A REFERENCE TO A NEW LABEL
        objLabel = New Label
        'SET OBJECT FONT AND TEXT
        'DETERMINE AUTOFIT FONT SIZE BY LOOPING
        'FROM THE XDR PASSED FONT SIZE DOWN TO 4
        For intFontSize = mStartSize To 4 Step -1
            'CREATE NEW FONT AT CURRENT FONT SIZE
            tBold = 0
            ' Reset on each pass, so the style is always exactly mBold. If mStartSize is below 4,
            ' the loop never runs, tBold keeps 0, and the fallback font is regular.
            tBold = tBold + mBold

            objFont = New Font(mFontFamily, intFontSize, tBold)
            'SET LABEL OBJECT FONT VALUE
            objLabel.Font = objFont

            objLabel.Text = mText

            ' A label made in code does not size itself, so the width its text needs is asked for.
            intFormatWidth = objLabel.PreferredWidth
            'IF THE TEXT WIDTH OF THE LABEL (AND FONT SIZE) AT THIS
            'POINT IN THE FONT SIZE LOOP FITS INSIDE THE DETECTOR
            'SIZE, THEN USE THAT FONT SIZE
            If intFormatWidth <= (mWidth - 8) Then
                ' Example: width 100 with text needing 90 pixels at size 10 fits, because 90 ≤ 92.
                ' With mFontMinSize 11, size 11 is returned even though it may be wider than the
                ' space.
                If objFont.Size < mFontMinSize And mFontMinSize > 0 Then
                    intFontSize = mFontMinSize
                    objFont = New Font(mFontFamily, intFontSize, tBold)
                End If

                If objFont.Size > mFontMaxSize And mFontMaxSize > 0 Then
                    intFontSize = mFontMaxSize
                    objFont = New Font(mFontFamily, intFontSize, tBold)
                End If

                AutoFontSize = objFont

                Exit Function

            End If
        Next

        ' A minimum left at 0, or anything below 7, becomes 7.
        If mFontMinSize <= 7 Then mFontMinSize = 7

        objFont = New Font(mFontFamily, mFontMinSize, tBold)

        AutoFontSize = objFont

    End Function


End Module
