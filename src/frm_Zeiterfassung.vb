' Shows and edits the time entries of one employee, whose ID the caller puts in Mitarbeiter_ID
' before the form loads. Load fetches the name for the title and the export, then
' ZeiterfassungTabelle fills the grid from ZeiterfassungView and sums the minutes of this month
' and last month into two labels. Inserts and deletes write through SendSQL and then reload the
' whole grid. ZeitEintragen writes the DateTimePicker value into the current Von or Bis cell and
' updates only that row. Stamping picks one of these paths by which of the two times are already
' set, and failures are only logged through SetLog.
Imports ADODB
Imports Reservierungsplan.mod_Main

Public Class frm_Zeiterfassung

    ''' <summary>
    ''' Every query, insert, update and delete on this form filters on this ID, so it must be set
    ''' before Load runs.
    ''' </summary>
    Friend Mitarbeiter_ID As Long
    ''' <summary>
    ''' Set once in Load and used only for the export file name.
    ''' </summary>
    Private MitarbeiterName As String

    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Reads the employee's name first, then builds the grid, so the title and MitarbeiterName
    ''' exist before any button can be used.
    ''' </summary>
    Private Sub Frm_Zeiterfassung_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim mitarbeiter As Kunde = New Kunde(False)
        mitarbeiter.LoadKundeWithID(Mitarbeiter_ID)
        Me.Text = "Zeiterfassung " & mitarbeiter.Name
        MitarbeiterName = mitarbeiter.Name
        mitarbeiter = Nothing
        ZeiterfassungTabelle()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid and both monthly totals from the database. NeueZeile, the delete button
    ''' and the refresh button call it after each change, which discards any unsaved grid state.
    ''' </summary>
    Private Sub ZeiterfassungTabelle()
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = ConnectStringADO
        conn.Open()
        Dim ds As New DataSet
        Dim da As New OleDb.OleDbDataAdapter

        ' Sorting by Zeiterfassung_ID descending puts the highest ID in row 0, and the stamp logic
        ' relies on that row after a reload.
        Dim SQL As String = "Select Zeiterfassung_ID,Zeiterfassung_Mitarbeiter_ID,Zeiterfassung_DatetimeFrom as Von,Zeiterfassung_DatetimeTo as Bis, Zeiterfassung_VonBisMinuten as Minuten from ZeiterfassungView where Zeiterfassung_Mitarbeiter_ID='" & Mitarbeiter_ID & "' order by Zeiterfassung_ID desc,Zeiterfassung_DatetimeFrom desc,Zeiterfassung_DatetimeTo desc"

        da.SelectCommand = New OleDb.OleDbCommand(SQL, conn)

        ' The table is named by the SQL text itself, so the DataSource lookup below must use the
        ' same string.
        da.Fill(ds, SQL)
        conn.Close()

        grid_Zeiterfassung.DefaultCellStyle.Font = New Font("Arial", 12)
        ' The rows are made as high as the font's line: Mono draws no text that does not fit.
        grid_Zeiterfassung.RowTemplate.Height = grid_Zeiterfassung.DefaultCellStyle.Font.Height + 9
        grid_Zeiterfassung.DataSource = ds.Tables(SQL)

        da = Nothing

        ds = Nothing

        ' The hidden columns stay in the grid because ZeitEintragen and the delete button read
        ' Zeiterfassung_ID from them. The column indices are 0 ID, 1 employee ID, 2 Von, 3 Bis, 4
        ' Minuten, and Cmd_Stempeln_Click depends on that order.
        grid_Zeiterfassung.Columns("Zeiterfassung_ID").Visible = False
        grid_Zeiterfassung.Columns("Zeiterfassung_Mitarbeiter_ID").Visible = False
        ' Windows puts the current cell on the first shown column, Von; Mono leaves it on the
        ' hidden ID, where a stamp would land.
        If grid_Zeiterfassung.Rows.Count > 0 Then grid_Zeiterfassung.CurrentCell = grid_Zeiterfassung.Rows(0).Cells("Von")


        ' Mono sizes the columns to their headers only; this fits them to the times.
        grid_Zeiterfassung.AutoResizeColumns()

        'Gesamtzeit diesen Monat
        Dim rst_ZeitSumme As Recordset = New Recordset
        ' The sum counts entries whose start falls in the current month and year. Both parts are
        ' needed, or the same month of other years would be added in.
        rst_ZeitSumme = ReceiveSQL("Select sum(Zeiterfassung_VonBisMinuten) as Minutes  from ZeiterfassungView where Zeiterfassung_Mitarbeiter_ID='" & Mitarbeiter_ID & "' and month(Zeiterfassung_DatetimeFrom)=" & Month(Now) & " and Year(Zeiterfassung_DatetimeFrom)=" & Year(Now))

        ' Prefixing "0" turns an empty sum from DBNull into "0", and for 125 minutes it passes
        ' "0125".
        lbl_ZeitDiesenMonat.Text = MinutesToTime("0" & rst_ZeitSumme.Fields("Minutes").Value, False) & " Gesamtzeit"

        rst_ZeitSumme.Close()

        ' DateAdd moves back one month before month and year are taken, so in January this asks
        ' for month 12 of the year before.
        rst_ZeitSumme = ReceiveSQL("Select sum(Zeiterfassung_VonBisMinuten) as Minutes  from ZeiterfassungView where Zeiterfassung_Mitarbeiter_ID='" & Mitarbeiter_ID & "' and month(Zeiterfassung_DatetimeFrom)=" & Month(DateAdd(DateInterval.Month, -1, Now)) & " and Year(Zeiterfassung_DatetimeFrom)=" & Year(DateAdd(DateInterval.Month, -1, Now)))

        lbl_ZeitLetztenMonat.Text = MinutesToTime("0" & rst_ZeitSumme.Fields("Minutes").Value, False) & " Gesamtzeit"
        rst_ZeitSumme.Close()
        rst_ZeitSumme = Nothing

    End Sub

    Private Sub Cmd_Neu_Click(sender As Object, e As EventArgs) Handles cmd_Neu.Click
        NeueZeile()
    End Sub

    ''' <summary>
    ''' Inserts a row with only the employee and a creation time, leaving Von and Bis empty for
    ''' later stamps. It reloads even when the insert failed, and the error only goes to the log.
    ''' </summary>
    Private Sub NeueZeile()
        Dim SQL As String = "Insert into Zeiterfassung (Zeiterfassung_Mitarbeiter_ID,Zeiterfassung_AngelegtAm) values (" & Mitarbeiter_ID & ",'" & Now & "')"
        Dim ErrorStr As String = SendSQL(SQL)

        If ErrorStr <> "" Then
            SetLog("ERROR => add time from Mitarbeiter_ID=" & Mitarbeiter_ID & " => " & ErrorStr)
        End If

        'jetzt neu laden
        ZeiterfassungTabelle()

    End Sub

    Private Sub Grid_Zeiterfassung_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid_Zeiterfassung.CellContentClick
    End Sub

    ''' <summary>
    ''' Copies a clicked date into the picker, so an existing time can be adjusted rather than typed
    ''' anew. Cells without a date leave the picker unchanged.
    ''' </summary>
    Private Sub grid_Zeiterfassung_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grid_Zeiterfassung.CellMouseClick

        'lade Zeit aus Tabelle in Picker
        If grid_Zeiterfassung.SelectedCells.Count > 0 AndAlso IsDate(grid_Zeiterfassung.SelectedCells(0).Value) Then
            DateTimePicker1.Value = grid_Zeiterfassung.SelectedCells(0).Value
        End If

    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged

    End Sub

    Private Sub Cmd_Uebernehmen_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Cmd_Übernehmen_Click(sender As Object, e As EventArgs) Handles cmd_Übernehmen.Click
        ZeitEintragen()
    End Sub

    ''' <summary>
    ''' Writes the picker value to the grid cell and to the database column that matches it. Only
    ''' the Minuten cell of that row is recomputed here, so the monthly labels stay as they were
    ''' until the next reload.
    ''' </summary>
    Private Sub ZeitEintragen()
        Dim SQL As String
        ' The column check uses CurrentCell but the value goes into SelectedCells(0), so these
        ' must be the same single cell.
        If grid_Zeiterfassung.SelectedCells.Count <> 1 Then Exit Sub
        ' Only Von and Bis take a time.
        If grid_Zeiterfassung.Columns(grid_Zeiterfassung.CurrentCell.ColumnIndex).Name <> "Von" And grid_Zeiterfassung.Columns(grid_Zeiterfassung.CurrentCell.ColumnIndex).Name <> "Bis" Then Exit Sub

        grid_Zeiterfassung.SelectedCells(0).Value = DateTimePicker1.Value

        ' The ID comes from the hidden column of the current row, so no reload is needed to know
        ' which record to update.
        Dim ID As String = grid_Zeiterfassung.Rows(grid_Zeiterfassung.CurrentCell.RowIndex).Cells("Zeiterfassung_ID").Value

        'von oder bis?
        If grid_Zeiterfassung.Columns(grid_Zeiterfassung.CurrentCell.ColumnIndex).Name = "Von" Then
            ' The employee ID is added to the filter, so an ID from another employee's row cannot
            ' change it.
            SQL = "Update Zeiterfassung set Zeiterfassung_DatetimeFrom='" & grid_Zeiterfassung.SelectedCells(0).Value & "' where Zeiterfassung_ID=" & ID & " and Zeiterfassung_Mitarbeiter_ID=" & Mitarbeiter_ID
        End If
        If grid_Zeiterfassung.Columns(grid_Zeiterfassung.CurrentCell.ColumnIndex).Name = "Bis" Then
            SQL = "Update Zeiterfassung set Zeiterfassung_DatetimeTo='" & grid_Zeiterfassung.SelectedCells(0).Value & "' where Zeiterfassung_ID=" & ID & " and Zeiterfassung_Mitarbeiter_ID=" & Mitarbeiter_ID
        End If
        ' SQL is always set here, because the check above lets only Von and Bis through.
        Dim ErrorStr As String = SendSQL(SQL)

        If ErrorStr <> "" Then
            SetLog("ERROR => update time from Mitarbeiter_ID=" & Mitarbeiter_ID & " to " & DateTimePicker1.Value & " => " & ErrorStr)
        End If

        'update minutes
        If IsDate(grid_Zeiterfassung.Rows(grid_Zeiterfassung.CurrentCell.RowIndex).Cells("Von").Value) And IsDate(grid_Zeiterfassung.Rows(grid_Zeiterfassung.CurrentCell.RowIndex).Cells("Bis").Value) Then
            ' DateDiff counts minute boundaries crossed. Von 08:00 and Bis 12:30 give 270, and
            ' 08:00:50 to 08:01:10 gives 1. A Bis before Von gives a negative count.
            grid_Zeiterfassung.Rows(grid_Zeiterfassung.CurrentCell.RowIndex).Cells("Minuten").Value =
                DateDiff(DateInterval.Minute, CDate(grid_Zeiterfassung.Rows(grid_Zeiterfassung.CurrentCell.RowIndex).Cells("Von").Value), CDate(grid_Zeiterfassung.Rows(grid_Zeiterfassung.CurrentCell.RowIndex).Cells("bis").Value))
        End If
        grid_Zeiterfassung.AutoResizeColumns()

    End Sub

    Private Sub Cmd_Aktualisieren_Click(sender As Object, e As EventArgs) Handles cmd_Aktualisieren.Click
        'Tabelle neu laden
        ZeiterfassungTabelle()
    End Sub

    ''' <summary>
    ''' Deletes the record of the current row for this employee, then reloads the grid. A failure is
    ''' only logged.
    ''' </summary>
    Private Sub Cmd_Löschen_Click(sender As Object, e As EventArgs) Handles cmd_Löschen.Click
        If grid_Zeiterfassung.SelectedCells.Count <> 1 Then Exit Sub

        'Id ermitteln
        Dim ID As String = grid_Zeiterfassung.Rows(grid_Zeiterfassung.CurrentCell.RowIndex).Cells("Zeiterfassung_ID").Value
        Dim SQL As String = "Delete from Zeiterfassung where Zeiterfassung_ID=" & ID & " and Zeiterfassung_Mitarbeiter_ID=" & Mitarbeiter_ID
        Dim ErrorStr As String = SendSQL(SQL)

        If ErrorStr <> "" Then
            SetLog("ERROR => update time from Mitarbeiter_ID=" & Mitarbeiter_ID & " to " & DateTimePicker1.Value & " => " & ErrorStr)
        End If

        'Tabelle neu laden
        ZeiterfassungTabelle()
    End Sub

    ''' <summary>
    ''' Fills the next free time of the selected row with the picker value. Column indices above 3
    ''' (Minuten) are refused.
    ''' </summary>
    Private Sub Cmd_Stempeln_Click(sender As Object, e As EventArgs) Handles cmd_Stempeln.Click

        'es darf immer nur eine Zelle selected sein
        If grid_Zeiterfassung.SelectedCells.Count <> 1 Then Exit Sub

        'es darf nur in den ersten 4 spaten gestempelt werden
        If grid_Zeiterfassung.SelectedCells(0).ColumnIndex > 3 Then Exit Sub

        'wenn in dieser Spalte XX das Datum leer ist UND in XX+1 ebenfalls
        If Not IsDate(grid_Zeiterfassung.Rows(grid_Zeiterfassung.SelectedCells(0).RowIndex).Cells(grid_Zeiterfassung.SelectedCells(0).ColumnIndex).Value) And Not IsDate(grid_Zeiterfassung.Rows(grid_Zeiterfassung.SelectedCells(0).RowIndex).Cells(grid_Zeiterfassung.SelectedCells(0).ColumnIndex + 1).Value) And grid_Zeiterfassung.SelectedCells(0).ColumnIndex < 4 Then
            'dann Stempel in diese 1. freie Spalte
            grid_Zeiterfassung.Rows(grid_Zeiterfassung.SelectedCells(0).RowIndex).Cells(grid_Zeiterfassung.SelectedCells(0).ColumnIndex).Selected = True
            ' Both this cell and the next are empty, as in a fresh row with Von selected, so the
            ' stamp goes into this cell.
            ZeitEintragen()

            'wenn in dieser Spalte XX das Datum eingetragen ist UND in XX+1 ebenfalls
        ElseIf IsDate(grid_Zeiterfassung.Rows(grid_Zeiterfassung.SelectedCells(0).RowIndex).Cells(grid_Zeiterfassung.SelectedCells(0).ColumnIndex).Value) And IsDate(grid_Zeiterfassung.Rows(grid_Zeiterfassung.SelectedCells(0).RowIndex).Cells(grid_Zeiterfassung.SelectedCells(0).ColumnIndex + 1).Value) And grid_Zeiterfassung.SelectedCells(0).ColumnIndex < 4 Then
            'Neue Zeile und dann in alte Zeile stempeln
            grid_Zeiterfassung.Rows(grid_Zeiterfassung.SelectedCells(0).RowIndex).Cells(grid_Zeiterfassung.SelectedCells(0).ColumnIndex).Selected = True
            ' Both times are set, so a new row is inserted. The reload in NeueZeile moves the
            ' current cell to Von of row 0, the highest ID, and ZeitEintragen writes there.
            NeueZeile()
            ZeitEintragen()
        ElseIf IsDate(grid_Zeiterfassung.Rows(grid_Zeiterfassung.SelectedCells(0).RowIndex).Cells(grid_Zeiterfassung.SelectedCells(0).ColumnIndex).Value) And grid_Zeiterfassung.SelectedCells(0).ColumnIndex + 1 < 4 Then
            ' Von is set and Bis is empty, so the current cell moves one column to the right
            ' before stamping. The ColumnIndex + 1 < 4 check keeps this from stepping from Bis
            ' into Minuten.
            grid_Zeiterfassung.CurrentCell = grid_Zeiterfassung.Rows(grid_Zeiterfassung.SelectedCells(0).RowIndex).Cells(grid_Zeiterfassung.SelectedCells(0).ColumnIndex + 1)
            ZeitEintragen()
        End If

    End Sub

    Private Sub Cmd_ExcelExport_Click(sender As Object, e As EventArgs) Handles cmd_ExcelExport.Click
        ' The file is named from the employee name that Load stored.
        DataGridViewToCSV(grid_Zeiterfassung, "Zeiten_" & MitarbeiterName, False)
    End Sub
End Class
