' Records incoming calls from call monitor lines in the Call table and returns their caller
' numbers one at a time. SaveCallMonitorLine inserts each matching RING line with Call_Disabled=0,
' and GetLastCall returns the newest row's caller and then sets Call_Disabled=1 on that row, so
' later unforced calls skip numbers already returned.
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.VisualBasic
Imports System.DateTime
Imports System.Environment
Imports System.Windows.Forms
Imports System.Web.HttpUtility

Module mod_Fritzbox
    ''' <summary>
    ''' The default #12:00:00 AM# has no date part and equals Date.MinValue, so the check below
    ''' treats it as meaning no lower time bound.
    ''' </summary>
    Public Function GetLastCall(Optional mFromDateTime As DateTime = #12:00:00 AM#, Optional mForceUseLastNumber As Boolean = False) As String
        Dim mSQLCMD As String
        If mFromDateTime <> Date.MinValue Then
            mSQLCMD = "Select top 1 Call_CallerNumber,Call_ID from Call Where Call_DateFromSystemTime>='" & Format(mFromDateTime, "dd.MM.yyyy HH:mm:ss") & "' #3 order by Call_DateFromSystemTime desc"
        Else
            mSQLCMD = "Select top 1 Call_CallerNumber,Call_ID from Call Where 1=1 #3 order by Call_DateFromSystemTime desc"
        End If
        ' The "#3" marker becomes the Call_Disabled filter unless forced, and the Replace after
        ' this removes any marker left, so a forced query reads "Where 1=1  order by".
        If Not mForceUseLastNumber Then
            mSQLCMD = Replace(mSQLCMD, "#3", "and Call_Disabled=0")
        End If
        mSQLCMD = Replace(mSQLCMD, "#3", "")
        Dim mLastCall As String
        Dim mId As Long
        Dim mrst As New ADODB.Recordset

        mrst = ReceiveSQL(mSQLCMD)
        ' With no matching row, "" is returned and no row is updated.
        If mrst.EOF Then
            mLastCall = ""
        Else
            mLastCall = mrst.Fields("Call_CallerNumber").Value
            mId = mrst.Fields("Call_ID").Value
            ' Once this row is disabled, the next unforced call returns the next newer enabled
            ' row, or "" when none is left.
            SendSQL("Update Call set Call_Disabled=1 where Call_ID=" & mId)
        End If
        mrst.Close()
        mrst = Nothing
        Return mLastCall
    End Function

    ''' <summary>
    ''' Stores a Fritz!Box call monitor line (date;event;id;caller;called;...) in Call when it is
    ''' an incoming call (RING) to TargetCallingNumber, or to any number when that is empty.
    ''' Returns the caller's number, or "" when the line is not stored.
    ''' </summary>
    Public Function SaveCallMonitorLine(ByVal mLine As String) As String
        Dim mFields() As String = Split(mLine, ";")
        ' For "a;RING;0;111;222", UBound is 4, so 111 is stored as the caller and 222 as the
        ' called number.
        If UBound(mFields) < 4 OrElse mFields(1) <> "RING" Then Return ""
        If TargetCallingNumber <> "" And mFields(4) <> TargetCallingNumber Then Return ""
        Using mCon As New System.Data.SqlClient.SqlConnection(DatabaseSQLConnect)
            Dim mCmd As New System.Data.SqlClient.SqlCommand("Insert into Call (Call_CallerNumber,Call_CalledNumber,Call_DateFromSystemTime,Call_Disabled) values (@Caller,@Called,@Time,0)", mCon)
            mCmd.Parameters.AddWithValue("@Caller", mFields(3))
            mCmd.Parameters.AddWithValue("@Called", mFields(4))
            ' The stored time is the local time the line is saved, not the date field of the line.
            mCmd.Parameters.AddWithValue("@Time", Now)
            mCon.Open()
            mCmd.ExecuteNonQuery()
        End Using
        Return mFields(3)
    End Function
End Module
