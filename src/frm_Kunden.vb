Public Class frm_Kunden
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
            Dim GUCheck As New ADODB.Recordset
            GUCheck = ReceiveSQL("Select Kunde_Kennwort from KundenView where Kunde_Kennwort='" & Replace(txt_Kennwort.Text, "'", "''") & "' and Kunde_ID<>" & Kunde_ID)
            If Not GUCheck.EOF Then
                GUCheck.Close()
                MsgBox("Diese Kennwort kann nicht verwendet werden !", MsgBoxStyle.Information)
                Exit Sub

            End If
            GUCheck.Close()
        End If

        Dim xx As New Kunde(False)
        xx.LoadKundeWithID(Kunde_ID)
        xx.Nachname = txt_Nachname.Text
        xx.Vorname = txt_Vorname.Text
        xx.Telefon = txt_Telefon.Text
        xx.Mail = txt_Mail.Text
        xx.Fax = txt_Fax.Text
        xx.Handy = txt_Handy.Text
        xx.Strasse = txt_Strasse.Text
        xx.Wohnort = txt_Wohnort.Text
        xx.PLZ = txt_PLZ.Text
        xx.Bemerkung = txt_Bemerkung.Text
        xx.Notiz = txt_Notiz.Text
        xx.AlsMitarbeiter = AlsMitarbeiter
        xx.KundeDeaktiviert = Math.Abs(CInt(ch_KundeDeaktiviert.Checked))
        xx.KundeIstAdministrator = Math.Abs(CInt(ch_IstAdministrator.Checked))
        xx.Kennwort = txt_Kennwort.Text
        xx.Save()
        cmd_Neu.Enabled = True
        If IsNothing(FormOpener) Then Exit Sub
        FormOpener.KundenTabelle(FormOpener.ts_SucheText.Text)

    End Sub


    Private Sub Neuer_Kunde()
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

        Dim xx As New Kunde(True)
        xx.Nachname = txt_Nachname.Text
        xx.Vorname = txt_Vorname.Text
        xx.Telefon = txt_Telefon.Text
        xx.Mail = txt_Mail.Text
        xx.Fax = txt_Fax.Text
        xx.Handy = txt_Handy.Text
        xx.Strasse = txt_Strasse.Text
        xx.Wohnort = txt_Wohnort.Text
        xx.PLZ = txt_PLZ.Text
        xx.KundeDeaktiviert = 0
        xx.KundeIstAdministrator = 0
        xx.Kennwort = ""
        Kunde_GUID = xx.Kunde_Guid
        Kunde_ID = xx.Kunden_ID
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Neu.Click
        Call Neuer_Kunde()

    End Sub

    Private Sub ShowKunde(ByVal mID As Long)
        If Not IsNumeric(mID) Then Exit Sub
        If mID = 0 Then Exit Sub
        Dim xx As New Kunde(False)
        xx.LoadKundeWithID(mID)
        txt_Nachname.Text = xx.Nachname
        txt_Vorname.Text = xx.Vorname
        txt_Telefon.Text = xx.Telefon
        txt_Mail.Text = xx.Mail
        txt_Fax.Text = xx.Fax
        txt_Handy.Text = xx.Handy
        txt_Strasse.Text = xx.Strasse
        txt_Wohnort.Text = xx.Wohnort
        txt_PLZ.Text = xx.PLZ
        txt_Bemerkung.Text = xx.Bemerkung
        txt_Notiz.Text = xx.Notiz
        lbl_AngelegtAm.Text = xx.Kunde_Angelegt_Am
        ch_KundeDeaktiviert.Checked = xx.KundeDeaktiviert
        ch_IstAdministrator.Checked = xx.KundeIstAdministrator
        txt_Kennwort.Text = xx.Kennwort
        Kunde_ID = mID
    End Sub

    Private Sub cmd_Suche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Suche.Click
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
        cmd_Neu.Enabled = False
        Kunde_ID = frmSuche.Kunde_ID
        Call CancelAdd()
        cmd_Neu.Enabled = True
        Call ShowKunde(frmSuche.Kunde_ID)
        Me.Show()
    End Sub

    Private Sub CancelAdd()
        If cmd_Neu.Enabled = False And Not Kunde_GUID = "" Then
            Dim SQLString As String
            SQLString = "Delete from Kunden where Kunde_GUID='" & Replace(Kunde_GUID, "'", "''") & "'"
            SendSQL(SQLString)
            Kunde_GUID = ""
        End If
    End Sub

    Private Sub frm_Kunden_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Call CancelAdd()
    End Sub
End Class
