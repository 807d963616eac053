''' <summary>
''' Holds one appointment row of the Termine table, along with the tables assigned to it through
''' TermineToTische, and moves it between memory and the database with string-built SQL passed to
''' SendSQL and ReceiveSQL. A new appointment is created in two steps: New(True) inserts a
''' placeholder row tagged with a fresh GUID and reads back its Termin_ID, and Save later writes
''' every field to that ID and clears the GUID. An existing appointment is filled by
''' LoadTerminWithID from TermineViewKomplett, whose comma-separated table ID list Save splits back
''' into one TermineToTische row per table. DeleteTermin removes an appointment and its table rows
''' by ID.
''' </summary>
Public Class Termin

    Private mTermin_ID As Long
    Private mTermin_Raum_ID As Long
    Private mTermin_Tisch_ID As Long
    Private mTermin_Tisch_Nummer As String
    Private mTermin_Raum As String
    Private mTermin_Kunde_ID As Long
    Private mTermin_Anlass_ID As Long
    Private mTermin_VonDatumUhrzeit As Date
    Private mTermin_Dauer As Long
    Private mTermin_Anzahl_Personen As Long
    ''' <summary>
    ''' Set only by New(True), where it is the key used to find the freshly inserted row again; Save
    ''' writes '' over the column in the database.
    ''' </summary>
    Private mTermin_GUID As String
    Private mTermin_Angelegt_Am As Date
    Private mTermin_Angelegt_von_ID As Long
    Private mTermin_Angelegt_von_Terminal_ID As Long
    Private mTermin_FreierGastname As String
    Private mTermin_Telefonnummer As String
    ''' <summary>
    ''' Comma-separated table IDs, as read from Termin_Tisch_ID_Collection; Save turns each
    ''' non-empty entry into one TermineToTische row.
    ''' </summary>
    Private mTermin_TischCollection As String
    Private mTermin_TischcollectionName As String
    Private mTermin_Bemerkung As String
    Private mTermin_Wahrgenommen As Integer
    Private mTermin_AngelegtVonName As String
    Private mTermin_Raumreservierung As Integer

    Public Property Termin_AngelegtVonName As String
        Get
            Return mTermin_AngelegtVonName
        End Get
        Set(value As String)
            mTermin_AngelegtVonName = value
        End Set
    End Property


    Public Property Termin_Wahrgenommen As Integer
        Get
            Return mTermin_Wahrgenommen
        End Get
        Set(value As Integer)
            mTermin_Wahrgenommen = value
        End Set
    End Property
    Public Property Termin_Angelegt_von_ID As Long
        Get
            Return mTermin_Angelegt_von_ID
        End Get
        Set(value As Long)
            mTermin_Angelegt_von_ID = value
        End Set
    End Property

    Public Property Termin_Angelegt_von_Terminal_ID As Long
        Get
            Return mTermin_Angelegt_von_Terminal_ID
        End Get
        Set(value As Long)
            mTermin_Angelegt_von_Terminal_ID = value
        End Set
    End Property

    Public Property Termin_Angelegt_Am As Date
        Get
            Return mTermin_Angelegt_Am
        End Get
        Set(value As Date)
            mTermin_Angelegt_Am = value
        End Set
    End Property


    Public Property Termin_Bemerkung As String
        Get
            Return mTermin_Bemerkung
        End Get
        Set(value As String)
            mTermin_Bemerkung = value
        End Set
    End Property
    Public Property Termin_Tischcollection As String
        Get
            Return mTermin_TischCollection
        End Get
        Set(value As String)
            mTermin_TischCollection = value
        End Set
    End Property
    Public Property Termin_TischcollectionName As String
        Get
            Return mTermin_TischcollectionName
        End Get
        Set(value As String)
            mTermin_TischcollectionName = value
        End Set
    End Property
    Public Property Termin_FreierGastname As String
        Get
            Return mTermin_FreierGastname
        End Get
        Set(value As String)
            mTermin_FreierGastname = value
        End Set
    End Property

    Public Property Termin_Telefonnummer As String
        Get
            Return mTermin_Telefonnummer
        End Get
        Set(value As String)
            mTermin_Telefonnummer = value
        End Set
    End Property



    Public Property Termin_GUID As String
        Get
            Return mTermin_GUID
        End Get
        Set(value As String)
            mTermin_GUID = value
        End Set
    End Property

    Public Property Termin_ID As Long
        Get
            Return mTermin_ID
        End Get
        Set(value As Long)
            mTermin_ID = value
        End Set
    End Property

    Public Property Termin_Raum_ID As Long
        Get
            Return mTermin_Raum_ID
        End Get
        Set(value As Long)
            mTermin_Raum_ID = value
        End Set
    End Property

    Public Property Termin_Tisch_ID As Long
        Get
            Return mTermin_Tisch_ID
        End Get
        Set(value As Long)
            mTermin_Tisch_ID = value
        End Set
    End Property

    Public Property Termin_Tisch_Nummer As String
        Get
            Return mTermin_Tisch_Nummer
        End Get
        Set(value As String)
            mTermin_Tisch_Nummer = value
        End Set
    End Property

    Public Property Termin_Raum As String
        Get
            Return mTermin_Raum
        End Get
        Set(value As String)
            mTermin_Raum = value
        End Set
    End Property
    Public Property Termin_Kunde_ID As Long
        Get
            Return mTermin_Kunde_ID
        End Get
        Set(value As Long)
            mTermin_Kunde_ID = value
        End Set
    End Property

    Public Property Termin_Anlass_ID As Long
        Get
            Return mTermin_Anlass_ID
        End Get
        Set(value As Long)
            mTermin_Anlass_ID = value
        End Set
    End Property
    Public Property Termin_VonDatumUhrzeit As Date
        Get
            Return mTermin_VonDatumUhrzeit
        End Get
        Set(value As Date)
            mTermin_VonDatumUhrzeit = value
        End Set
    End Property

    Public Property Termin_Dauer As Long
        Get
            Return mTermin_Dauer
        End Get
        Set(value As Long)
            mTermin_Dauer = value
        End Set
    End Property
    Public Property Termin_Anzahl_Personen As Long
        Get
            Return mTermin_Anzahl_Personen
        End Get
        Set(value As Long)
            mTermin_Anzahl_Personen = value
        End Set
    End Property

    Public Property Termin_Raumreservierung As Long
        Get
            Return mTermin_Raumreservierung
        End Get
        Set(value As Long)
            mTermin_Raumreservierung = value
        End Set
    End Property
    ''' <summary>
    ''' Without AddedNew the object stays empty and runs no SQL, to be filled by LoadTerminWithID or
    ''' the properties. With AddedNew a row is inserted at once, so every New(True) leaves a row in
    ''' Termine even if Save is never called.
    ''' </summary>
    Sub New(Optional AddedNew As Boolean = False, Optional ByVal StandardDatum As Date = Nothing)

        Dim Cmd As String
        Dim rs As New ADODB.Recordset

        If AddedNew = True Then

            ' A local GUID hides the field until the row is found; being new for this insert, it
            ' lets the select below match this row and no other, and is copied into the field at
            ' the end.
            Dim mTermin_GUID As String
            mTermin_GUID = Guid.NewGuid.ToString

            ' A Date compared with Nothing is compared with its default value, so passing no date
            ' takes the insert that leaves Termin_VonDatumUhrzeit unset. Both inserts give the row
            ' TerminStandardDauerMin as duration and Terminal_ID as creating terminal.
            If StandardDatum <> Nothing Then
                Cmd = "insert into Termine (Termin_GUID,Termin_Angelegt_Am,Termin_VonDatumUhrzeit,Termin_Dauer,Termin_Angelegt_von_Terminal_ID) VALUES ('" & mTermin_GUID & "','" & Now & "','" & StandardDatum & "','" & TerminStandardDauerMin & "'," & Terminal_ID & ")"
                SendSQL(Cmd)
            Else
                Cmd = "insert into Termine (Termin_GUID,Termin_Angelegt_Am,Termin_Dauer,Termin_Angelegt_von_Terminal_ID) VALUES ('" & mTermin_GUID & "','" & Now & "','" & TerminStandardDauerMin & "'," & Terminal_ID & ")"
                SendSQL(Cmd)
            End If

            ' The insert yields no Termin_ID here, so the row is looked up by the GUID just
            ' written; if the insert did not go through, the recordset is empty and reading
            ' Termin_ID fails.
            rs = ReceiveSQL("Select Termin_ID from Termine where Termin_GUID='" & mTermin_GUID & "'")
            Me.mTermin_ID = rs.Fields("Termin_ID").Value
            'aufräumen
            rs.Close()
            rs = Nothing

            Me.mTermin_GUID = mTermin_GUID
        End If
    End Sub

    ''' <summary>
    ''' Acts on the ID passed in, which hides the field of the same name, so this object's own
    ''' fields are left as they are. The appointment row goes first, then its table assignments.
    ''' </summary>
    Function DeleteTermin(mTermin_ID As Long)

        Dim cmd As String
        cmd = "Delete from Termine where Termin_ID=" & mTermin_ID
        SendSQL(cmd)

        'Tischzuweisungen löschen
        cmd = "Delete from TermineToTische where TTisch_Termin_ID=" & mTermin_ID
        SendSQL(cmd)

    End Function

    Function Save()

        Dim cmd As String

        ' Writes every editable field to the row with this object's Termin_ID and sets Termin_GUID
        ' to '' so the placeholder tag from New(True) is gone. Text fields have each single quote
        ' doubled so a name containing one stays inside its SQL literal; numbers and dates go in
        ' as their string forms. Termin_Angelegt_Am is not written.
        cmd = "Update Termine Set Termin_GUID='',Termin_Kunde_ID=" & Me.mTermin_Kunde_ID & ",Termin_Anlass_ID=" & Me.mTermin_Anlass_ID & ",Termin_VonDatumUhrzeit='" & Me.mTermin_VonDatumUhrzeit & "',Termin_FreierGastname='" & Replace(Me.mTermin_FreierGastname, "'", "''") & "',Termin_Telefonnummer='" & Replace(Me.mTermin_Telefonnummer, "'", "''") & "',Termin_Bemerkung='" & Replace(Me.mTermin_Bemerkung, "'", "''") & "',Termin_Dauer=" & Me.mTermin_Dauer & ",Termin_Anzahl_Personen=" & Me.mTermin_Anzahl_Personen & ",Termin_Angelegt_von_ID=" & Me.mTermin_Angelegt_von_ID & ",Termin_Wahrgenommen=" & Me.mTermin_Wahrgenommen & ",Termin_Raumreservierung=" & Me.mTermin_Raumreservierung & ",Termin_Angelegt_von_Terminal_ID=" & Me.mTermin_Angelegt_von_Terminal_ID & " where Termin_ID=" & Me.mTermin_ID
        ' The update's error text, "" when it was written, is what Save returns.
        Save = SendSQL(cmd)
        ' Table assignments are replaced, not merged: all old rows for this appointment are
        ' removed first, so a table dropped from the list disappears. This runs even when the
        ' update above failed, and its result is not part of what Save returns.
        SendSQL("Delete from TermineToTische where TTisch_Termin_ID=" & Me.mTermin_ID)

        Dim txt() As String
        ' Empty entries are skipped, so "3,,7" inserts rows for tables 3 and 7, and an empty list
        ' leaves the appointment with no tables.
        txt = Split(Me.mTermin_TischCollection, ",")
        For intz = 0 To UBound(txt)
            If txt(intz) <> "" Then
                cmd = "Insert Into TermineToTische (TTisch_Termin_ID,TTisch_Tisch_ID) VALUES ('" & mTermin_ID & "','" & Replace(txt(intz), "'", "''") & "')"
                SendSQL(cmd)
            End If
        Next
    End Function

    ''' <summary>
    ''' Fills this object from TermineViewKomplett. When no row has the ID, only mTermin_ID is reset
    ''' to 0, which callers can test, and every other field keeps its previous value.
    ''' </summary>
    Function LoadTerminWithID(mID As Long)

        Dim cmd As String

        If IsNumeric(mID) = False Then Exit Function

        Dim rs As New ADODB.Recordset

        'Termin ermitteln
        cmd = "Select * from TermineViewKomplett where Termin_ID=" & mID
        rs = ReceiveSQL(cmd)
        If rs.EOF = False Then

            'Termindaten zuweisen
            Me.mTermin_ID = mID
            Me.Termin_ID = mID
            Me.mTermin_Kunde_ID = mNull(rs.Fields("Termin_Kunde_ID").Value)
            Me.mTermin_FreierGastname = mNull(rs.Fields("Termin_FreierGastname").Value)
            Me.mTermin_Anlass_ID = mNull(rs.Fields("Termin_Anlass_ID").Value)
            Me.mTermin_VonDatumUhrzeit = mNull(rs.Fields("Termin_VonDatumUhrzeit").Value)
            Me.mTermin_Dauer = mNull(rs.Fields("Termin_Dauer").Value)
            Me.mTermin_Anzahl_Personen = mNull(rs.Fields("Termin_Anzahl_Personen").Value)
            Me.mTermin_Angelegt_Am = mNull(rs.Fields("Termin_Angelegt_Am").Value)
            ' Prefixing "0" turns an empty creator ID into "0" and leaves a real one numerically
            ' intact, e.g. 12 becomes "012", which converts back to 12.
            Me.mTermin_Angelegt_von_ID = mNull("0" & rs.Fields("Mitarbeiter_ID").Value)
            Me.mTermin_AngelegtVonName = mNull(rs.Fields("Mitarbeiter_Name").Value)
            Me.mTermin_Angelegt_von_Terminal_ID = mNull("0" & rs.Fields("Terminal_ID").Value)
            Me.mTermin_Telefonnummer = mNull(rs.Fields("Termin_Telefonnummer").Value)
            Me.mTermin_Bemerkung = mNull(rs.Fields("Termin_Bemerkung").Value)
            ' The view supplies the assigned tables as comma-separated ID and name lists, the same
            ' ID format Save splits when it rewrites TermineToTische.
            Me.mTermin_TischCollection = mNull(rs.Fields("Termin_Tisch_ID_Collection").Value)
            Me.mTermin_TischcollectionName = mNull(rs.Fields("Termin_Tisch_Name_Collection").Value)
            ' These two are assigned without mNull, so the view must return a value for them; a
            ' database null does not convert to a number.
            Me.mTermin_Wahrgenommen = rs.Fields("Termin_Wahrgenommen").Value
            Me.mTermin_Raumreservierung = rs.Fields("Termin_Raumreservierung").Value

        Else
            Me.mTermin_ID = 0

        End If

        'aufräumen
        rs.Close()
        rs = Nothing

    End Function
End Class
