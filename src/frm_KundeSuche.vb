' Lists guests or staff from KundenView in a grid, filtered by a search text and a deactivated
' toggle, and lets the user pick, open, create or delete an entry. KundenTabelle is the one query
' routine: loading, each key release in the search box, the toggle, delete and new all call it to
' rebuild the grid. A pick stores the hidden first column's ID in Kunde_ID and sets DialogResult
' to OK, which ends a modal ShowDialog. FormClosing then records FensterZu, so the opener reads
' both after the call returns. AlsMitarbeiter and SelectForTermin must be set before showing,
' since loading and double-click read them.
Imports System.Data.OleDb

Public Class frm_KundeSuche
    ''' <summary>
    ''' ID of the picked row, with 0 meaning none; Activated also reads it to reselect that row when
    ''' the form regains focus.
    ''' </summary>
    Friend Kunde_ID As Long
    ''' <summary>
    ''' 0 shows guests and any other value staff; it sets the title, goes into the query filter and
    ''' is handed on to frm_Kunden.
    ''' </summary>
    Friend AlsMitarbeiter As Integer = 0
    Friend FensterZu As Integer
    ''' <summary>
    ''' When True, a double-click returns the row like Übernehmen instead of opening the editor.
    ''' </summary>
    Friend SelectForTermin As Boolean = False
    Friend FormOpener As Form

    Private Sub frm_KundeSuche_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If AlsMitarbeiter = 0 Then
            Me.Text = "Gästeliste"
        Else
            Me.Text = "Mitarbeiterliste"
        End If

        Call KundenTabelle()

    End Sub

    ''' <summary>
    ''' Scans rows in order comparing column 0, selects and scrolls to the first match and stops;
    ''' with no match the selection stays as it was.
    ''' </summary>
    Private Sub SelectKundByID(ByVal myID As Long)
        Dim mR As DataGridViewRow

        For Each mR In grid_Kunde.Rows
            If mR.Cells(0).Value = myID Then
                mR.Selected = True
                grid_Kunde.FirstDisplayedScrollingRowIndex = mR.Index
                Exit For
            End If

        Next
    End Sub

    Private Sub ts_SucheText_KeyUp(sender As Object, e As KeyEventArgs) Handles ts_SucheText.KeyUp
        Call KundenTabelle(ts_SucheText.Text)
    End Sub

    ''' <summary>
    ''' With an empty mLike it lists every row matching the flags; otherwise a row matches if any of
    ''' eleven columns contains the text, e.g. typing "mei" binds "%mei%" to each placeholder, so a
    ''' Wohnort containing "mei" is found.
    ''' </summary>
    Sub KundenTabelle(Optional ByVal mLike As String = "")
        Dim mySQLcon As New OleDbConnection
        Dim mySQL As String
        Dim myDA As OleDbDataAdapter
        Dim mySet As DataSet
        Dim myDeaktiviert As Integer


        mySQLcon.ConnectionString = mod_Main.ConnectStringADO
        mySQLcon.Open()

        mySet = New DataSet
        myDA = New OleDbDataAdapter

        If cmd_Deaktiviert.Checked = True Then
            myDeaktiviert = 1
        Else
            myDeaktiviert = 0
        End If

        Dim myFields = "Kunde_ID,Kunde_Nachname as Nachname,Kunde_Vorname As Vorname,Kunde_Telefon as Telefon,Kunde_Handy As Handy,Kunde_Mail as Mail,Kunde_Fax as Fax,Kunde_Wohnort as Wohnort,Kunde_PLZ as PLZ,Kunde_Strasse as Strasse,Kunde_Bemerkung as Bemerkung,Kunde_Notiz as Notiz"
        If mLike = "" Then
            mySQL = "Select " & myFields & " from KundenView where Kunde_GUID='' and Kunde_AlsMitarbeiter='" & AlsMitarbeiter & "' and Kunde_Deaktiviert=" & myDeaktiviert
        Else
            mySQL = "Select " & myFields & " from KundenView" _
                & " where (Kunde_Vorname Like ? or Kunde_Nachname like ? or Kunde_Telefon like ? or" _
                & " Kunde_Mail like ? or Kunde_Fax like ? or Kunde_Handy like ? or" _
                & " Kunde_Strasse like ? or Kunde_Wohnort like ? or Kunde_PLZ like ? or" _
                & " Kunde_Notiz like ? or Kunde_Bemerkung like ?) and Kunde_GUID='' and Kunde_AlsMitarbeiter='" & AlsMitarbeiter & "' and Kunde_Deaktiviert=" & myDeaktiviert
        End If
        myDA.SelectCommand = New OleDbCommand(mySQL, mySQLcon)
        If mLike <> "" Then
            ' OleDb binds ? placeholders by position, not by name, so this count must equal the
            ' number of ? in the text; the @p names are only labels.
            For myParam As Integer = 1 To 11
                myDA.SelectCommand.Parameters.AddWithValue("@p" & myParam, "%" & mLike & "%")
            Next
        End If
        ' The SQL text serves as the table name, and the grid fetches the table by that same
        ' string.
        myDA.Fill(mySet, mySQL)
        mySQLcon.Close()
        grid_Kunde.DataSource = mySet.Tables(mySQL)
        myDA = Nothing
        mySet = Nothing

        ' Hidden but still column 0, which every pick, select and delete handler reads.
        grid_Kunde.Columns("Kunde_ID").Visible = False
        lbl_TableCount.Text = grid_Kunde.Rows.Count & " gefunden"
    End Sub

    Private Sub cmd_Übernehmen_Click(sender As Object, e As EventArgs) Handles cmd_Übernehmen.Click
        If grid_Kunde.CurrentRow Is Nothing Then Exit Sub
        Kunde_ID = grid_Kunde.CurrentRow.Cells(0).Value
        ' The window is hidden, not closed, so the opener can still read Kunde_ID afterwards.
        ' A dialog result ends ShowDialog under Mono too, where Hide leaves the opener disabled.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub grid_Kunde_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grid_Kunde.CellMouseDoubleClick


        If SelectForTermin = True Then
            Kunde_ID = grid_Kunde.CurrentRow.Cells(0).Value
            DialogResult = DialogResult.OK

        Else
            Dim myFrm As frm_Kunden

            Kunde_ID = grid_Kunde.CurrentRow.Cells(0).Value

            ' ToArray takes a snapshot because closing a form removes it from OpenForms while the
            ' loop runs.
            For Each mFrm As Form In Application.OpenForms.OfType(Of Form).ToArray()
                If mFrm.Name = "frm_Kunden" Then
                    mFrm.Hide()
                    mFrm.Close()
                End If
            Next

            myFrm = New frm_Kunden
            myFrm.AlsMitarbeiter = AlsMitarbeiter
            myFrm.Kunde_Neu = False
            myFrm.FormOpener = Me
            myFrm.Kunde_ID = grid_Kunde.CurrentRow.Cells(0).Value

            myFrm.ShowDialog()
        End If
    End Sub

    Private Sub cmd_Löschen_Click(sender As Object, e As EventArgs) Handles cmd_Löschen.Click
        Dim mySQL As String

        If grid_Kunde.RowCount = 0 Then Exit Sub

        ' Deletes the current row's entry by its ID, then reloads with the current search text so
        ' the filter is kept.
        mySQL = "Delete from Kunden where Kunde_ID=" & CLng(grid_Kunde.CurrentRow.Cells(0).Value)
        mod_Main.SendSQL(mySQL)

        KundenTabelle(ts_SucheText.Text)
    End Sub

    Private Sub cmd_Neu_Click(sender As Object, e As EventArgs) Handles cmd_Neu.Click
        Dim myFrm As frm_Kunden


        For Each mFrm As Form In Application.OpenForms.OfType(Of Form).ToArray()
            If mFrm.Name = "frm_Kunden" Then
                mFrm.Hide()
                mFrm.Close()
            End If
        Next

        myFrm = New frm_Kunden
        myFrm.Kunde_Neu = True
        myFrm.AlsMitarbeiter = AlsMitarbeiter
        myFrm.FormOpener = Me
        myFrm.ShowDialog()

        KundenTabelle(ts_SucheText.Text)
    End Sub

    Private Sub grid_Kunde_KeyDown(sender As Object, e As KeyEventArgs) Handles grid_Kunde.KeyDown
        ' Enter does the same as Übernehmen.
        If e.KeyCode = Keys.Enter And grid_Kunde.CurrentRow IsNot Nothing Then
            'Übernehmen
            Kunde_ID = grid_Kunde.CurrentRow.Cells(0).Value
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub frm_KundeSuche_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The stored close reason lets the opener tell a real close apart from a selection.
        ' Mono reports a selection's dialog result as UserClosing, Windows as None.
        FensterZu = If(DialogResult = DialogResult.OK, CloseReason.None, e.CloseReason)

    End Sub

    Private Sub frm_KundeSuche_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Also fires on returning from frm_Kunden opened by double-click, so the edited row is
        ' selected again.
        If Kunde_ID <> 0 Then
            Call SelectKundByID(Kunde_ID)
        End If
    End Sub

    Private Sub grid_Kunde_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid_Kunde.CellContentClick

    End Sub

    Private Sub ts_SucheText_Click(sender As Object, e As EventArgs) Handles ts_SucheText.Click

    End Sub

    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    Private Sub frm_KundeSuche_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Leaves a fixed 45-pixel margin; e.g. a form 600 high with a 22-high status strip and
        ' 25-high tool strip gives a grid 508 high.
        grid_Kunde.Height = Me.Height - StatusStrip1.Height - 45 - ToolStrip1.Height
        grid_Kunde.Width = Me.Width - 20
    End Sub

    Private Sub Cmd_Deaktiviert_Click(sender As Object, e As EventArgs) Handles cmd_Deaktiviert.Click
        ' Called without text, so the list shows all rows for the new flag whatever the search box
        ' holds.
        KundenTabelle()
    End Sub
End Class
