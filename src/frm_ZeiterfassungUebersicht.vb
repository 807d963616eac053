' Shows time-tracking entries in a grid, filtered by employee, month and year, with the total
' minutes of the shown rows in a label. On load, the filter boxes are filled while `BlockChange`
' stops the query from running, and then the query runs once. After that, each change of selection
' in a filter box rebuilds the query and the total. Resizing lays out the grid below the toolbar,
' and a button exports the grid to CSV.
Imports System.Data.OleDb

Public Class frm_ZeiterfassungUebersicht
    ''' <summary>
    ''' While true, `ZeiterfassungTabelle` returns at once, so setting the filter boxes in `Load`
    ''' does not start a query for each change.
    ''' </summary>
    Dim BlockChange As Boolean = False
    Friend Mitarbeiter_ID As Long
    ''' <summary>
    ''' Builds one WHERE clause that is used for both the grid query and the sum query, so the total
    ''' always matches the listed rows.
    ''' </summary>
    Private Sub ZeiterfassungTabelle()
        If BlockChange Then Exit Sub
        Dim Con As New OleDbConnection

        Con.ConnectionString = ConnectStringADO


        Con.Open()

        Dim DB As New DataSet
        Dim DA As New OleDbDataAdapter

        Dim sqlSelect, sqlWhere As String
        ' The placeholders `#1` to `#3` are each either filled in or removed, and the finished
        ' clause then replaces `#4` in the select.
        sqlWhere = " where #1 #2 #3 "
        sqlSelect = "Select Zeiterfassung_ID,Zeiterfassung_Mitarbeiter_ID,Mitarbeiter_Name, Zeiterfassung_DatetimeFrom as Von,Zeiterfassung_DatetimeTo as Bis, Zeiterfassung_VonBisMinuten as Minuten from ZeiterfassungView #4  order by Mitarbeiter_Name asc,Zeiterfassung_DatetimeFrom desc,Zeiterfassung_DatetimeTo desc"
        If com_Mitarbeiter.Text.ToString = "" Then
            ' With no employee chosen, this condition still gives the clause a first term, so the
            ' month and year conditions can start with "and".
            sqlWhere = Replace(sqlWhere, "#1", " Mitarbeiter_Name<>''")
        Else
            ' Doubling single quotes keeps a name containing an apostrophe from ending the SQL
            ' literal.
            sqlWhere = Replace(sqlWhere, "#1", " Mitarbeiter_Name='" & Replace(com_Mitarbeiter.Text, "'", "''") & "'")
        End If
        If com_Monat.Text.ToString <> "" Then
            sqlWhere = Replace(sqlWhere, "#2", " and month(Zeiterfassung_DatetimeFrom)=" & GetMonthValueFromDescription(com_Monat.Text.ToString) & "")
        End If
        If com_Jahr.Text.ToString <> "" Then
            ' A year text of "2024" adds "and year(Zeiterfassung_DatetimeFrom)=2024", while
            ' non-numeric text gives `Val` 0.
            sqlWhere = Replace(sqlWhere, "#3", " and year(Zeiterfassung_DatetimeFrom)=" & CLng(Val(com_Jahr.Text)) & "")
        End If
        ' Placeholders left unfilled because their box was empty are removed, so they add no
        ' condition.
        sqlWhere = Replace(sqlWhere, "#1", "")
        sqlWhere = Replace(sqlWhere, "#2", "")
        sqlWhere = Replace(sqlWhere, "#3", "")
        sqlSelect = Replace(sqlSelect, "#4", sqlWhere)

        DA.SelectCommand = New OleDbCommand(sqlSelect, Con)
        ' The table is named by the SQL text, and the same key fetches it again for the data
        ' source.
        DA.Fill(DB, sqlSelect)
        Con.Close()
        grid_Zeiterfassung.DefaultCellStyle.Font = New Drawing.Font("Arial", 12)
        ' The rows are made as high as the font's line: Mono draws no text that does not fit.
        grid_Zeiterfassung.RowTemplate.Height = grid_Zeiterfassung.DefaultCellStyle.Font.Height + 9
        grid_Zeiterfassung.DataSource = DB.Tables(sqlSelect)

        DA = Nothing
        DB = Nothing


        ' The ID columns are hidden but stay in the bound table.
        grid_Zeiterfassung.Columns("Zeiterfassung_ID").Visible = False
        grid_Zeiterfassung.Columns("Zeiterfassung_Mitarbeiter_ID").Visible = False
        ' Mono sizes the columns to their headers only; this fits them to the times.
        grid_Zeiterfassung.AutoResizeColumns()

        Dim rs As New ADODB.Recordset
        rs = ReceiveSQL("Select sum(Zeiterfassung_VonBisMinuten) as Minutes  from ZeiterfassungView " & sqlWhere)
        ' Prefixing "0" turns a null sum from no matching rows into 0, and a value of 125 becomes
        ' "0125", which is still 125.
        lbl_ZeitDiesenMonat.Text = MinutesToTime(CLng("0" & rs.Fields("Minutes").Value), False) & " Gesamtzeit"
        rs.Close()
        rs = Nothing
    End Sub
    Private Sub Frm_ZeiterfassungUebersicht_Load(sender As Object, e As EventArgs) Handles Me.Load
        BlockChange = True
        com_Jahr.Text = DateAndTime.Year(Now).ToString
        com_Monat.Text = GetMonthDescriptionFromValue(DateAndTime.Month(Now).ToString)
        ' The empty first entry lets the user choose all employees.
        com_Mitarbeiter.Items.Add("")

        Dim rs As New ADODB.Recordset
        rs = ReceiveSQL("Select Mitarbeiter_Name from ZeiterfassungView group by  Mitarbeiter_Name order by Mitarbeiter_Name asc")

        Do While Not rs.EOF
            com_Mitarbeiter.Items.Add(rs.Fields("Mitarbeiter_Name").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        BlockChange = False
        ' Runs the first query only after the year, month and employee list are all set.
        ZeiterfassungTabelle()
    End Sub

    Private Sub frm_ZeiterfassungUebersicht_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        grid_Zeiterfassung.Top = ToolStrip1.Height
        grid_Zeiterfassung.Left = 1
        grid_Zeiterfassung.Width = Me.Width - 24
        ' The grid fills the form between the toolbar and the status strip.
        grid_Zeiterfassung.Height = Me.Height - ToolStrip1.Height - ToolStripStatusLabel2.Height - 44

    End Sub

    Private Sub Com_Mitarbeiter_Click(sender As Object, e As EventArgs) Handles com_Mitarbeiter.Click

    End Sub

    Private Sub com_Mitarbeiter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles com_Mitarbeiter.SelectedIndexChanged
        ZeiterfassungTabelle()
    End Sub

    Private Sub Com_Jahr_Click(sender As Object, e As EventArgs) Handles com_Jahr.Click

    End Sub

    Private Sub com_Jahr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles com_Jahr.SelectedIndexChanged
        ZeiterfassungTabelle()
    End Sub

    Private Sub Com_Monat_Click(sender As Object, e As EventArgs) Handles com_Monat.Click

    End Sub

    Private Sub com_Monat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles com_Monat.SelectedIndexChanged
        ZeiterfassungTabelle()
    End Sub

    Private Sub Cmd_ExcelExport_Click(sender As Object, e As EventArgs) Handles cmd_ExcelExport.Click
        ' Exports whatever the grid currently shows, so the active filters decide which rows are
        ' written.
        DataGridViewToCSV(grid_Zeiterfassung, "Gesamtuebersicht", False)
    End Sub
End Class
