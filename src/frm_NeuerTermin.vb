''' <summary>
''' Edits one reservation: it either prepares a new record or loads an existing one by Termin_ID,
''' then writes it back through Termin.Save or removes it through DeleteTermin. The caller sets
''' Termin_Neu, Termin_ID, FormOpener and, for new entries, StandardDatum before showing the form,
''' because Load reads them. Load fills the guest, duration and occasion lists from the database,
''' builds the guest-name autocomplete and then branches into Neuer_Termin or ShowTermin. Changes to
''' the date picker and the selected tables are pushed back to the opener form as they happen. The
''' OpenTerminForm flag shields Kunde_ID from being reset while the code itself writes the guest
''' name.
''' </summary>
Public Class frm_NeuerTermin
    ''' <summary>
    ''' Chooses the Load branch: True runs Neuer_Termin and hides the cancel-reservation button,
    ''' False runs ShowTermin for Termin_ID.
    ''' </summary>
    Friend Termin_Neu As Boolean = False
    Friend Termin_ID As Long
    Friend Kunde_ID As Long
    Friend Raum_ID As Long
    Friend Tisch_ID As Long
    Friend Anlass_ID As Long
    Friend Mitarbeiter_ID As Long
    Friend Terminal_ID As Long
    ''' <summary>
    ''' Which date/time part the arrow keys change: 1 day, 2 month, 3 year, 4 hour, 5 quarter hour.
    ''' Other values change nothing.
    ''' </summary>
    Friend DatePickerPos As Integer = 1
    ''' <summary>
    ''' Set only by Neuer_Termin. While it is non-empty, closing the form deletes the Termine row
    ''' with this GUID.
    ''' </summary>
    Friend Termin_GUID As String
    Friend FormOpener As frm_Main
    ''' <summary>
    ''' Reference time for new entries. For existing ones it holds the loaded start time so that
    ''' Save can detect a moved appointment.
    ''' </summary>
    Friend StandardDatum As Date
    Friend Telefonnummer As String
    Friend Termin_TischCollection As String
    Friend Termin_TischCollectionName As String
    Friend Bemerkung As String
    Friend Termin_Wahrgenommen As Long
    Friend Termin_Raumreservierung As Long
    ''' <summary>
    ''' True while code fills txt_Gastname, so that its TextChanged handler keeps Kunde_ID instead
    ''' of zeroing it.
    ''' </summary>
    Private OpenTerminForm As Boolean

    Private Sub frm_NeuerTermin_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Kept True until the end of Load, because ShowTermin and Neuer_Termin write txt_Gastname
        ' after Kunde_ID is already set.
        OpenTerminForm = True
        Call ResetTischColour()
        Call FillAnzahl()
        Call FillDauer()
        Call FillAnlass()

        ToolTip.SetToolTip(ch_Termin_Wahrgenommen, "Wenn der Besucher zu dem Termin gekommen ist")
        ToolTip.SetToolTip(pick_Temin, "Bedienung nur mit Pfeiltasten !")
        ToolTip.SetToolTip(cmd_GetNumberForce, "Aus letztem Anruf Nummer übernehmen, setzt vorhandene Fritzbox Schnittstelle voraus.")
        ToolTip.SetToolTip(txt_Tisch, "Für Auswahl auf den jeweiligen Tisch/Raum klicken")
        ToolTip.SetToolTip(txt_Raum, "Für Auswahl auf den jeweiligen Tisch/Raum klicken")
        ToolTip.SetToolTip(cmd_ResetTischRaum, "Raum Tisch löschen")

        If Termin_Neu Then
            Call Neuer_Termin()
            cmd_Storno.Visible = False
        Else
            Call ShowTermin(Termin_ID)
            cmd_Storno.Visible = True
        End If

        ' Each suggestion ends in "#ID#", e.g. "Name 12345 Ort Weg 1 #42#". cmd_Speichern_Click
        ' parses that marker back into Kunde_ID.
        Dim m_PrLookups As New AutoCompleteStringCollection
        Dim m_oSQL As String
        Dim m_oRs As New ADODB.Recordset
        m_oSQL = "Select * from KundenView"
        m_oRs = ReceiveSQL(m_oSQL)
        Do While Not m_oRs.EOF
            m_PrLookups.Add(m_oRs.Fields("Kunde_Name").Value & " " & m_oRs.Fields("Kunde_PLZ").Value _
                           & " " & m_oRs.Fields("Kunde_Wohnort").Value & " " & m_oRs.Fields("Kunde_Strasse").Value & " #" & m_oRs.Fields("Kunde_ID").Value & "#")
            m_oRs.MoveNext()
        Loop
        txt_Gastname.AutoCompleteCustomSource = m_PrLookups
        txt_Gastname.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        txt_Gastname.AutoCompleteSource = AutoCompleteSource.CustomSource
        m_oRs.Close()
        m_oRs = Nothing
        OpenTerminForm = False
    End Sub
    ''' <summary>
    ''' Returns the index of the first item whose late-bound key equals lKey. Items are
    ''' KeyValuePairs from the Fill methods' dictionaries. With no match the result stays 0, so the
    ''' first entry gets selected.
    ''' </summary>
    Public Function SelectComboItem(ByVal oControl As ComboBox, ByVal lKey As String) As Long
        Dim nWert As Long
        With oControl
            Dim listEnd As Long = .Items.Count() - 1
            For nWert = 0 To listEnd
                If (.Items(CInt(nWert)).key = lKey) Then
                    SelectComboItem = nWert
                    Exit Function
                End If
            Next
        End With
    End Function

    Private Function ShowTermin(mID As Long)
        Dim oTermin As New Termin(False, Nothing)

        txt_BlendDate.Visible = False
        ' Setting the controls below fires their handlers: txt_Tisch_ID fills the room and table
        ' names and colours, txt_Terminal_ID parses into Terminal_ID, and pick_Temin syncs the
        ' opener.
        oTermin.LoadTerminWithID(mID)
        Kunde_ID = oTermin.Termin_Kunde_ID
        ' Termin_Dauer is in minutes and the list displays hours, so 90 becomes 1.5, which matches
        ' the display text FillDauer produced with the same CStr conversion.
        com_Dauer.Text = oTermin.Termin_Dauer / 60
        com_Anzahl.Text = CStr(oTermin.Termin_Anzahl_Personen)
        txt_Tisch_ID.Text = oTermin.Termin_Tischcollection
        ' Overwrites the name the txt_Tisch_ID handler just derived with the stored name.
        txt_Tisch.Text = oTermin.Termin_TischcollectionName
        pick_Temin.Value = oTermin.Termin_VonDatumUhrzeit
        ' Kept as the original start so Save can report a changed time.
        StandardDatum = oTermin.Termin_VonDatumUhrzeit
        Me.Text = oTermin.Termin_VonDatumUhrzeit
        txt_Terminal_ID.Text = oTermin.Termin_Angelegt_von_Terminal_ID
        Me.Termin_ID = oTermin.Termin_ID
        Me.Kunde_ID = oTermin.Termin_Kunde_ID
        Me.Raum_ID = oTermin.Termin_Raum_ID
        Me.Tisch_ID = oTermin.Termin_Tisch_ID
        Me.Terminal_ID = oTermin.Termin_Angelegt_von_Terminal_ID
        Me.Mitarbeiter_ID = oTermin.Termin_Angelegt_von_ID
        Me.Anlass_ID = oTermin.Termin_Anlass_ID
        Me.Telefonnummer = oTermin.Termin_Telefonnummer
        Me.Termin_Raumreservierung = oTermin.Termin_Raumreservierung
        txt_Telefonnummer.Text = oTermin.Termin_Telefonnummer
        txt_Bemerkung.Text = oTermin.Termin_Bemerkung
        If oTermin.Termin_Wahrgenommen <> False Then ch_Termin_Wahrgenommen.Checked = True Else ch_Termin_Wahrgenommen.Checked = False
        ' Anlass keys are strings, so the numeric ID is converted before matching.
        com_Anlass.SelectedIndex = SelectComboItem(com_Anlass, CStr(Me.Anlass_ID))

        lbl_AngelegtAm.Text = oTermin.Termin_Angelegt_Am
        lbl_AngelegtVon.Text = oTermin.Termin_AngelegtVonName

        Dim oKunde As New Kunde(False)
        oKunde.LoadKundeWithID(oTermin.Termin_Kunde_ID)
        ' A free-text guest name is shown only when no customer is linked. Otherwise the loaded
        ' customer's name is shown.
        If oTermin.Termin_Kunde_ID = 0 And oTermin.Termin_FreierGastname <> "" Then
            txt_Gastname.Text = oTermin.Termin_FreierGastname
        Else
            txt_Gastname.Text = oKunde.Name
        End If
        Me.Text = "Termin ändern - " & Format(oTermin.Termin_VonDatumUhrzeit, "dd.MM.yy HH:mm")

        ' Moves the main form's picker and calendar to the appointment's date.
        FormOpener.pick_Temin.Value = oTermin.Termin_VonDatumUhrzeit
        FormOpener.cal_Month.SelectDate(oTermin.Termin_VonDatumUhrzeit)
    End Function

    Private Function Neuer_Termin()
        Kunde_ID = 0
        ' With several calendar days selected, the duration spans from the first entry's midnight
        ' to midnight after the last entry, in hours. For example, entries 3rd and 5th give 3rd
        ' 00:00 to 6th 00:00, which is 72.
        If FormOpener.cal_Month.SelectedDates.Count > 1 Then
            com_Dauer.Text = DateDiff(DateInterval.Hour, FormOpener.cal_Month.SelectedDates.Item(0).Date, DateAdd(DateInterval.Day, 1, FormOpener.cal_Month.SelectedDates.Item(FormOpener.cal_Month.SelectedDates.Count() - 1).Date))
            StandardDatum = FormOpener.cal_Month.SelectedDates.Item(0).Date
        Else
            ' Single day: the default duration in minutes, shown as hours.
            com_Dauer.Text = TerminStandardDauerMin / 60
        End If
        com_Anzahl.Text = ""
        txt_Raum.Text = ""
        txt_Tisch.Text = ""
        txt_Tisch_ID.Text = ""
        txt_Terminal_ID.Text = ""
        txt_Bemerkung.Text = ""
        Me.Text = "Neuer Termin - " & Format(StandardDatum, "dd.MM.yy HH:mm")

        ' Offers the number of the most recent call inside the TimeFromLastCallToMakeTermin
        ' window. A customer with that number is linked right away.
        Me.txt_Telefonnummer.Text = GetLastCall(DateAdd(DateInterval.Second, TimeFromLastCallToMakeTermin, Now()), False)
        Dim oKunde As New Kunde(False)
        oKunde.LoadKundeWithCallNumber(Me.txt_Telefonnummer.Text)
        ' For a Long, comparing with Nothing means comparing with 0, so only a found nonzero ID
        ' links the customer.
        If oKunde.Kunden_ID <> Nothing Then
            Me.Kunde_ID = oKunde.Kunden_ID
            txt_Gastname.Text = oKunde.Name
        End If
        oKunde = Nothing


        ' The True constructor is given the start date. Its ID and GUID are kept: the ID is
        ' written on save and the GUID drives the delete on close.
        Dim oTermin As New Termin(True, StandardDatum)

        Me.Termin_ID = oTermin.Termin_ID
        Me.Termin_GUID = oTermin.Termin_GUID

        pick_Temin.Value = StandardDatum

    End Function

    Private Sub FillAnzahl()
        Dim i As Integer

        ' The leading empty entry lets the field start blank. Save rejects a blank key.
        Dim myCollection As New Dictionary(Of String, String)
        myCollection.Add("", "")
        For i = 1 To MaxGästezahl
            myCollection.Add(CStr(i), CStr(i))
        Next
        com_Anzahl.DataSource = New BindingSource(myCollection, Nothing)
        com_Anzahl.DisplayMember = "Value"
        com_Anzahl.ValueMember = "Key"

    End Sub

    Private Sub FillAnlass()
        Dim myRecordset As New ADODB.Recordset
        Dim myString As String

        ' Sorted descending by Anlass_Order, so the highest order comes first.
        myString = "Select * from Anlass order by Anlass_Order desc"
        myRecordset = ReceiveSQL(myString)
        Dim myCollection As New Dictionary(Of String, String)
        Do While Not myRecordset.EOF
            myCollection.Add(myRecordset.Fields("Anlass_ID").Value, myRecordset.Fields("Anlass_text").Value)
            myRecordset.MoveNext()
        Loop
        myRecordset.Close()
        myRecordset = Nothing

        com_Anlass.DataSource = New BindingSource(myCollection, Nothing)
        com_Anlass.DisplayMember = "Value"
        com_Anlass.ValueMember = "Key"

    End Sub

    Private Sub FillDauer()
        Dim i As Integer

        Dim myCollection As New Dictionary(Of String, String)
        ' Keys are minutes from 30 up to 31 days (44640) in 30-minute steps, 1488 entries. Values
        ' are hours, e.g. key "90" shows 1.5.
        For i = 30 To 24 * 60 * 31 Step 30
            myCollection.Add(CStr(i), CStr(i / 60))
        Next i

        com_Dauer.DataSource = New BindingSource(myCollection, Nothing)
        com_Dauer.DisplayMember = "Value"
        com_Dauer.ValueMember = "Key"

    End Sub

    Private Sub pick_Temin_KeyDown(sender As Object, e As KeyEventArgs) Handles pick_Temin.KeyDown
        ' Up and Down are marked handled so that only the step chosen by DatePickerPos applies.
        ' Position 6 (past the right end) wraps to day on Up.
        If e.KeyCode = Keys.Up Then
            If DatePickerPos = 6 Then DatePickerPos = 1
            Select Case DatePickerPos
                Case 1
                    pick_Temin.Value = pick_Temin.Value.AddDays(+1)
                Case 2
                    pick_Temin.Value = pick_Temin.Value.AddMonths(+1)
                Case 3
                    pick_Temin.Value = pick_Temin.Value.AddYears(+1)
                Case 4
                    pick_Temin.Value = pick_Temin.Value.AddHours(+1)
                Case 5
                    pick_Temin.Value = pick_Temin.Value.AddMinutes(+15)
            End Select
            e.Handled = True
        End If

        If e.KeyCode = Keys.Down Then
            ' Position 0 (past the left end) is treated as year on Down.
            If DatePickerPos = 0 Then DatePickerPos = 3
            Select Case DatePickerPos
                Case 1
                    pick_Temin.Value = pick_Temin.Value.AddDays(-1)
                Case 2
                    pick_Temin.Value = pick_Temin.Value.AddMonths(-1)
                Case 3
                    pick_Temin.Value = pick_Temin.Value.AddYears(-1)
                Case 4
                    pick_Temin.Value = pick_Temin.Value.AddHours(-1)
                Case 5
                    pick_Temin.Value = pick_Temin.Value.AddMinutes(-15)
            End Select
            e.Handled = True
        End If

        'nach links
        If e.KeyCode = Keys.Left Then
            ' Left and Right move the position without bounds and are not marked handled. Values
            ' beyond 0 and 6 make Up/Down do nothing until the picker is left.
            DatePickerPos = DatePickerPos - 1
        End If

        'nach rechts
        If e.KeyCode = Keys.Right Then
            DatePickerPos = DatePickerPos + 1
        End If
        If e.KeyCode = Keys.Enter Then
            com_Dauer.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Hides this form during the modal customer search and then takes over the ID it returns.
    ''' OpenTerminForm stays True while the name is written, so the new ID survives the TextChanged
    ''' handler.
    ''' </summary>
    Private Sub GastSuchen()
        OpenTerminForm = True
        Me.Hide()
        Dim oForm As New frm_KundeSuche

        oForm.Kunde_ID = Kunde_ID
        oForm.SelectForTermin = True
        oForm.FormOpener = Me
        oForm.ShowDialog()

        Dim oKunde As New Kunde(False)
        Me.Kunde_ID = oForm.Kunde_ID
        oKunde.LoadKundeWithID(oForm.Kunde_ID)
        txt_Gastname.Text = oKunde.Name
        Me.Show()
        Me.Activate()
        OpenTerminForm = False
    End Sub
    Private Sub cmd_KundeSuchen_Click(sender As Object, e As EventArgs) Handles cmd_KundeSuchen.Click
        Call GastSuchen()
    End Sub

    Private Sub com_Dauer_KeyPress(sender As Object, e As KeyPressEventArgs) Handles com_Dauer.KeyPress
        If e.KeyChar = vbCr Then
            txt_Gastname.Focus()
        End If
    End Sub

    Private Sub txt_Raum_ID_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub txt_Tisch_ID_TextChanged(sender As Object, e As EventArgs) Handles txt_Tisch_ID.TextChanged
        txt_Tisch.Text = GetTischNameFromCollection(txt_Tisch_ID.Text)
        txt_Raum.Text = GetRaumNameFromTischCollection(txt_Tisch_ID.Text)
        ' The ID list is wrapped in commas, e.g. "3,5" becomes ",3,5,". An empty list passes ",,".
        Call SetTischColour("," & txt_Tisch_ID.Text & ",")
    End Sub

    Private Sub cmd_Speichern_Click(sender As Object, e As EventArgs) Handles cmd_Speichern.Click
        ' An autocomplete pick still carries "#ID#". Text from the first "#" is stripped and read
        ' with Val, so "#42#" gives 42.
        If InStr(1, txt_Gastname.Text, "#", CompareMethod.Text) > 0 Then
            Dim m_oSQL As String
            Dim m_oRs As New ADODB.Recordset
            Dim m_strName As String

            m_strName = Mid(txt_Gastname.Text, InStr(txt_Gastname.Text, "#"))
            m_strName = Replace(m_strName, "#", "")
            m_strName = CStr(Fix(Val(m_strName)))
            m_oSQL = "Select Kunde_Name from KundenView where Kunde_ID=" & m_strName
            m_oRs = ReceiveSQL(m_oSQL)
            If m_oRs.EOF Then
                Kunde_ID = 0
            Else
                ' The text is set before Kunde_ID because its TextChanged handler zeroes Kunde_ID.
                ' In the other order the link would be lost.
                txt_Gastname.Text = m_oRs.Fields("Kunde_Name").Value
                Kunde_ID = CLng(m_strName)
            End If
            m_oRs.Close()
            m_oRs = Nothing
        End If

        ' The overlay hides once clicked or once an existing appointment is loaded. While it
        ' shows, the time counts as unconfirmed.
        If txt_BlendDate.Visible = True Then
            MsgBox("Datum Uhrzeit wurde nicht ausgewählt !", MsgBoxStyle.Critical)
            Exit Sub
        End If

        If com_Anzahl.SelectedItem Is Nothing OrElse com_Anzahl.SelectedItem.key = "" Then
            MsgBox("Gästezahl wurde nicht ausgewählt !", MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim oTermin As New Termin(False, Nothing)

        oTermin.Termin_VonDatumUhrzeit = pick_Temin.Value
        oTermin.Termin_ID = Me.Termin_ID
        oTermin.Termin_Dauer = CLng(com_Dauer.SelectedItem.key)
        ' Prefixing "0" turns an empty or missing key into 0 instead of a conversion error.
        oTermin.Termin_Anlass_ID = CLng("0" & com_Anlass.SelectedItem.key)
        oTermin.Termin_Anzahl_Personen = CLng(com_Anzahl.SelectedItem.key)
        oTermin.Termin_Kunde_ID = Kunde_ID
        oTermin.Termin_Angelegt_von_Terminal_ID = Me.Terminal_ID
        oTermin.Termin_Angelegt_von_ID = Me.Mitarbeiter_ID
        oTermin.Termin_Telefonnummer = Me.txt_Telefonnummer.Text
        oTermin.Termin_Tischcollection = Me.txt_Tisch_ID.Text
        oTermin.Termin_Bemerkung = Me.txt_Bemerkung.Text
        oTermin.Termin_Wahrgenommen = Me.ch_Termin_Wahrgenommen.Checked
        oTermin.Termin_Raumreservierung = Me.Termin_Raumreservierung

        ' The typed name is stored as free text only without a linked customer.
        If Kunde_ID = 0 And txt_Gastname.Text <> "" Then
            oTermin.Termin_FreierGastname = txt_Gastname.Text
        End If

        ' Existing appointments only: a change of at least one minute from the loaded start is
        ' announced before saving.
        If DateDiff(DateInterval.Minute, StandardDatum, pick_Temin.Value) <> 0 And Me.Termin_Neu = False Then
            MsgBox("Ihr Termin für " & txt_Gastname.Text & " wird geändert von " & vbCrLf _
                   & Format(StandardDatum, "dd.MM.yy HH:mm") & " auf" & vbCrLf _
                   & Format(pick_Temin.Value, "dd.MM.yy HH:mm"), MsgBoxStyle.Information)
        End If

        ' Save signals failure with a non-empty string. The form then stays open with its input.
        If oTermin.Save() <> "" Then
            MsgBox("Reservierung wurde nicht gespeichert !", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Reloads the main table for this appointment's date and the currently selected room tab,
        ' then lets the timer refresh the tables.
        FormOpener.LoadTerminTabelle("", Termin_ID, 0, oTermin.Termin_VonDatumUhrzeit, 0, False, CLng(FormOpener.tab_Räume.SelectedTab.Tag), False, False, False)
        FormOpener.tim_RefreshTische.Enabled = True
        Me.Close()
    End Sub

    Private Sub cmd_Abbrechen_Click(sender As Object, e As EventArgs) Handles cmd_Abbrechen.Click
        ResetTischColour()
        Me.Close()
    End Sub

    Private Sub frm_NeuerTermin_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Only forms that ran Neuer_Termin have a GUID. Loaded appointments skip the delete.
        If IsNothing(Termin_GUID) Then Exit Sub
        If Termin_GUID = "" Then Exit Sub

        Dim oSql As String

        ' Single quotes are doubled for the SQL string literal.
        oSql = "Delete from Termine where Termin_GUID='" & Replace(Termin_GUID, "'", "''") & "'"
        SendSQL(oSql)
        Call ResetTischColour()
    End Sub

    Private Sub frm_NeuerTermin_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        On Error Resume Next
        Me.Opacity = 1

    End Sub

    Private Sub frm_NeuerTermin_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        On Error Resume Next
        ' Fades the form to TerminTransparent while another window has focus. Activated restores
        ' full opacity.
        Me.Opacity = TerminTransparent

    End Sub

    Private Sub txt_Terminal_ID_TextChanged(sender As Object, e As EventArgs) Handles txt_Terminal_ID.TextChanged
        ' Every text change is parsed as a number, including the value written by ShowTermin.
        Terminal_ID = CLng(txt_Terminal_ID.Text)
    End Sub

    Private Sub RefreshTermine()
        FormOpener.LoadTerminTabelle("", 0, CLng(txt_Tisch_ID.Text), pick_Temin.Value, 0, False, 0, False, False, False)
        FormOpener.TischeUpdate(Nothing, False)

    End Sub

    Private Sub txt_Tisch_TextChanged(sender As Object, e As EventArgs) Handles txt_Tisch.TextChanged
        On Error Resume Next
        ' Any change of the table name clears both collection fields.
        Termin_TischCollection = Nothing
        Termin_TischCollectionName = Nothing

    End Sub

    Private Sub txt_Gastname_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles txt_Gastname.MouseDoubleClick
        Call GastSuchen()
    End Sub

    Private Sub pick_Temin_txt_TextChanged(sender As Object, e As EventArgs) Handles pick_Temin_txt.TextChanged
        ' Any text change is parsed with CDate and copied into the picker.
        pick_Temin.Value = CDate(pick_Temin_txt.Text)

    End Sub

    Private Sub cmd_Storno_Click(sender As Object, e As EventArgs) Handles cmd_Storno.Click
        Dim oTermin As New Termin(False, Nothing)
        ' Deletes the record with the current Termin_ID, refreshes the main table for the main
        ' picker's date and room tab, and closes.
        oTermin.DeleteTermin(Termin_ID)
        oTermin = Nothing
        FormOpener.LoadTerminTabelle("", 0, 0, FormOpener.pick_Temin.Value, 0, False, CLng(FormOpener.tab_Räume.SelectedTab.Tag), False, False, False)
        FormOpener.tim_RefreshTische.Enabled = True
        Call ResetTischColour()

        Me.Close()
    End Sub

    Private Sub Cmd_GetNumberForce_Click(sender As Object, e As EventArgs) Handles cmd_GetNumberForce.Click
        ' Same lookup as Neuer_Termin, but with True as the second GetLastCall argument. A found
        ' customer replaces the current link.
        Me.txt_Telefonnummer.Text = GetLastCall(DateAdd(DateInterval.Second, TimeFromLastCallToMakeTermin, Now()), True)
        Dim oKunde As New Kunde(False)
        oKunde.LoadKundeWithCallNumber(Me.txt_Telefonnummer.Text)
        If oKunde.Kunden_ID <> Nothing Then
            Me.Kunde_ID = oKunde.Kunden_ID
            txt_Gastname.Text = oKunde.Name
        End If
        oKunde = Nothing

    End Sub

    Private Sub Cmd_Dokumente_Click(sender As Object, e As EventArgs) Handles cmd_Dokumente.Click
        ' TopMost is dropped so the modal documents dialog can appear above this form, and is
        ' restored afterwards.
        Me.TopMost = False
        Dim oDokument As New frm_Dokumente
        oDokument.Termin_ID = Me.Termin_ID
        oDokument.ShowDialog()
        Me.TopMost = True
    End Sub

    Private Sub com_Anzahl_KeyUp(sender As Object, e As KeyEventArgs) Handles com_Anzahl.KeyUp
        ' Exact text match only. A miss gives -1, which leaves no selection, and Save then rejects
        ' the guest count.
        com_Anzahl.SelectedIndex = com_Anzahl.FindStringExact(com_Anzahl.Text)
    End Sub

    Private Sub com_Anlass_KeyPress(sender As Object, e As KeyPressEventArgs) Handles com_Anlass.KeyPress
        ' Replaces every typed character with a null char, so the occasion can only be picked from
        ' the list.
        e.KeyChar = Nothing
    End Sub

    Private Sub pick_Temin_Leave(sender As Object, e As EventArgs) Handles pick_Temin.Leave
        ' Each new visit to the picker starts at the day part again.
        DatePickerPos = 1
    End Sub

    Private Sub Pick_Temin_ValueChanged(sender As Object, e As EventArgs) Handles pick_Temin.ValueChanged
        Me.FormOpener.cal_Month.SelectDate(CDate(Format(DateValue(pick_Temin.Value), "dd.MM.yyyy")))
        ' Copies the date and the hour and minute to the main picker with seconds forced to zero,
        ' e.g. 14:07:33 becomes 14:07:00. The round trip through "dd.MM.yyyy" text depends on the
        ' current culture parsing it back.
        FormOpener.pick_Temin.Value = CDate(Format(DateValue(pick_Temin.Value), "dd.MM.yyyy") & " " & Strings.Right("0" & Hour(pick_Temin.Value), 2) & ":" & (Strings.Right("0" & Minute(pick_Temin.Value), 2)) & ":00")

    End Sub

    Private Sub pick_Temin_MouseUp(sender As Object, e As MouseEventArgs) Handles pick_Temin.MouseUp
    End Sub

    Private Sub Txt_Raum_TextChanged(sender As Object, e As EventArgs) Handles txt_Raum.TextChanged

    End Sub

    Private Sub txt_Raum_MouseClick(sender As Object, e As MouseEventArgs) Handles txt_Raum.MouseClick

    End Sub

    Private Sub Cmd_ResetTischRaum_Click(sender As Object, e As EventArgs) Handles cmd_ResetTischRaum.Click
        ' Clearing txt_Tisch_ID also fires its handler with an empty list before the colours are
        ' reset.
        txt_Raum.Text = ""
        txt_Tisch.Text = ""
        txt_Tisch_ID.Text = ""
        Termin_Raumreservierung = 0
        Call ResetTischColour()
    End Sub

    Private Sub Txt_Gastname_TextChanged(sender As Object, e As EventArgs) Handles txt_Gastname.TextChanged
        If OpenTerminForm = True Then Exit Sub
        ' Any manual edit unlinks the customer, so Save stores the text as a free guest name.
        Kunde_ID = 0
    End Sub

    Private Sub Com_Anzahl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles com_Anzahl.SelectedIndexChanged

    End Sub

    Private Sub Txt_BlendDate_TextChanged(sender As Object, e As EventArgs) Handles txt_BlendDate.TextChanged

    End Sub

    Private Sub txt_BlendDate_Click(sender As Object, e As EventArgs) Handles txt_BlendDate.Click
        ' Clicking the overlay confirms the date for cmd_Speichern_Click's check.
        txt_BlendDate.Visible = False
    End Sub

    Private Sub cmd_GetNeuerGast_Click(sender As Object, e As EventArgs) Handles cmd_GetNeuerGast.Click
        GastSuchen()
    End Sub


End Class
