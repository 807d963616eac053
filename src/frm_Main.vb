' Builds the room tabs and their table buttons from the database. When the design-mode checkbox is
' ticked, those buttons can be dragged and resized, and each new position is written back to
' StammdatenTische. LoadRäumeTab creates one tab per StammdatenRaum row and keeps the room ID in
' the tab's Tag. LoadTische reads that Tag to create buttons whose Name starts with "Tisch" and
' whose Tag holds the table ID. LoadDragDrop and RemoveDragDrop find the buttons by that prefix,
' and the three drag handlers share the dragging, startX and startY fields. Outside design mode a
' button click passes the table to an open or new frm_NeuerTermin form.
Imports Framework.Controls

Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores where inside the control the mouse was pressed, so whileDragging can keep that grab
    ''' point under the cursor.
    ''' </summary>
    Private Sub startDrag(sender As Object, e As MouseEventArgs)
        If ch_DesignMode.Checked = False Then Exit Sub
        dragging = True
        startX = e.X
        startY = e.Y
    End Sub

    Private Sub whileDragging(sender As Object, e As MouseEventArgs)
        If ch_DesignMode.Checked = False Then Exit Sub
        If dragging Then
            ' e.X and e.Y are relative to the control, so this moves it by the mouse's offset from
            ' the press point; e.g. Location.X 100, pressed at 10, mouse now at 25 gives a new X
            ' of 115.
            sender.Location = New Point((sender.Location.X + e.X) - startX, (sender.Location.Y + e.Y) - startY)
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Runs on MouseUp and saves the control's final bounds under the table ID held in its Tag,
    ''' then ends the drag.
    ''' </summary>
    Private Sub endDrag(sender As Object, e As System.EventArgs)
        If ch_DesignMode.Checked = False Then Exit Sub
        Dim SQL As String

        SQL = "Update StammdatenTische set Tisch_Pos_Top=" & sender.top & ",Tisch_Pos_Left=" & sender.left & ",Tisch_Pos_Height=" & sender.height & ",Tisch_Pos_Width=" & sender.width & " where Tisch_ID=" & sender.tag

        SendSQL(SQL)

        dragging = False
    End Sub

    ''' <summary>
    ''' Matching is a case-insensitive search for "Tisch" anywhere in the Name, so every button from
    ''' LoadTische qualifies. Each call adds one more subscription per handler, and RemoveDragDrop
    ''' removes one.
    ''' </summary>
    Private Sub LoadDragDrop()
        If ch_DesignMode.Checked = False Then Exit Sub

        Dim iTab As Integer

        For iTab = 0 To tab_Räume.TabPages.Count - 1
            For Each objCrnt As Control In tab_Räume.TabPages(iTab).Controls
                If InStr(1, objCrnt.Name, "Tisch", CompareMethod.Text) > 0 Then
                    AddHandler objCrnt.MouseDown, AddressOf startDrag
                    AddHandler objCrnt.MouseMove, AddressOf whileDragging
                    AddHandler objCrnt.MouseUp, AddressOf endDrag
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Unlike LoadDragDrop this does not check design mode, so handlers can be detached after the
    ''' checkbox is cleared; resetting dragging stops any half-finished move.
    ''' </summary>
    Private Sub RemoveDragDrop()
        Dim iTab As Integer

        For iTab = 0 To tab_Räume.TabPages.Count - 1
            For Each objCrnt As Control In tab_Räume.TabPages(iTab).Controls
                If InStr(1, objCrnt.Name, "Tisch", CompareMethod.Text) > 0 Then
                    RemoveHandler objCrnt.MouseDown, AddressOf startDrag
                    RemoveHandler objCrnt.MouseMove, AddressOf whileDragging
                    RemoveHandler objCrnt.MouseUp, AddressOf endDrag
                End If
            Next
        Next

        dragging = False
    End Sub

    ''' <summary>
    ''' Needs LoadRäumeTab to have run first, because each tab's Tag supplies the room whose tables
    ''' are loaded.
    ''' </summary>
    Public Sub LoadTische()
        SetLog("Load tables to tabs")

        Dim crntTab As TabPage
        Dim iTab As Integer

        Dim fontstyle As FontStyle
        fontstyle = FontStyle.Regular

        Dim font As New Font("Arial", 8, fontstyle)

        For iTab = 0 To tab_Räume.TabPages.Count - 1
            crntTab = tab_Räume.TabPages(iTab)

            Dim mRaum As New Raum(crntTab.Tag)

            Dim mTische As Collection

            mTische = mRaum.Raum_GetTische()

            ' objCrnt is untyped here, so the Tisch_ properties are resolved at run time.
            For Each objCrnt In mTische
                Dim mButton As New Button
                mButton.BackColor = Color.LightGoldenrodYellow
                ' The "Tisch" prefix is what LoadDragDrop looks for, and Tag is the ID used by the
                ' update statements and TischeClick.
                mButton.Name = "Tisch" & objCrnt.Tisch_ID
                mButton.Tag = objCrnt.Tisch_ID
                mButton.Text = objCrnt.Tisch_Nummer
                mButton.Top = objCrnt.Tisch_Pos_Top
                mButton.Left = objCrnt.Tisch_Pos_Left
                mButton.Height = objCrnt.Tisch_Pos_Height
                mButton.Width = objCrnt.Tisch_Pos_Width

                ' One Font instance is shared by all buttons on all tabs.
                mButton.Font = font
                mButton.TextAlign = ContentAlignment.BottomCenter


                ' Attached whatever the design mode, and each handler checks the checkbox itself.
                ' Resize is hooked after the bounds are set, so loading does not trigger a
                ' database write.
                AddHandler mButton.Click, AddressOf TischeClick
                AddHandler mButton.Resize, AddressOf TischeResize

                crntTab.Controls.Add(mButton)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Clears the tabs first, so calling this again rebuilds them in Raum_Sortierung order instead
    ''' of adding duplicates.
    ''' </summary>
    Private Sub LoadRäumeTab()
        SetLog("Load rooms to tabs")

        Dim mRS As New ADODB.Recordset
        Dim mSQL As String

        mSQL = "SELECT * from StammdatenRaum order by Raum_Sortierung asc"
        mRS = ReceiveSQL(mSQL)

        tab_Räume.TabPages.Clear()

        While mRS.EOF = False
            Dim mRaum As New Raum(mRS.Fields("Raum_ID").Value)
            Dim crntTab As New TabPage
            crntTab.Text = mRaum.Raum_Bezeichnung
            ' An icon value of 0 or less leaves ImageIndex unset, so image 0 of the list cannot be
            ' chosen this way.
            If mRaum.Raum_Icon > 0 Then
                crntTab.ImageIndex = mRaum.Raum_Icon
            End If
            crntTab.Tag = mRaum.Raum_ID

            crntTab.BackColor = Color.White

            tab_Räume.Controls.Add(crntTab)

            mRS.MoveNext()
        End While

        mRS.Close()
        mRS = Nothing
    End Sub

    Private Sub TischeClick(sender As System.Object, e As System.EventArgs)
        ' Closes the first open frm_ChangeTischSize so that only one size editor exists, then
        ' opens a new one bound to the clicked button.
        If ch_DesignMode.Checked = True Then
            For Each mForm As Form In Application.OpenForms
                If mForm.Name = "frm_ChangeTischSize" Then
                    mForm.Close()
                    Exit For
                End If
            Next

            Dim mInstance = New frm_ChangeTischSize()
            mInstance.mButton = sender
            mInstance.mProgressbar = sender.controls(2)
            mInstance.mLabel = sender.controls(0)
            mInstance.Enabled = True
            mInstance.Show()
        Else
            ' The button's parent is the tab page, whose Tag holds the room ID.
            SendTischRaumToTermin(sender.tag, sender.parent.tag)
        End If
    End Sub

    ''' <summary>
    ''' Writes the same bounds update as endDrag each time a table button is resized in design mode.
    ''' </summary>
    Private Sub TischeResize(sender As System.Object, e As System.EventArgs)
        If ch_DesignMode.Checked = False Then Exit Sub

        Dim SQL As String

        SQL = "Update StammdatenTische set Tisch_Pos_Top=" & sender.top & ",Tisch_Pos_Left=" & sender.left & ",Tisch_Pos_Height=" & sender.height & ",Tisch_Pos_Width=" & sender.width & " where Tisch_ID=" & sender.tag

        SendSQL(SQL)
    End Sub

    Private Sub cmd_AdresseSuchen_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub cmd_AdresseErfassen_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        LoadTerminTabelle("", 0, 0, Now, 0, True, 0, False, False, False)
    End Sub

    Private Sub cmd_NeuerTermin_Click(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Appends the table ID to txt_Tisch_ID of every open frm_NeuerTermin as a comma-separated
    ''' list. If no such form is open and OnlyPushToForm is False, it opens a new one.
    ''' </summary>
    Private Sub SendTischRaumToTermin(ByVal Tisch_ID As Long, ByVal Raum_ID As Long, Optional ByVal Plätze As Long = 0, Optional ByVal OnlyPushToForm As Boolean = False)
        If ch_DesignMode.Checked = True Then Exit Sub

        'Tisch_RaumDaten an das Terminformular übertragen
        Dim mTisch As New Tische(Tisch_ID)
        Dim mRaum As New Raum(Raum_ID)

        Dim FormulargefundenUndbebefüllt As Boolean

        ' Zero means that no guest count was given, so the standard count is used.
        If Plätze = 0 Then Plätze = StandardGästezahl

        For Each mForm As Form In Application.OpenForms
            If mForm.Name = "frm_NeuerTermin" Then
                If mForm.Controls("txt_Tisch_ID").Text <> "" Then
                    ' Makes sure there is a separator before appending; e.g. "3" becomes "3," and
                    ' then "3,7,".
                    If Microsoft.VisualBasic.Right(mForm.Controls("txt_Tisch_ID").Text, 1) <> "," Then mForm.Controls("txt_Tisch_ID").Text = mForm.Controls("txt_Tisch_ID").Text & ","
                End If
                mForm.Controls("txt_Tisch_ID").Text = mForm.Controls("txt_Tisch_ID").Text & Tisch_ID & ","


                mForm.Controls("txt_Terminal_ID").Text = Terminal_ID
                If IsNumeric(mForm.Controls("com_Anzahl").Text) Then
                    ' A positive number already in com_Anzahl overrides Plätze; e.g. the form
                    ' shows 4 and Plätze is 2, so 4 is written back.
                    If CLng(mForm.Controls("com_Anzahl").Text) > 0 Then Plätze = mForm.Controls("com_Anzahl").Text
                End If

                mForm.Controls("com_Anzahl").Text = Plätze

                FormulargefundenUndbebefüllt = True

            End If

        Next

        If FormulargefundenUndbebefüllt = False And OnlyPushToForm = False Then
            Dim mInstance = New frm_NeuerTermin()
            mInstance.Termin_Neu = True
            mInstance.Mitarbeiter_ID = SelectMitarbeiter()
            ' SelectMitarbeiter returning 0 cancels creating the form.
            If mInstance.Mitarbeiter_ID = 0 Then
                mInstance = Nothing
                Exit Sub
            End If
            mInstance.FormOpener = Me
            mInstance.StandardDatum = pick_Temin.Value
            mInstance.Show()
            ' The fields are set after Show and without a trailing comma. A later append adds the
            ' comma first.
            mInstance.Controls("txt_Tisch_ID").Text = Tisch_ID
            mInstance.Controls("txt_Terminal_ID").Text = Terminal_ID
            mInstance.Controls("com_Anzahl").Text = Plätze
        End If

        mTisch = Nothing
        mRaum = Nothing
    End Sub
    ''' <summary>
    ''' Writes the calendar's first selected date, plus the hour and minute from pick_Temin, into
    ''' every open frm_NeuerTermin. Nothing changes when no date is selected.
    ''' </summary>
    Private Sub SendDateTimeToTermin()
        For Each mForm As Form In Application.OpenForms
            If mForm.Name = "frm_NeuerTermin" Then
                If cal_Month.SelectedDates.Count > 0 Then
                    ' Right("0" & n, 2) zero-pads, e.g. hour 9 becomes "09", which gives text such
                    ' as "05.03.2024 09:30:00".
                    mForm.Controls("pick_Temin_txt").Text = Format(DateValue(cal_Month.SelectedDates(0)), "dd.MM.yyyy") & " " & Microsoft.VisualBasic.Right("0" & Hour(pick_Temin.Value), 2) & ":" & Microsoft.VisualBasic.Right("0" & Minute(pick_Temin.Value), 2) & ":00"

                    ' The existing caption prefix decides whether the form is titled as new or as
                    ' a change. The title uses a two-digit year.
                    If InStr(1, mForm.Text, "Neuer Termin -", CompareMethod.Text) > 0 Then
                        mForm.Text = "Neuer Termin - " & Format(DateValue(cal_Month.SelectedDates(0)), "dd.MM.yy") & " " & Microsoft.VisualBasic.Right("0" & Hour(pick_Temin.Value), 2) & ":" & Microsoft.VisualBasic.Right("0" & Minute(pick_Temin.Value), 2)
                    Else
                        mForm.Text = "Termin ändern - " & Format(DateValue(cal_Month.SelectedDates(0)), "dd.MM.yy") & " " & Microsoft.VisualBasic.Right("0" & Hour(pick_Temin.Value), 2) & ":" & Microsoft.VisualBasic.Right("0" & Minute(pick_Temin.Value), 2)
                    End If


                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Forms are matched by their Name property, not by type.
    ''' </summary>
    Private Function TerminFormIsOpen() As Boolean
        For Each mForm As Form In Application.OpenForms
            If mForm.Name = "frm_NeuerTermin" Then
                Return True
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' Only the first matching form is closed.
    ''' </summary>
    Private Sub TerminFormClose()
        For Each mForm As Form In Application.OpenForms
            If mForm.Name = "frm_NeuerTermin" Then
                mForm.Close()
                Exit For
            End If
        Next
    End Sub
End Class
