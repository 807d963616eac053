''' <summary>
''' Lets the user pick one Kunden row flagged as an employee and hands back its ID. On Load, rows
''' with Kunde_AlsMitarbeiter=1 that are not deactivated (a null flag counts as active) are read,
''' ordered by name, into ID/name pairs. These are bound to the list box, which shows the name and
''' gives the ID as SelectedValue. OK or a double-click copies that ID into Kunde_ID and closes the
''' form, but does nothing while no row is selected. If the form is closed any other way, Kunde_ID
''' stays 0.
''' </summary>
Public Class frm_MitarbeiterAuswahl
    Inherits System.Windows.Forms.Form
    Public Kunde_ID As Long = 0
    Friend WithEvents lis_Mitarbeiter As New ListBox
    Friend WithEvents cmd_OK As New Button

    Public Sub New()
        Me.Text = "Mitarbeiter auswählen"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(300, 300)
        lis_Mitarbeiter.SetBounds(10, 10, 280, 245)
        lis_Mitarbeiter.DisplayMember = "Value"
        lis_Mitarbeiter.ValueMember = "Key"
        cmd_OK.Text = "OK"
        cmd_OK.SetBounds(215, 265, 75, 25)
        Me.AcceptButton = cmd_OK
        Me.Controls.Add(lis_Mitarbeiter)
        Me.Controls.Add(cmd_OK)
    End Sub

    Private Sub frm_MitarbeiterAuswahl_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim mRS As ADODB.Recordset
        Dim mList As New List(Of KeyValuePair(Of Long, String))

        mRS = ReceiveSQL("Select Kunde_ID,Kunde_Name from Kunden where Kunde_AlsMitarbeiter=1 and isnull(Kunde_Deaktiviert,0)=0 order by Kunde_Name")
        Do While Not mRS.EOF
            mList.Add(New KeyValuePair(Of Long, String)(mRS.Fields("Kunde_ID").Value, mNull(mRS.Fields("Kunde_Name").Value)))
            mRS.MoveNext()
        Loop
        mRS.Close()
        lis_Mitarbeiter.DataSource = mList
    End Sub

    Private Sub cmd_OK_Click(sender As Object, e As EventArgs) Handles cmd_OK.Click, lis_Mitarbeiter.DoubleClick
        If lis_Mitarbeiter.SelectedItem Is Nothing Then Exit Sub
        Kunde_ID = lis_Mitarbeiter.SelectedValue
        Me.Close()
    End Sub
End Class
