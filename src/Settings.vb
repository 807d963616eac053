' Reads four time-range strings from the ProgramSettings table when an instance is constructed,
' keeps them in private fields that the properties read and write, and writes them back to that
' table in Save. Reading goes through ReceiveSQL, which returns an ADODB Recordset, and writing
' goes through SendSQL. Construct first, then change the properties, then call Save to persist
' them.
Imports ADODB
Public Class Settings
    Private mSettings_Zeitraum_Mittag_von As String
    Private mSettings_Zeitraum_Mittag_bis As String
    Private mSettings_Zeitraum_Abends_von As String
    Private mSettings_Zeitraum_Abends_bis As String


    Public Sub New()
        Dim strsql As String
        Dim rs As Recordset = New Recordset
        Dim rs1 As Recordset = New Recordset
        strsql = "Select * from ProgramSettings"
        rs1 = ReceiveSQL(strsql)
        ' On an empty table, a default row ('11', '15', '16', '22') is inserted so that the read
        ' below finds a row.
        If rs1.EOF Then
            strsql = "insert into ProgramSettings (Settings_Zeitraum_Mittag_von,Settings_Zeitraum_Mittag_bis,Settings_Zeitraum_Abends_von,Settings_Zeitraum_Abends_bis) VALUES ('11','15','16','22')"
            SendSQL(strsql)
        End If
        rs1.Close()
        ' The query runs again because rs1 was opened before the insert and would still be at EOF.
        strsql = "Select * from ProgramSettings"
        rs = ReceiveSQL(strsql)
        ' Only the first returned row is read; any further rows are ignored.
        mSettings_Zeitraum_Mittag_von = rs.Fields("Settings_Zeitraum_Mittag_von").Value
        mSettings_Zeitraum_Mittag_bis = rs.Fields("Settings_Zeitraum_Mittag_bis").Value
        mSettings_Zeitraum_Abends_von = rs.Fields("Settings_Zeitraum_Abends_von").Value
        mSettings_Zeitraum_Abends_bis = rs.Fields("Settings_Zeitraum_Abends_bis").Value
        rs.Close()
    End Sub
    Property Settings_Zeitraum_Mittag_von() As String
        Get
            Return mSettings_Zeitraum_Mittag_von
        End Get
        Set(ByVal value As String)

            mSettings_Zeitraum_Mittag_von = value
        End Set
    End Property
    Property Settings_Zeitraum_Mittag_bis() As String
        Get
            Return mSettings_Zeitraum_Mittag_bis
        End Get
        Set(ByVal value As String)

            mSettings_Zeitraum_Mittag_bis = value
        End Set
    End Property
    Property Settings_Zeitraum_Abends_von() As String
        Get
            Return mSettings_Zeitraum_Abends_von
        End Get
        Set(ByVal value As String)

            mSettings_Zeitraum_Abends_von = value
        End Set
    End Property
    Property Settings_Zeitraum_Abends_bis() As String
        Get
            Return mSettings_Zeitraum_Abends_bis
        End Get
        Set(ByVal value As String)

            mSettings_Zeitraum_Abends_bis = value
        End Set
    End Property
    Function Save()
        Dim strsql As String
        Dim rs As Recordset
        strsql = "Select [Settings_ID] from [ProgramSettings]"
        rs = ReceiveSQL(strsql)
        ' Nothing is written when the table has no rows.
        If (rs.EOF) = False Then
            ' Single quotes are doubled so values such as O'Neil become O''Neil inside the SQL
            ' literal. The WHERE clause targets the first row's Settings_ID.
            strsql = "Update ProgramSettings set Settings_Zeitraum_Mittag_von='" & Replace(mSettings_Zeitraum_Mittag_von, "'", "''") & "',Settings_Zeitraum_Mittag_bis='" & Replace(mSettings_Zeitraum_Mittag_bis, "'", "''") & "',Settings_Zeitraum_Abends_von='" & Replace(mSettings_Zeitraum_Abends_von, "'", "''") & "',Settings_Zeitraum_Abends_bis='" & Replace(mSettings_Zeitraum_Abends_bis, "'", "''") & "' where Settings_ID=" & rs.Fields("Settings_ID").Value
            SendSQL(strsql)
        End If
        rs.Close()
        ' The return value carries no information, so callers can ignore it.
        Return Nothing
    End Function
End Class
