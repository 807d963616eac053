''' <summary>
''' Rebuilds the TermineToTische link table from Termine: it empties the table, then for each
''' booking resets its room-reservation flag and inserts one row per resolved table number. A
''' booking with a room and no single table takes every table of that room and gets flag 1;
''' otherwise its single table and table collection are joined. An error shows its message and
''' leaves the table partly rebuilt.
''' </summary>
Public Class frm_Update
    Private Sub cmd_TiescheTabelleErstellen_Click(sender As Object, e As EventArgs) Handles cmd_TiescheTabelleErstellen.Click
        On Error GoTo fehler

        Dim sql As String
        Dim Result As ADODB.Recordset
        Dim TischeString As String
        Dim AdditionalTische() As String
        Dim SingleTisch As String

        sql = "Delete from TermineToTische"
        SendSQL(sql)


        '1. Bereinigung der Termin_Raumreservierung-Bedingung
        sql = "Select * from Termine"
        Result = ReceiveSQL(sql)

        While Not Result.EOF
            Dim terminID As String

            terminID = Result.Fields("Termin_ID").Value
            ' The flag is reset for every booking before the branch below, so only the room-wide
            ' branch leaves it at 1.
            sql = "Update Termine set Termin_Raumreservierung=0 where Termin_ID=" & terminID
            SendSQL(sql)
            If Result.Fields("Termin_Raum_ID").Value > 0 And Result.Fields("Termin_Tisch_ID").Value = 0 And mNull(Result.Fields("Termin_TischCollection").Value) = "" Then
                ' A booking with a room but no table gets no links, and none from the booking
                ' before it.
                TischeString = ""
            Else

                If (Result.Fields("Termin_Raum_ID").Value > 0 And Result.Fields("Termin_Tisch_ID").Value = 0) Then

                    'Füge alle Tische der Reservierung hinzu
                    TischeString = GetAllTischeFromRaumCollection(Result.Fields("Termin_Raum_ID").Value)
                    sql = "Update Termine set Termin_Raumreservierung=1 where Termin_ID=" & terminID
                    SendSQL(sql)

                Else
                    ' For Termin_Tisch_ID 3 and collection "5,7" this gives "3,5,7,", which splits
                    ' into 3, 5, 7 and a trailing empty entry.
                    TischeString = mNull(Result.Fields("Termin_Tisch_ID").Value) & "," & mNull(Result.Fields("Termin_TischCollection").Value) & ","   'Beinhaltet sowoh Tische der Reservierung als auch einzelne Tische
                End If
            End If

            'Speichere alle einzelnen Tische in die neue Arbeitstabelle
            AdditionalTische = Split(TischeString, ",")

            For t = 0 To UBound(AdditionalTische)
                SingleTisch = AdditionalTische(t)
                ' A zero table ID, as from a booking without a single table, is skipped; empty or
                ' non-numeric parts are dropped below.
                If SingleTisch = "0" Then
                    Continue For
                End If
                If SingleTisch <> "" And IsNumeric(SingleTisch) Then
                    sql = "Insert into TermineToTische (TTisch_Termin_ID,TTisch_Tisch_ID) VALUES ('" & terminID & "','" & Trim(SingleTisch) & "')"
                    SendSQL(sql)
                End If
            Next

            Result.MoveNext()

        End While
        Result.Close()

        MsgBox("Fertig")

        Exit Sub

fehler:
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, so form closing events do not run.
    ''' </summary>
    Private Sub Cmd_Beenden_Click(sender As Object, e As EventArgs) Handles cmd_Beenden.Click
        End
    End Sub
End Class
