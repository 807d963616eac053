' Loads every CallList row into grid_CallList when the form opens, with the newest call time
' first.
Imports System.Data.OleDb

Public Class frm_Anrufliste

    Private Sub Frm_Anrufliste_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim conn As New OleDbConnection
        Dim strsql As String
        Dim adp As OleDbDataAdapter
        Dim ds As DataSet

        conn.ConnectionString = ConnectStringADO
        conn.Open()
        ds = New DataSet
        adp = New OleDbDataAdapter
        strsql = "Select * from CallList order by Anrufzeit desc"
        adp.SelectCommand = New OleDbCommand(strsql, conn)
        ' The query string also names the filled table, and the grid lookup below uses the same
        ' string to find it.
        adp.Fill(ds, strsql)
        conn.Close()
        grid_CallList.DataSource = ds.Tables(strsql)
        adp = Nothing
        ds = Nothing
    End Sub
End Class
