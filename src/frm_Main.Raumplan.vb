' Builds and refreshes the room plan on the main form: one tab per room, each holding table
' buttons that get a seat progress bar, a full-table button and an info label, plus an overview
' list with one bar per room and one bar for bookings without a seat. TischeInit must run once
' before TischeUpdate, because the update finds its controls by the names and tags set up there.
' Date changes from the picker, the calendar and the window radio buttons restart
' tim_RefreshTische, whose single tick calls RefreshTische, which then calls TischeUpdate for the
' chosen day and time. Click handlers on the created controls open a new appointment form, filter
' the appointment grid, or pass table and room to an appointment form already open.
Imports Framework.Controls

Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Books a whole room. The sender is a room button from TischeInit, whose Tag is the tab's Tag
    ''' as it was before TischeInit replaced it with the room ID.
    ''' </summary>
    Private Sub RaumKomplettClick(sender As Object, e As EventArgs)

        ' Only one appointment form is handled at a time, so nothing happens while one is open.
        If TerminFormIsOpen() Then
            Exit Sub
        End If


        Dim mRaum As Raum


        mRaum = New Raum(sender.Tag, "")

        'Alle freien Tische und Personenanzahl an Neuer Termin Formular übergeben
        Dim TischCollection As Collection

        TischCollection = mRaum.Raum_GetTische(sender.tag)

        Dim frm_NewTerm As New frm_NeuerTermin
        frm_NewTerm.Termin_Neu = True
        ' The user picks an employee first; a result of 0 means none was chosen, and the form is
        ' dropped before it is ever shown.
        frm_NewTerm.Mitarbeiter_ID = SelectMitarbeiter()
        If frm_NewTerm.Mitarbeiter_ID = 0 Then
            frm_NewTerm = Nothing
            Exit Sub
        End If

        frm_NewTerm.FormOpener = Me
        frm_NewTerm.StandardDatum = pick_Temin.Value
        'Tisch nicht setzen  
        frm_NewTerm.Termin_Raumreservierung = 1

        frm_NewTerm.Show()

        ' These fields are filled after Show, so they overwrite whatever the form set up while
        ' loading.
        frm_NewTerm.txt_Terminal_ID.Text = Terminal_ID


        frm_NewTerm.com_Anzahl.Text = mRaum.Raum_MaxPersonen

        ' Every table of the room is handed over, not only the free ones, since
        ' GetAllTischeFromRaumCollection gets the same room tag.
        frm_NewTerm.Termin_TischCollection = GetAllTischeFromRaumCollection(sender.tag)
        frm_NewTerm.txt_Tisch_ID.Text = frm_NewTerm.Termin_TischCollection

        frm_NewTerm.Show()

        mRaum = Nothing
        TischCollection = Nothing

    End Sub


    ''' <summary>
    ''' Runs once per layout load. It clears the overview list, so calling it again rebuilds the
    ''' list, though the tab pages gain another set of room buttons each time.
    ''' </summary>
    Public Sub TischeInit()

        Dim mTab As TabPage

        Dim Größe As Drawing.Font, InfoFont As Drawing.Font

        'Restaurant Raum kopieren und Tische einsetzen
        Cursor.Current = Cursors.WaitCursor

        SetLog("Init tables")

        Größe = New Font("Arial", 11, Drawing.FontStyle.Regular)
        InfoFont = New Font("Sans Serif", 8, Drawing.FontStyle.Regular)

        tbl_Raumübersicht.Controls.Clear()
        tbl_Raumübersicht.RowStyles.Clear()

        ' Room buttons are placed at the tab's bottom right corner, with the "without table"
        ' button stacked 4 pixels above. Both names lack "Tisch", so the table loop below skips
        ' them even though they are already on the page.
        For i As Integer = 0 To tab_Räume.TabPages.Count - 1

            mTab = tab_Räume.TabPages(i)


            'Raum Komplett Reservieren Buttonclick Events
            Dim btn As Button
            btn = New Button
            AddHandler btn.Click, AddressOf RaumKomplettClick
            btn.Name = "RaumKomplett" & mTab.Tag
            btn.Tag = mTab.Tag
            btn.Top = mTab.Height - 30
            btn.Left = mTab.Width - 30
            btn.Width = 25
            btn.Height = 25
            btn.BackColor = Color.Orange
            Me.ToolTip.SetToolTip(btn, "Raum komplett Reservieren")
            mTab.Controls.Add(btn)

            'Reservierung ohne Tisch Buttonclick Events
            Dim btnOhne As Button
            btnOhne = New Button
            AddHandler btnOhne.Click, AddressOf ReservierungOhneTisch
            btnOhne.Name = "ReservierungOhne" & mTab.Tag
            btnOhne.Tag = mTab.Tag
            btnOhne.Top = mTab.Height - 30 - btn.Height - 4
            btnOhne.Left = mTab.Width - 30
            btnOhne.Width = 25
            btnOhne.Height = 25
            btnOhne.BackColor = Color.Green
            Me.ToolTip.SetToolTip(btnOhne, "Reservierung ohne Tisch")
            mTab.Controls.Add(btnOhne)

            'Elementerows
            For Each ctrl As Control In tab_Räume.TabPages(i).Controls

                ' Any control whose name contains "Tisch", in any case, is taken as a table. It
                ' must be a Button, or the CType below throws an InvalidCastException, and its Tag
                ' must hold the table ID.
                If InStr(1, ctrl.Name, "Tisch", CompareMethod.Text) > 0 Then


                    Dim mTisch As New Tische(ctrl.Tag, "")


                    Dim mb As XpProgressBar = New XpProgressBar
                    Dim btnPersonen As Button = New Button
                    Dim Label As Label = New Label


                    Dim But As Button = CType(ctrl, Button)

                    But.BackColor = Color.LightGoldenrodYellow
                    But.FlatStyle = FlatStyle.Standard
                    ' The font is sized to the button width so that the table number fits.
                    But.Font = AutoFontSize(But.Width, 14, mTisch.Tisch_Nummer, FontStyle.Bold, "Arial", 0, 0)
                    But.ForeColor = Color.RoyalBlue
                    But.Text = mTisch.Tisch_Nummer

                    AddHandler Label.Click, AddressOf InfoClick

                    AddHandler btnPersonen.Click, AddressOf PersonenCompleteClick

                    AddHandler mb.Click, AddressOf PersonenClick
                    ' All three child controls carry the table's Tag and a name with the tag
                    ' appended. TischeUpdate finds them by the "ProgressbarTisch" and "InfoButton"
                    ' prefixes, and the click handlers read the table ID back from the Tag.
                    btnPersonen.Name = "PersonenTisch" & But.Tag
                    btnPersonen.Tag = But.Tag
                    btnPersonen.Top = 35
                    btnPersonen.Left = 5
                    btnPersonen.Width = 25
                    btnPersonen.Height = 25
                    btnPersonen.BackColor = Color.Orange
                    Me.ToolTip.SetToolTip(btnPersonen, "Reservierung kompletter Tisch")

                    mb.Name = "ProgressbarTisch" & But.Tag
                    mb.Width = But.Width - 2
                    mb.Top = 0
                    mb.Left = 1
                    mb.PositionMin = 0
                    ' The bar's scale is the table's seat count, so Position can be set straight
                    ' to the number of persons booked.
                    mb.PositionMax = mTisch.Tisch_MaxPersonen
                    mb.Position = 0
                    mb.SteepDistance = 0
                    mb.SteepWidth = 1
                    mb.Tag = But.Tag

                    mb.GradientStyle = GradientMode.Horizontal
                    mb.ColorBarBorder = Color.LightGreen
                    mb.ColorBarCenter = Color.Red

                    mb.Font = Größe


                    'Vorschauinfos

                    Label.FlatStyle = FlatStyle.Flat
                    Label.Name = "InfoButton" & But.Tag
                    Label.Tag = But.Tag
                    Label.Top = btnPersonen.Top + 2 + btnPersonen.Height
                    Label.Left = 2
                    Label.Width = But.Width - 4
                    ' The label fills the space between the full-table button and the progress
                    ' bar, less 25 pixels.
                    Label.Height = But.Height - btnPersonen.Top - mb.Height - 25
                    Label.BackColor = But.BackColor
                    Label.Font = InfoFont
                    Label.ForeColor = Color.Black

                    But.Controls.Add(Label)
                    But.Controls.Add(btnPersonen)
                    But.Controls.Add(mb)

                    Me.ToolTip.SetToolTip(mb, "Klicken für Tischtermine in Tabelle")

                    mTisch = Nothing

                End If

            Next

            ' The tab's Tag is read here as the room key, then replaced by Raum_ID. Later code,
            ' such as SelectTab and TischeUpdate, relies on the tab Tag being the room ID.
            Dim mRaum As New Raum(tab_Räume.TabPages(i).Tag, "")

            mTab.Text = mRaum.Raum_Bezeichnung
            mTab.Tag = mRaum.Raum_ID

            ' An icon of 0 or less leaves the tab without an image.
            If mRaum.Raum_Icon > 0 Then mTab.ImageIndex = mRaum.Raum_Icon


            ' The "without seat" bar is added only in the first pass, so it stays the first
            ' control in the overview list, ahead of all room bars. TischeUpdate looks it up by
            ' its name, "ProgressbarOhnePlatz".
            If i = 0 Then

                Dim pbresPersonen As XpProgressBar = New XpProgressBar
                pbresPersonen.Name = "ProgressbarOhnePlatz"
                pbresPersonen.Tag = 0
                ' Both kinds of bar are 30 pixels narrower than the overview table.
                pbresPersonen.Width = tbl_Raumübersicht.Width - 30
                pbresPersonen.Text = "Ohne Platz"
                pbresPersonen.Height = 18
                pbresPersonen.PositionMin = 0
                pbresPersonen.PositionMax = 0
                pbresPersonen.Position = 0
                pbresPersonen.SteepDistance = 0
                pbresPersonen.SteepWidth = 1

                pbresPersonen.GradientStyle = GradientMode.Horizontal
                pbresPersonen.ColorBarBorder = Color.LightGreen
                pbresPersonen.ColorBarCenter = Color.Red

                tbl_Raumübersicht.Controls.Add(pbresPersonen)

            End If


            'Übersichtsliste
            Dim pbPersonen As XpProgressBar = New XpProgressBar
            ' TischeUpdate matches this bar to its room through the Tag, and clicking it switches
            ' to that room's tab.
            pbPersonen.Name = "ProgressbarRaum" & mRaum.Raum_ID
            pbPersonen.Tag = mRaum.Raum_ID
            pbPersonen.Width = tbl_Raumübersicht.Width - 30
            pbPersonen.Text = ""
            pbPersonen.Height = 18
            pbPersonen.PositionMin = 0
            pbPersonen.PositionMax = mRaum.Raum_MaxPersonen
            pbPersonen.Position = 0
            pbPersonen.SteepDistance = 0
            pbPersonen.SteepWidth = 1

            pbPersonen.GradientStyle = GradientMode.Horizontal
            pbPersonen.ColorBarBorder = Color.LightGreen
            pbPersonen.ColorBarCenter = Color.Red

            tbl_Raumübersicht.Controls.Add(pbPersonen)

            AddHandler pbPersonen.Click, AddressOf RaumübersichtClick

            mRaum = Nothing

        Next

        Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' Clicking a table's info label filters the appointment grid to that table when no appointment
    ''' form is open. In every case it also passes the table and the current room tab to the
    ''' appointment form.
    ''' </summary>
    Private Sub InfoClick(sender As Object, e As EventArgs)

        Dim Tisch As Label
        Tisch = CType(sender, Label)

        If TerminFormIsOpen() = False Then
            LoadTerminTabelle("", 0, Tisch.Tag, pick_Temin.Value, 0, False, tab_Räume.SelectedTab.Tag, False, False, False)
        End If

        SendTischRaumToTermin(Tisch.Tag, tab_Räume.SelectedTab.Tag, 0, True)

    End Sub


    Private Sub RaumübersichtClick(sender As Object, e As EventArgs)

        SelectTab(sender.tag)

    End Sub


    ''' <summary>
    ''' A room name takes precedence over the ID. If no tab matches, the selection stays as it is,
    ''' and with no arguments it looks for a tab whose Tag is 0.
    ''' </summary>
    Private Sub SelectTab(Optional mRaum_ID As Long = 0, Optional ByVal mRaumName As String = "")

        Dim i As Integer

        If mRaumName <> "" Then

            For i = 0 To tab_Räume.TabPages.Count - 1
                If tab_Räume.TabPages(i).Text = mRaumName Then
                    tab_Räume.SelectedIndex = i
                    Exit For
                End If
            Next

        Else

            For i = 0 To tab_Räume.TabPages.Count - 1
                If tab_Räume.TabPages(i).Tag = mRaum_ID Then
                    tab_Räume.SelectedIndex = i
                    Exit For
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' The table's bar filters the appointment grid to that table. It passes -1 where InfoClick
    ''' passes 0, and 0 instead of the current room tab.
    ''' </summary>
    Private Sub PersonenClick(sender As Object, e As EventArgs)

        Dim mProgressbar As XpProgressBar
        mProgressbar = CType(sender, XpProgressBar)

        LoadTerminTabelle("", 0, mProgressbar.Tag, pick_Temin.Value, -1, False, 0, False, False, False)

    End Sub

    ''' <summary>
    ''' Sends the table with its full seat count, so the appointment form can book the whole table.
    ''' </summary>
    Private Sub PersonenCompleteClick(sender As Object, e As EventArgs)

        Dim Max_Personen As Long, mTisch As Tische

        mTisch = New Tische(sender.Tag, "")
        Max_Personen = mTisch.Tisch_MaxPersonen

        SendTischRaumToTermin(mTisch.Tisch_ID, mTisch.Raum_ID, Max_Personen, False)

        mTisch = Nothing

    End Sub


    ''' <summary>
    ''' Midnight of the default date acts as a "no date given" marker and is replaced by Now, so an
    ''' explicit midnight on that date cannot be requested. Nothing runs while StartInit is True.
    ''' </summary>
    Public Sub TischeUpdate(Optional mDatum As Date = #12:00:00 AM#, Optional ByVal RefreshAllRooms As Boolean = False)

        If StartInit = True Then Exit Sub

        Dim mTab As TabPage, mRot As Long, mPersonenCount As String, mgesamtPersonenReserviert As Long, mgesamtPersonen As Long

        Dim mPlätzeGesamt As Long, mPlätzeFrei As Long, mMaxPersonen As Long
        Dim ohneplatz As Long


        SetLog("Update tables")

        Cursor.Current = Cursors.WaitCursor 'Zeiger auf Sanduhr setzen

        'Aktuelles Datum
        If mDatum = #12:00:00 AM# Then
            mDatum = Now
        End If


        ' The calendar's day markers are cleared once here, and each room then adds its own for
        ' the coming 365 days.
        cal_Month.ResetDateInfo()

        ' The notice is cleared before the rooms are checked. Each overbooked table or room then
        ' overwrites it, so only the last one found is shown.
        lbl_Hinweis.Text = ""


        For i As Integer = 0 To tab_Räume.TabPages.Count - 1

            mTab = tab_Räume.TabPages(i)

            'Elementerows
            For Each ctrl As Control In tab_Räume.TabPages(i).Controls


                ' Tables are refreshed only on the tab that passes the TabIndex check against the
                ' loop index, unless RefreshAllRooms is set.
                If InStr(1, ctrl.Name, "Tisch", CompareMethod.Text) > 0 And (tab_Räume.SelectedTab.TabIndex = i Or RefreshAllRooms = True) Then

                    Dim mTisch As New Tische(ctrl.Tag, "")

                    'Aktuellen Termin Tisch checken, schon reserviert
                    '======================================================================
                    mgesamtPersonenReserviert = mTisch.GetPersonenVomTisch(mDatum, 0, ReservierungsZeitfenster, mTab.Tag, ctrl.Tag)
                    ' The same reservation text serves as the table's tooltip and, shrunk to fit,
                    ' as the info label's text.
                    ToolTip.SetToolTip(ctrl, mTisch.TischReservierungToolTip)

                    'Anzahl Personen Tischplatz
                    '===============================================================================
                    mgesamtPersonen = mTisch.Tisch_MaxPersonen


                    For Each c As Control In ctrl.Controls


                        If InStr(1, c.Name, "InfoButton", CompareMethod.Text) > 0 Then
                            c.Font = AutoFontSize(c.Width, 10, mTisch.TischReservierungToolTip, FontStyle.Regular, "Arial", 7, 12)
                            c.Text = mTisch.TischReservierungToolTip
                        End If

                        If InStr(1, c.Name, "ProgressbarTisch", CompareMethod.Text) > 0 Then

                            mPersonenCount = mgesamtPersonen
                            If (mgesamtPersonenReserviert <> 0) And (mgesamtPersonen <> 0) Then
                                ' The reserved share is taken in percent, for example 6 persons at
                                ' a 4-seat table give 150, which sets the overbooking notice. A
                                ' table with no seats or no bookings counts as 0.
                                mRot = (100 * mgesamtPersonenReserviert) / mgesamtPersonen
                                If mRot > 100 Then
                                    lbl_Hinweis.Text = "Tisch " & mTisch.Tisch_Nummer & " überbucht !"
                                End If
                            Else
                                mRot = 0
                            End If

                            Dim mb As XpProgressBar
                            mb = CType(c, XpProgressBar)
                            mb.Text = mgesamtPersonenReserviert & " / " & mPersonenCount
                            ' The bar shows the absolute number of persons, so a negative count
                            ' still appears as a positive position.
                            mb.Position = Math.Abs(mgesamtPersonenReserviert)

                        End If

                    Next

                End If

            Next


            SetLog("Update tables end")

            'Übersichtsliste

            Dim mKalenderDaten As Array, bar As XpProgressBar
            Dim mRaum As New Raum(tab_Räume.TabPages(i).Tag, "")

            ' The calendar gets each room's person totals from today through the next 365 days.
            ' The returned Array has to hold Pabo.Calendar.DateItem objects for the cast to work.
            mKalenderDaten = mRaum.Raum_PersonenGesamtTermineListe(DateValue(Now), DateValue(DateAdd("d", 365, Now)), 0)


            cal_Month.AddDateInfo(CType(mKalenderDaten, Pabo.Calendar.DateItem()))

            mMaxPersonen = mRaum.Raum_MaxPersonen

            Dim mZeitfenster As Long
            ' With the "day" option the time window is 0. Otherwise the number from the window box
            ' is used, and text that is not numeric makes the conversion throw.
            If rad_TagFenster_Tag.Checked = True Then
                mZeitfenster = 0
            Else
                mZeitfenster = com_Reservierfenster.Text
            End If


            mgesamtPersonenReserviert = mRaum(pick_Temin.Value, mZeitfenster)

            ' The room's default property, Raum_FreiePlätze, gives its free seats, so mRot is the
            ' reserved share in percent. With 40 seats and 10 free it is 75, and it exceeds 100 when
            ' the free count is negative, that is when more persons are booked than the room has seats.
            mRot = If(mMaxPersonen = 0, 0, 100 * (mMaxPersonen - mgesamtPersonenReserviert) / mMaxPersonen)
            If mRot > 100 Then
                lbl_Hinweis.Text = "Raum " & mRaum.Raum_Bezeichnung & " überbucht !"
            End If


            ' mPlätzeFrei adds up the free seats of all rooms and mPlätzeGesamt the seat capacity,
            ' so the summary below gets reserved seats as their difference.
            mPlätzeGesamt += mMaxPersonen
            mPlätzeFrei += mgesamtPersonenReserviert

            For Each pbPersonen As Control In Me.tbl_Raumübersicht.Controls

                ' Every control in the overview list is cast to XpProgressBar, so the list must
                ' hold only these bars. The "without seat" bar has Tag 0 and does not match a room
                ' here.
                bar = CType(pbPersonen, XpProgressBar)

                If pbPersonen.Tag = mRaum.Raum_ID Then
                    ' The room bar shows booked seats. With 40 seats and 10 free, it reads "30 / 40"
                    ' with the position at 30.
                    bar.Position = mMaxPersonen - mgesamtPersonenReserviert
                    bar.Text = mRaum.Raum_Bezeichnung & " " & CStr(mMaxPersonen - mgesamtPersonenReserviert) & " / " & mMaxPersonen
                    Exit For
                End If


            Next

            'Ohne Platz
            If i = 0 Then ohneplatz += mRaum.Raum_PersonenGesamtOhnePlatzSum(pick_Temin.Value, mZeitfenster)

            mRaum = Nothing

        Next

        ' With 100 seats in all and 70 free, this reads "70 Plätze frei von 100 (30 reserviert, 5
        ' ohne Platz)".
        lbl_ReservierungenGesamtPersonen.Text = mPlätzeFrei & " Plätze frei von " & mPlätzeGesamt & " (" & mPlätzeGesamt - mPlätzeFrei & " reserviert, " & ohneplatz & " ohne Platz)"

        Dim pbOhnePlatz As XpProgressBar
        pbOhnePlatz = CType(tbl_Raumübersicht.Controls("ProgressbarOhnePlatz"), XpProgressBar)
        pbOhnePlatz.Text = "Ohne Platz " & ohneplatz & " / " & mPlätzeFrei
        ' The "without seat" bar uses the free seats as its scale, so 5 persons against 70 free
        ' seats fill it only slightly.
        pbOhnePlatz.PositionMax = mPlätzeFrei
        pbOhnePlatz.Position = ohneplatz

        Cursor.Current = Cursors.Default 'Zeiger auf Standart setzen

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)

        TischeUpdate()

    End Sub

    ''' <summary>
    ''' DatePickerPos tracks which part of the picker the arrow keys change. A position of 0 is
    ''' moved to 2, the minutes, and 3 wraps back to 1, the hours. So Right pressed at 0 goes to 3,
    ''' and the next key starts at 1.
    ''' </summary>
    Private Sub pick_Temin_KeyDown(sender As Object, e As KeyEventArgs) Handles pick_Temin.KeyDown

        'Tastatursteuerung 0 = Datumsreiter
        '              1 = Stundenreiter
        '              2 = Minutenreiter

        'Wenn Tab gedrückt wird Pos auf 2 stellen, da 3 bereits die finale Position ist
        If DatePickerPos = 0 Then
            DatePickerPos = 2
        ElseIf DatePickerPos = 3 Then
            DatePickerPos = 1
        End If

        ' Up and Down are always marked handled, so the picker never steps on its own. Only
        ' positions 1 and 2 change the value, by one hour or by 15 minutes.
        If e.KeyCode = Keys.Up Then
            Select Case DatePickerPos
                Case 1
                    pick_Temin.Value = pick_Temin.Value.AddHours(1)
                Case 2
                    pick_Temin.Value = pick_Temin.Value.AddMinutes(15)
            End Select
            e.Handled = True
        End If
        If e.KeyCode = Keys.Down Then
            Select Case DatePickerPos
                Case 1
                    pick_Temin.Value = pick_Temin.Value.AddHours(-1)
                Case 2
                    pick_Temin.Value = pick_Temin.Value.AddMinutes(-15)
            End Select
            e.Handled = True
        End If
        If e.KeyCode = Keys.Left Then DatePickerPos -= 1
        If e.KeyCode = Keys.Right Then DatePickerPos += 1

    End Sub

    ''' <summary>
    ''' A mouse click sets hour-stepping mode for the next arrow key.
    ''' </summary>
    Private Sub pick_Temin_MouseClick(sender As Object, e As MouseEventArgs) Handles pick_Temin.MouseClick

        DatePickerPos = 1 'Stundenfield

    End Sub

    ''' <summary>
    ''' Runs only from the refresh timer and only when a calendar day is selected. The time of day
    ''' comes from the picker and the day from the calendar.
    ''' </summary>
    Private Sub RefreshTische()

        If StartInit = True Then Exit Sub

        Dim mDatum As String


        SetLog("Refresh tables")


        ' Table colours are reset only while no appointment form is open, so the highlighting of a
        ' form being edited stays in place.
        If TerminFormIsOpen() = False Then ResetTischColour()


        'Wenn ein Tag angeklickt ist suchen
        If cal_Month.SelectedDates.Count > 0 Then

            ' The string is turned into a Date with the current culture both when it is passed to
            ' TischeUpdate and when it is assigned to the picker.
            mDatum = Format(DateValue(cal_Month.SelectedDates.Item(0)), "dd.MM.yyyy") & " " & Hour(pick_Temin.Value) & ":" & Minute(pick_Temin.Value) & ":00"


            'Tische updaten
            TischeUpdate(mDatum)


            'Hier die Saaluhrzeit eintragen
            pick_Temin.Value = mDatum

            'Wenn ein Termin im Grid angeklickt ist
            If grid_Termine.SelectedRows.Count > 0 Then
                LoadTerminTabelle("", grid_Termine.SelectedRows(0).Cells("Termin_ID").Value, 0, pick_Temin.Value, 0, False, tab_Räume.SelectedTab.Tag, False, False, False)
            Else
                LoadTerminTabelle("", 0, 0, pick_Temin.Value, 0, False, tab_Räume.SelectedTab.Tag, False, False, False)
            End If

        End If


    End Sub

    Private Sub cmd_Heute_Click(sender As Object, e As EventArgs) Handles cmd_Heute.Click

        ' The string is converted to a Date with the current culture, setting today at 16:00;
        ' the calendar selects today too, since the refresh takes its day from there.
        cal_Month.SelectDate(DateValue(Now))
        pick_Temin.Value = Format(DateValue(Now), "dd.MM.yyyy") & " 16:00:00"

    End Sub

    Private Sub tim_RefreshTische_Tick(sender As Object, e As EventArgs) Handles tim_RefreshTische.Tick

        ' The timer is switched off first, so each restart in the change handlers causes exactly
        ' one refresh.
        tim_RefreshTische.Enabled = False
        RefreshTische()

    End Sub

    ''' <summary>
    ''' Keeps the picker's time and moves it to the clicked day. The zero-padded string is converted
    ''' to a Date on assignment, and the picker's change handler then schedules the refresh.
    ''' </summary>
    Private Sub cal_Month_DayClick(sender As Object, e As Pabo.Calendar.DayClickEventArgs) Handles cal_Month.DayClick

        Dim mDatum As String

        If cal_Month.SelectedDates.Count > 0 Then
            mDatum = Format(DateValue(cal_Month.SelectedDates.Item(0)), "dd.MM.yyyy") & " " & Strings.Right("0" & Hour(pick_Temin.Value), 2) & ":" & Strings.Right("0" & Minute(pick_Temin.Value), 2) & ":00"
            pick_Temin.Value = mDatum
        End If

    End Sub

    Private Sub pick_Temin_ValueChanged(sender As Object, e As EventArgs) Handles pick_Temin.ValueChanged

        ' While LoadTerminTabelle_Block is set, a date change neither reaches the appointment form
        ' nor triggers a refresh.
        If LoadTerminTabelle_Block = True Then Exit Sub

        SendDateTimeToTermin()

        ' Switching the timer off and on restarts its interval, so quick successive changes lead
        ' to just one RefreshTische after the last of them.
        tim_RefreshTische.Enabled = False
        tim_RefreshTische.Enabled = True


    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs)

        Dim di As New Pabo.Calendar.DateItem

        di.Text = "test"
        di.Date = Now

        di.BackColor1 = Color.Aqua

        cal_Month.AddDateInfo(di)

    End Sub

    Private Sub cmd_AlleReservierungen_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Changing the window option schedules a refresh, because TischeUpdate reads the option to
    ''' choose the time window.
    ''' </summary>
    Private Sub rad_TagFenster_Zeitfenster_CheckedChanged(sender As Object, e As EventArgs) Handles rad_TagFenster_Zeitfenster.CheckedChanged

        tim_RefreshTische.Enabled = False
        tim_RefreshTische.Enabled = True


    End Sub

    Private Sub rad_TagFenster_Tag_CheckedChanged(sender As Object, e As EventArgs) Handles rad_TagFenster_Tag.CheckedChanged

        tim_RefreshTische.Enabled = False
        tim_RefreshTische.Enabled = True


    End Sub

    Private Sub cmd_LöscheSuche_Click(sender As Object, e As EventArgs) Handles cmd_LöscheSuche.Click

        txt_TerminSuche.Text = ""
        CheckAutomaticView(True)


    End Sub

    Private Sub cmd_Einstellungen_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Design mode can be switched either way only with the admin password. A wrong password leaves
    ''' the check box, the room menu and drag and drop as they were.
    ''' </summary>
    Private Sub ch_DesignMode_Click(sender As Object, e As EventArgs) Handles ch_DesignMode.Click

        Dim frm_Kennwort As New frm_Kennwort
        frm_Kennwort.FormOpener = Me
        frm_Kennwort.ShowDialog()
        If IsKennwortAdminKennwort(frm_Kennwort.Kennwort) = True Then
            If ch_DesignMode.Checked = False Then
                ch_DesignMode.Checked = True
                mnu_RaumUndTische.Enabled = True
                LoadDragDrop()
            Else
                ch_DesignMode.Checked = False
                mnu_RaumUndTische.Enabled = False
                CloseAllPosWindows()
                RemoveDragDrop()
            End If
        End If
        frm_Kennwort = Nothing

    End Sub

    ''' <summary>
    ''' Closes the first open form named frm_ChangeTischSize. Leaving the loop right after Close
    ''' also stops the For Each before it moves on through the OpenForms collection that Close has
    ''' just changed.
    ''' </summary>
    Private Sub CloseAllPosWindows()
        For Each frm As Form In System.Windows.Forms.Application.OpenForms
            If frm.Name = "frm_ChangeTischSize" Then
                frm.Close()
                Exit For
            End If
        Next

    End Sub

End Class
