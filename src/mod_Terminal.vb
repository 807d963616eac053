''' <summary>
''' Registers this machine as a terminal and looks up terminal names in the Terminal table.
''' GetNextTerminalID asks for a name (default "Theke") and stops the whole application if the name
''' is blank. It then inserts a row tagged with a fresh GUID and reads the generated Terminal_ID
''' back by that GUID, because the insert call returns nothing.
''' </summary>
Module mod_Terminal
    Public Function GetNextTerminalID() As Long
        Dim sSQL, mGUID, mTerminalName As String

        Dim mRS As New ADODB.Recordset
        mTerminalName = InputBox("Neues Terminal gefunden. Bitte Namen eingeben.", "Neues Terminal", "Theke")
        If Trim(mTerminalName) = "" Then
            ' The End statement terminates the application whichever message button is pressed.
            ' Cancelling the InputBox also yields an empty name and lands here.
            MsgBox("Es muß ein Name eingegeben werden !", MsgBoxStyle.OkCancel)
            End
        End If
        mGUID = Guid.NewGuid.ToString
        sSQL = "insert into Terminal (Terminal_GUID,Terminal_AddDate,Terminal_Name) VALUES ('" & mGUID & "','" & Now() & "','" & Replace(mTerminalName, "'", "''") & "')"
        Call SendSQL(sSQL)

        sSQL = "select Terminal_ID from Terminal where Terminal_GUID='" & mGUID & "'"
        mRS = ReceiveSQL(sSQL)
        GetNextTerminalID = mRS.Fields("Terminal_ID").Value

        mRS.Close()
        mRS = Nothing
    End Function
    Function GetTerminalName(mTerminal_ID As String) As String
        Dim mRS As New ADODB.Recordset
        Dim sSQL As String
        ' CLng throws if the passed text is not numeric.
        sSQL = "select Terminal_Name from Terminal where Terminal_ID=" & CLng(mTerminal_ID)
        mRS = ReceiveSQL(sSQL)
        GetTerminalName = mRS.Fields("Terminal_Name").Value

        mRS.Close()
        mRS = Nothing
    End Function
End Module
