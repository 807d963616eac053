' Loads reservations from a database view into grid_Termine on the main form, then sets up its
' columns and row colours. LoadTerminTabelle starts from an SQL template holding the tokens ##2,
' ##3, ##4, ##7 and ##ORDER. It replaces each token with a filter or sort clause, or with empty
' text, depending on its arguments and on the form's menu item and settings. It then fills a
' DataSet, binds its table to the grid, and shows or hides columns for the small or full table
' mode. Once the rows are bound, it calls SelectTerminByID to select a requested reservation.
Imports System.Web
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.StartPanel
Imports System.Drawing.Printing

Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the filled DataSet and also binds it to grid_Termine. A non-empty mLike switches to
    ''' a text search over 14 columns. mTischID or mRaumID above zero adds a table or room filter.
    ''' If mTerminDateRange is a date, the three flags ForceShowAll, ShowAllFromDate and
    ''' ShowOnlyThisDay pick one date clause. ForGantt changes the view and the sort order, but only
    ''' when mLike is empty.
    ''' </summary>
    Public Function LoadTerminTabelle(Optional ByVal mLike As String = "", Optional ByVal mIDTerminSelect As Long = 0, Optional mTischID As Long = 0, Optional mTerminDateRange As Date = #12:00:00 AM#, Optional mTerminDauer As Long = 0, Optional ShowAllFromDate As Boolean = False, Optional mRaumID As Long = 0, Optional ShowOnlyThisDay As Boolean = False, Optional ForGantt As Boolean = False, Optional ForceShowAll As Boolean = False) As DataSet
    '
        Cursor.Current = Cursors.WaitCursor
    '
        If ProRaumToolStripMenuItem.Checked = False Then
            
            ' With the per-room menu item unchecked, the caller's values are overridden. The room
            ' filter is dropped, and a given date then shows only that day, unless ForceShowAll is
            ' set.
            mRaumID = 0
            ShowAllFromDate = True
            ShowOnlyThisDay = True
            
        End If
    '
        SetLog("Load reservation table with " & mLike & ", " & mIDTerminSelect & ", " & mTischID & ", " & mTerminDateRange & ", " & mTerminDauer & ", " & ShowAllFromDate & ", " & mRaumID)
        '
        On Error Resume Next
        '
        mLike = Trim(mLike)
'
        Dim mConnection As System.Data.OleDb.OleDbConnection
        mConnection = New System.Data.OleDb.OleDbConnection
        mConnection.ConnectionString = ConnectStringADO
'
        Dim eZeit As Double
        ' Keeps retrying Open for up to 10 seconds, with a short pause between tries. After that the
        ' failure is logged and goes to the caller.
        eZeit = DateAndTime.Timer
        Do
            ' Err.Clear runs just before each Open, so Err.Description here comes from the most
            ' recent failed attempt.
            If DateAndTime.Timer > eZeit + 10 Then
                Dim OpenError As String = "ERROR in SQL connection => " & Err.Description
                SetLog(OpenError)
                ' Error trapping must be switched back on before the Throw. Otherwise Resume Next
                ' would swallow the exception and the loop would go on.
                On Error GoTo 0
                Throw New Exception(OpenError)
            End If
            Err.Clear()
            mConnection.Open()
            ' Under On Error Resume Next a failed Open raises nothing, so Err.Number is the only
            ' sign of failure.
            If Err.Number = 0 Then Exit Do
            Threading.Thread.Sleep(500)
        Loop
        SetLog("Connection open ok")
        '
        On Error GoTo 0
    '
        Dim ds As DataSet
        ds = New DataSet
        '
        Dim da As OleDb.OleDbDataAdapter
        da = New OleDb.OleDbDataAdapter
        '
        Dim mySQL, felder As String
        '
        If TermineKleineTabelle = "1" Then
            ' Both lists select the same columns under the same aliases, only in a different
            ' order. The grid code below looks up columns by these aliases, so renaming one also
            ' needs a change there. Name falls back to the free guest name when Termin_Kunde_ID is
            ' 0. Dok is 1 when Dokument_Name is non-empty.
            felder = "Termin_Wahrgenommen,Termin_ID,Termin_Kunde_ID,Termin_VonDatumUhrzeit as Reservierdatum,Termin_Anzahl_Personen as Anz,case when Termin_Kunde_ID=0 then Termin_FreierGastname else Kunde_Name end as Name,Termin_Raum_Name_Collection as Raum,Termin_Raum_ID_Collection as Termin_Raum_ID_Collection,Termin_Raumreservierung as Rr,Termin_Tisch_Name_Collection as Tisch,Termin_Tisch_ID_Collection  as Termin_Tisch_ID_Collection,Termin_Dauer as Dauer,Termin_Bemerkung as TBemerkung,case when Dokument_Name<>'' then CAST(1 AS BIT) ELSE CAST(0 AS BIT) end as Dok,Kunde_Mail as Mail,Kunde_Fax as Fax,Kunde_Handy as Handy,Kunde_Strasse as Strasse,Kunde_Wohnort as Wohnort,Kunde_PLZ as PLZ,Termin_Telefonnummer as AngerufeneNr,Anlass_text as Anlass,Kunde_Bemerkung as KBemerkung,Kunde_Notiz as KNotiz,Mitarbeiter_Name as [Angelegt von]"
        Else
            felder = "Termin_Wahrgenommen,Termin_ID,Termin_Kunde_ID,Termin_Raum_Name_Collection as Raum,Termin_Raum_ID_Collection as Termin_Raum_ID_Collection,Termin_Raumreservierung as Rr,Termin_Tisch_Name_Collection as Tisch,Termin_Tisch_ID_Collection  as Termin_Tisch_ID_Collection,Termin_VonDatumUhrzeit as Reservierdatum,Termin_Dauer as Dauer,case when Termin_Kunde_ID=0 then Termin_FreierGastname else Kunde_Name end as Name,Termin_Anzahl_Personen as Anz,Termin_Bemerkung as TBemerkung,case when Dokument_Name<>'' then CAST(1 AS BIT) ELSE CAST(0 AS BIT) end as Dok,Kunde_Mail as Mail,Kunde_Fax as Fax,Kunde_Handy as Handy,Kunde_Strasse as Strasse,Kunde_Wohnort as Wohnort,Kunde_PLZ as PLZ,Termin_Telefonnummer as AngerufeneNr,Anlass_text as Anlass,Kunde_Bemerkung as KBemerkung,Kunde_Notiz as KNotiz,Mitarbeiter_Name as [Angelegt von]"
        End If

        '
        If mLike = "" Then
            '
            'Interaktive Liste suchen nach Tisch oder Kunde
            '
            mySQL = "Select " + felder + " from TermineView where Termin_VonDatumUhrzeit>='" & DateAdd("d", -7, Now()) & "' and ##7 ##2 ##3 ##4 ##ORDER"
        Else
            ' The 14 '?' marks are positional OleDb parameters, and their count must match the
            ' loop that adds them. Both templates keep only rows starting at most 7 days before
            ' now. Both also keep only rows with an empty Termin_GUID: here it is written out,
            ' while the other template gets it from the ##7 token.
            mySQL = "Select " + felder + " from TermineView where Termin_VonDatumUhrzeit>='" & DateAdd("d", -7, Now()) & "' and Termin_GUID ='' and (Kunde_Name like ? or Termin_FreierGastname like ? or Termin_Raum_Name_Collection like ? or Kunde_Mail like ? or Kunde_Fax like ? or Kunde_Handy like ? or Kunde_Strasse like ? or Kunde_Wohnort like ? or Kunde_PLZ like ? or Anlass_text like ? or Kunde_Bemerkung like ? or Termin_Telefonnummer like ? or Termin_Bemerkung like ? or Kunde_Notiz like ?)  ##2 ##3 ##4 ##ORDER"
        End If
        '
        If mTischID > 0 Then mySQL = Replace(mySQL, "##2", " and (',' + Termin_Tisch_ID_Collection + ',' like '%," & mTischID & ",%' or Termin_Tisch_ID_Collection is null)")
        '
        If mRaumID > 0 Then
            ' The ID list is wrapped in commas so that LIKE matches whole IDs only. For room 3,
            ' the collection "13,3" becomes ",13,3,", which matches '%,3,%', while "13,31" does
            ' not. Rows with a null collection are kept as well.
            mySQL = Replace(mySQL, "##4", " and (',' + Termin_Raum_ID_Collection + ',' like '%," & mRaumID & ",%' or Termin_Raum_ID_Collection is null)")
        End If
        '
        If myIsDate(mTerminDateRange) Then
            ' ForceShowAll takes precedence over the other two flags and keeps every row starting
            ' on or after the given date.
            If ForceShowAll = True Then
                mySQL = Replace(mySQL, "##3", " and cast(Termin_VonDatumUhrzeit as date)>='" & Format(mTerminDateRange, "dd.MM.yyyy") & "'")
            Else
                If ShowAllFromDate = False Then
                    ' Keeps rows that start on or after the date, or that start before it and are
                    ' still running at midnight of it. Termin_Dauer is counted in minutes. All
                    ' kept rows must start no later than VorschauInTagen days after the date.
                    ' Example: date the 10th, preview 3, gives starts up to the 13th at 00:00. A
                    ' booking at 22:00 on the 9th with Dauer 180 ends at 01:00 on the 10th, so it
                    ' is included.
                    mySQL = Replace(mySQL, "##3", " and (((cast(Termin_VonDatumUhrzeit as datetime)>='" & Format(mTerminDateRange, "dd.MM.yyyy") & "') or (cast(Termin_VonDatumUhrzeit as datetime)<='" & Format(mTerminDateRange, "dd.MM.yyyy") & "' and dateadd(n,Termin_Dauer,Termin_VonDatumUhrzeit)>'" & Format(mTerminDateRange, "dd.MM.yyyy") & "'))) and Termin_VonDatumUhrzeit<= dateadd(d," & VorschauInTagen & ",'" & Format(mTerminDateRange, "dd.MM.yyyy") & "')")
                Else
                    If ShowOnlyThisDay = True Then
                        mySQL = Replace(mySQL, "##3", " and cast(Termin_VonDatumUhrzeit as date)='" & Format(mTerminDateRange, "dd.MM.yyyy") & "'")
                    Else
                        mySQL = Replace(mySQL, "##3", " and cast(Termin_VonDatumUhrzeit as date)>='" & Format(mTerminDateRange, "dd.MM.yyyy") & "'")
                    End If
                End If
            End If
        End If
        ' Any token not filled above is removed here. These lines must stay after the filter
        ' replacements, or the filters would find no token left to replace.
        mySQL = Replace(mySQL, "##2", "")
        mySQL = Replace(mySQL, "##3", "")
        mySQL = Replace(mySQL, "##4", "")
        mySQL = Replace(mySQL, "##7", "Termin_GUID =''")
        '
        If mLike <> "" Then
            ' Search results are listed newest first. Otherwise rows are ordered by start time
            ' ascending, or, for the Gantt case, by ID and room name.
            mySQL = Replace(mySQL, "##ORDER", " order by Termin_VonDatumUhrzeit desc")
        Else
            If ForGantt = True Then
                mySQL = Replace(mySQL, "##ORDER", " order by Termin_ID asc, Termin_Raum_Name_Collection asc")
                ' The match relies on the spaces around the view name, exactly as in the
                ' template's " from TermineView where".
                mySQL = Replace(mySQL, " TermineView ", " TermineViewGantt ")
            Else
                mySQL = Replace(mySQL, "##ORDER", " order by Termin_VonDatumUhrzeit asc")
            End If
        End If
        '
        Dim Zeit2 As Double
        '
        Zeit2 = DateAndTime.Timer
        '
        da.SelectCommand = New OleDb.OleDbCommand(mySQL, mConnection)
        If mLike <> "" Then
            Dim iPar As Integer
            For iPar = 1 To 14
                ' Every '?' gets the same %text% pattern, so a row matches if any of the 14
                ' columns contains the search text. OleDb binds these by position, not by name.
                da.SelectCommand.Parameters.AddWithValue("@Like" & iPar, "%" & mLike & "%")
            Next
        End If
        ' The table is named by the full SQL text. mySQL must not change before the grid looks the
        ' table up by that same string.
        ' Closed again before Fill, which then opens and closes it itself, also when the query fails.
        mConnection.Close()
        da.Fill(ds, mySQL)
        '
        '
        SetLog("Load reservation table sql answer in " & DateAndTime.Timer - Zeit2)
        '
        If grid_Termine.Columns.Contains("img") = False Then
        
            'Bild column
            Dim imgColumn As New DataGridViewImageColumn

            ' Grafik einlesen
            Dim img As Image = Image.FromFile(IO.Path.Combine(GetAppPath(), "Edit.png"))

            ' Grafik zuweisen
            imgColumn.Image = img

            ' Column einfügen
            grid_Termine.Columns.Add(imgColumn)

            ' The name is set after Add. The Contains check above finds the column by this name on
            ' later calls, so the column and its image are created only once.
            imgColumn.HeaderText = ""
            imgColumn.Name = "img"
            imgColumn.ToolTipText = "Termin ändern"
        
        End If
        

        ' Das DataGridView mit Daten aus einer Tabelle füllen
            
        grid_Termine.DataSource = ds.Tables(mySQL)
        
        ' The result is assigned before the local ds is set to Nothing. The caller still receives
        ' the DataSet.
        LoadTerminTabelle = ds
        '
        lbl_Reservierungsanzahl.Text = CStr(grid_Termine.RowCount) & " aktuelle Liste"
        mConnection.Close()
        mConnection = Nothing
        da = Nothing
        ds = Nothing
        '
        ' Spaltenüberschriften einstellen
        '
        If TermineKleineTabelle = "1" Then
            ' Small mode hides the IDs, contact and detail columns. Columns never set here, such
            ' as Name, Anz, Raum, Tisch and Reservierdatum, stay visible.
            grid_Termine.Columns("Termin_Wahrgenommen").Visible = True
            grid_Termine.Columns("Termin_ID").Visible = False
            grid_Termine.Columns("Termin_Kunde_ID").Visible = False
            grid_Termine.Columns("Termin_Raum_ID_Collection").Visible = False
            grid_Termine.Columns("Termin_Tisch_ID_Collection").Visible = False
            grid_Termine.Columns("Dauer").Visible = False
            grid_Termine.Columns("Dok").Visible = False
            grid_Termine.Columns("Mail").Visible = False
            grid_Termine.Columns("Fax").Visible = False
            grid_Termine.Columns("Handy").Visible = False
            grid_Termine.Columns("Strasse").Visible = False
            grid_Termine.Columns("Wohnort").Visible = False
            grid_Termine.Columns("PLZ").Visible = False
            grid_Termine.Columns("AngerufeneNr").Visible = False
            grid_Termine.Columns("Anlass").Visible = False
            grid_Termine.Columns("KBemerkung").Visible = False
            grid_Termine.Columns("KNotiz").Visible = False
            grid_Termine.Columns("Angelegt von").Visible = False
            '
            grid_Termine.Columns("Termin_Wahrgenommen").HeaderText = "Te"
            grid_Termine.Columns("Termin_Wahrgenommen").ToolTipText = "Termin erledigt"
        Else
            ' Full mode first makes every column visible, which undoes any hiding left from an
            ' earlier small-mode call. The customer and ID-collection columns are then hidden
            ' again below.
            grid_Termine.Columns("Termin_Wahrgenommen").Visible = True
            grid_Termine.Columns("Termin_ID").Visible = True
            grid_Termine.Columns("Termin_Kunde_ID").Visible = True
            grid_Termine.Columns("Termin_Raum_ID_Collection").Visible = True
            grid_Termine.Columns("Termin_Tisch_ID_Collection").Visible = True
            grid_Termine.Columns("Dauer").Visible = True
            grid_Termine.Columns("Dok").Visible = True
            grid_Termine.Columns("Mail").Visible = True
            grid_Termine.Columns("Fax").Visible = True
            grid_Termine.Columns("Handy").Visible = True
            grid_Termine.Columns("Strasse").Visible = True
            grid_Termine.Columns("Wohnort").Visible = True
            grid_Termine.Columns("PLZ").Visible = True
            grid_Termine.Columns("AngerufeneNr").Visible = True
            grid_Termine.Columns("Anlass").Visible = True
            grid_Termine.Columns("KBemerkung").Visible = True
            grid_Termine.Columns("KNotiz").Visible = True
            grid_Termine.Columns("Angelegt von").Visible = True
            '
            grid_Termine.Columns("img").ToolTipText = "Termin ändern"
            grid_Termine.Columns("Rr").ToolTipText = "Raum reserviert"
            grid_Termine.Columns("Rr").ReadOnly = True

            grid_Termine.Columns("Dok").ToolTipText = "Dokumente vorhanden"
            grid_Termine.Columns("Dok").ReadOnly = True
            '
            grid_Termine.Columns("Termin_Wahrgenommen").HeaderText = "Te"
            grid_Termine.Columns("Termin_Wahrgenommen").ToolTipText = "Termin erledigt"
            grid_Termine.Columns("Termin_ID").HeaderText = "ID"
            '
            grid_Termine.Columns("Termin_Kunde_ID").Visible = False
            grid_Termine.Columns("Termin_Tisch_ID_Collection").Visible = False
            grid_Termine.Columns("Termin_Raum_ID_Collection").Visible = False
            '
        End If
        '
        If mIDTerminSelect > 0 Then
            ' This call comes after binding because SelectTerminByID searches the grid's rows, not
            ' the DataSet.
            SelectTerminByID(mIDTerminSelect)
        End If
        '
        'Termine in der Tabelle mit Farben versehen
        '
        Dim g As DataGridViewRow
        For Each g In grid_Termine.Rows
            ' Rows are coloured by the hour of Reservierdatum. The start hour counts and the end
            ' hour does not. With a lunch window of 11 to 15, a 14:30 booking turns yellow and a
            ' 15:00 booking does not. If the lunch and evening windows overlap, light green wins
            ' because it is applied second.
            If Hour(g.Cells("Reservierdatum").Value) >= CLng(mySettings.Settings_Zeitraum_Mittag_von) And Hour(g.Cells("Reservierdatum").Value) < CLng(mySettings.Settings_Zeitraum_Mittag_bis) Then
                g.DefaultCellStyle.BackColor = Color.Yellow
            End If
            If Hour(g.Cells("Reservierdatum").Value) >= CLng(mySettings.Settings_Zeitraum_Abends_von) And Hour(g.Cells("Reservierdatum").Value) < CLng(mySettings.Settings_Zeitraum_Abends_bis) Then
                g.DefaultCellStyle.BackColor = Color.LightGreen
            End If
        Next
        '
        '
        SetLog("Create reservation table with in " & DateAndTime.Timer - Zeit2)
        Cursor.Current = Cursors.Default
        '

    End Function
    ''' <summary>
    ''' Selects the first row whose Termin_ID equals myID, and stops there. It does not itself clear
    ''' rows that are already selected. If no row matches, the grid is left unchanged.
    ''' </summary>
    Private Sub SelectTerminByID(myID As Long)
        Dim i As DataGridViewRow
        For Each i In grid_Termine.Rows
            If i.Cells("Termin_ID").Value = myID Then
                i.Selected = True
                ' Scrolls so the matching row is the top visible row.
                grid_Termine.FirstDisplayedScrollingRowIndex = i.Index
                Exit For
            End If
        Next
    End Sub
End Class
