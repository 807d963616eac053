''' <summary>
''' Edits one guest or staff record. Before the form loads, the caller sets AlsMitarbeiter,
''' Kunde_Neu and Kunde_ID. Load then either creates a fresh record through Neuer_Kunde or fills the
''' fields from Kunde_ID through ShowKunde. OK writes the fields back through Kunde.Save and
''' refreshes the opener's table. A record made by Neuer_Kunde is tracked by Kunde_GUID; while
''' cmd_Neu is disabled it counts as unsaved, and CancelAdd deletes it when the form closes or a
''' search replaces it.
''' </summary>
Public Class frm_Kunden
    ''' <summary>
    ''' A value of 1 shows the password and administrator controls. A value of 0 gives the guest
    ''' title; any other value gives the staff title with those controls hidden.
    ''' </summary>
    Friend AlsMitarbeiter As Integer = 0
    Friend Kunde_Neu As Boolean = False
    Friend Kunde_ID As Long
    Friend Kunde_GUID As String
    Friend FormOpener As frm_KundeSuche

    Private Sub frm_Termin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbl_AngelegtAm.Text = ""
        If AlsMitarbeiter = 0 Then
            Me.Text = "Gästedaten"
        Else
            Me.Text = "Mitarbeiterdaten"
        End If
        If Kunde_Neu Then
            Call Neuer_Kunde()
        Else
            Call ShowKunde(Kunde_ID)
        End If

        If AlsMitarbeiter = 1 Then
            lbl_Kennwort.Visible = True
            txt_Kennwort.Visible = True
            ch_IstAdministrator.Visible = True
        Else
            lbl_Kennwort.Visible = False
            txt_Kennwort.Visible = False
            ch_IstAdministrator.Visible = False
        End If

    End Sub

    Private Sub cmd_Abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Abbrechen.Click
        Me.Close()
    End Sub

    Private Sub cmd_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_OK.Click
        If AlsMitarbeiter = 1 Then
            'Kennwort prüfen
            Dim KennwortCheck As New ADODB.Recordset
            ' The current Kunde_ID is excluded so a record can keep its own password. Doubling
            ' quotes keeps a ' inside the password from ending the SQL literal.
            KennwortCheck = ReceiveSQL("Select Kunde_Kennwort from KundenView where Kunde_Kennwort='" & Replace(txt_Kennwort.Text, "'", "''") & "' and Kunde_ID<>" & Kunde_ID)
            ' Any returned row means another record already uses this password. An empty password
            ' is rejected too if another record has an empty one.
            If Not KennwortCheck.EOF Then
                KennwortCheck.Close()
                MsgBox("Diese Kennwort kann nicht verwendet werden !", MsgBoxStyle.Information)
                Exit Sub

            End If
            KennwortCheck.Close()
        End If

        Dim mKunde As New Kunde(False)
        ' For a new record, Kunde_ID is the ID that Neuer_Kunde took from the created Kunde.
        mKunde.LoadKundeWithID(Kunde_ID)
        mKunde.Nachname = txt_Nachname.Text
        mKunde.Vorname = txt_Vorname.Text
        mKunde.Telefon = txt_Telefon.Text
        mKunde.Mail = txt_Mail.Text
        mKunde.Fax = txt_Fax.Text
        mKunde.Handy = txt_Handy.Text
        mKunde.Strasse = txt_Strasse.Text
        mKunde.Wohnort = txt_Wohnort.Text
        mKunde.PLZ = txt_PLZ.Text
        mKunde.Bemerkung = txt_Bemerkung.Text
        mKunde.Notiz = txt_Notiz.Text
        mKunde.AlsMitarbeiter = AlsMitarbeiter
        ' CInt(True) is -1 in VB, so Abs stores 1 for checked and 0 for unchecked.
        mKunde.KundeDeaktiviert = Math.Abs(CInt(ch_KundeDeaktiviert.Checked))
        mKunde.KundeIstAdministrator = Math.Abs(CInt(ch_IstAdministrator.Checked))
        mKunde.Kennwort = txt_Kennwort.Text
        mKunde.Save()
        ' Re-enabling cmd_Neu marks the new record as kept, so CancelAdd will no longer delete it.
        cmd_Neu.Enabled = True
        ' FormOpener is only set when a search form opened this one.
        If IsNothing(FormOpener) Then Exit Sub
        FormOpener.KundenTabelle(FormOpener.ts_SucheText.Text)

    End Sub


    Private Sub Neuer_Kunde()
        ' A disabled cmd_Neu is the flag CancelAdd reads to know that an unsaved new record
        ' exists.
        cmd_Neu.Enabled = False
        txt_Nachname.Text = ""
        txt_Vorname.Text = ""
        txt_Telefon.Text = ""
        txt_Mail.Text = ""
        txt_Fax.Text = ""
        txt_Handy.Text = ""
        txt_Strasse.Text = ""
        txt_Wohnort.Text = ""
        txt_PLZ.Text = ""
        ch_KundeDeaktiviert.Checked = False
        ch_IstAdministrator.Checked = False
        txt_Kennwort.Text = ""

        Dim mKunde As New Kunde(True)
        mKunde.Nachname = txt_Nachname.Text
        mKunde.Vorname = txt_Vorname.Text
        mKunde.Telefon = txt_Telefon.Text
        mKunde.Mail = txt_Mail.Text
        mKunde.Fax = txt_Fax.Text
        mKunde.Handy = txt_Handy.Text
        mKunde.Strasse = txt_Strasse.Text
        mKunde.Wohnort = txt_Wohnort.Text
        mKunde.PLZ = txt_PLZ.Text
        mKunde.KundeDeaktiviert = 0
        mKunde.KundeIstAdministrator = 0
        mKunde.Kennwort = ""
        ' The GUID is what CancelAdd deletes by. The ID is what OK loads and saves.
        Kunde_GUID = mKunde.Kunde_Guid
        Kunde_ID = mKunde.Kunden_ID
    End Sub

    Private Sub cmd_Neu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Neu.Click
        Call Neuer_Kunde()

    End Sub

    Private Sub ShowKunde(ByVal mID As Long)
        If Not IsNumeric(mID) Then Exit Sub
        ' A zero ID means nothing was picked, so the fields keep their current contents.
        If mID = 0 Then Exit Sub
        Dim mKunde As New Kunde(False)
        mKunde.LoadKundeWithID(mID)
        txt_Nachname.Text = mKunde.Nachname
        txt_Vorname.Text = mKunde.Vorname
        txt_Telefon.Text = mKunde.Telefon
        txt_Mail.Text = mKunde.Mail
        txt_Fax.Text = mKunde.Fax
        txt_Handy.Text = mKunde.Handy
        txt_Strasse.Text = mKunde.Strasse
        txt_Wohnort.Text = mKunde.Wohnort
        txt_PLZ.Text = mKunde.PLZ
        txt_Bemerkung.Text = mKunde.Bemerkung
        txt_Notiz.Text = mKunde.Notiz
        lbl_AngelegtAm.Text = mKunde.Kunde_Angelegt_Am
        ' The stored flag is an integer, and any nonzero value becomes True.
        ch_KundeDeaktiviert.Checked = mKunde.KundeDeaktiviert
        ch_IstAdministrator.Checked = mKunde.KundeIstAdministrator
        txt_Kennwort.Text = mKunde.Kennwort
        Kunde_ID = mID
    End Sub

    Private Sub cmd_Suche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Suche.Click
        ' ToArray takes a snapshot because closing a form changes OpenForms during the loop.
        For Each f As Form In Application.OpenForms.OfType(Of Form).ToArray()
            If f.Name = "frm_KundeSuche" Then
                f.Hide()
                f.Close()
            End If
        Next

        Me.Hide()

        Dim frmSuche As New frm_KundeSuche
        frmSuche.AlsMitarbeiter = AlsMitarbeiter
        frmSuche.Kunde_ID = Kunde_ID
        frmSuche.ShowDialog()
        ' Disabling cmd_Neu here makes CancelAdd delete any pending new record before the chosen
        ' record is shown.
        cmd_Neu.Enabled = False
        Kunde_ID = frmSuche.Kunde_ID
        Call CancelAdd()
        cmd_Neu.Enabled = True
        Call ShowKunde(frmSuche.Kunde_ID)
        Me.Show()
    End Sub

    Private Sub CancelAdd()
        ' Clearing Kunde_GUID afterwards stops the Closing handler from issuing a second delete.
        If cmd_Neu.Enabled = False And Not Kunde_GUID = "" Then
            Dim SQLString As String
            SQLString = "Delete from Kunden where Kunde_GUID='" & Replace(Kunde_GUID, "'", "''") & "'"
            SendSQL(SQLString)
            Kunde_GUID = ""
        End If
    End Sub

    ''' <summary>
    ''' Closing without OK throws away a new record that was never saved.
    ''' </summary>
    Private Sub frm_Kunden_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Call CancelAdd()
    End Sub
End Class
