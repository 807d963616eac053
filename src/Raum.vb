Imports Pabo
''' <summary>
''' Loads one room's row from RaumTischView and computes its occupancy from appointment views. The
''' instance ID loaded here is the filter for Raum_FreiePlätze and the default for
''' Raum_PersonenGesamtTermineListe and Raum_GetTische, so construct the object before using those
''' members.
''' </summary>
Public Class Raum
    Dim mRaum_ID As Long
    Dim mRaum_MaxPersonen As Long
    Dim mRaum_Bezeichnung As String
    ''' <summary>
    ''' Holds the summed booked persons and then the free places, though it is typed as String. The
    ''' value is converted back to Long when Raum_FreiePlätze returns it.
    ''' </summary>
    Dim mRaum_FreiePlätze As String
    Dim mRaumIcon As Integer


    ''' <summary>
    ''' A non-empty name takes precedence, and the ID argument is then ignored. Single quotes in the
    ''' name are doubled so the name stays inside the SQL literal. For example, New(5) filters on
    ''' Raum_ID=5, while New(0, "Saal") filters on the name.
    ''' </summary>
    Public Sub New(Optional Raum_ID As Long = 0, Optional Raum_Bezeichnung As String = "")
        Dim mRS As New ADODB.Recordset
        Dim sSQL As String
        If Raum_Bezeichnung <> "" Then
            sSQL = "Select Raum_ID,Raum_MaxPersonen,Raum_Bezeichnung,Raum_Icon_im_Kalender from RaumTischView where Raum_Bezeichnung='" & Replace(Raum_Bezeichnung, "'", "''") & "'"
            mRS = ReceiveSQL(sSQL)
        Else
            sSQL = "Select Raum_ID,Raum_MaxPersonen,Raum_Bezeichnung,Raum_Icon_im_Kalender from RaumTischView where Raum_ID=" & Raum_ID
            mRS = ReceiveSQL(sSQL)
        End If
        ' When no row matches, the fields keep their defaults: ID 0, MaxPersonen 0, icon 0, and no
        ' Bezeichnung.
        If mRS.EOF Then mRS.Close() : Exit Sub
        ' Only the first matching row is read, even if several rows match.
        mRaum_ID = mRS.Fields("Raum_ID").Value
        mRaum_MaxPersonen = mRS.Fields("Raum_MaxPersonen").Value
        mRaum_Bezeichnung = mRS.Fields("Raum_Bezeichnung").Value
        mRaumIcon = mRS.Fields("Raum_Icon_im_Kalender").Value
        mRS.Close()
        mRS = Nothing
    End Sub

    Public Property Raum_MaxPersonen As Long
        Set(value As Long)
            mRaum_MaxPersonen = value
        End Set
        Get
            Return mRaum_MaxPersonen
        End Get
    End Property
    Public Property Raum_Icon As Integer
        Set(value As Integer)
            mRaumIcon = value
        End Set
        Get
            Return mRaumIcon
        End Get
    End Property
    Public Property Raum_ID As Long
        Set(value As Long)
            mRaum_ID = value
        End Set
        Get
            Return mRaum_ID
        End Get
    End Property
    Public Property Raum_Bezeichnung As String
        Set(value As String)
            mRaum_Bezeichnung = value
        End Set
        Get
            Return mRaum_Bezeichnung
        End Get
    End Property

    ''' <summary>
    ''' Gibt die Personen zurück die in den zur Verfügung stehenden Raum reinpassen
    ''' </summary>
    ''' <param name="mDateRange"></param>
    ''' <returns></returns>
    Default Public ReadOnly Property Raum_FreiePlätze(mDateRange As Date, Optional mReservierungsZeitfenster As Long = 0) As Long
        Get
            ' When the global switch KeineRaumberechnungSumme is 1, the result is 0 and no query
            ' runs. Callers such as HTMLProgressbarRäume then show the room as fully occupied.
            If KeineRaumberechnungSumme = 1 Then Return 0
            Dim mRS As New ADODB.Recordset
            Dim sSQL As String
            ' A window of 0 counts by whole day. The join keeps appointments that start on that
            ' date, or that started earlier and end (start plus Termin_Dauer minutes) after
            ' midnight of that date; AND binds tighter than OR here. The room match wraps the
            ' stored ID list in commas. For room 3, "1,3" becomes ",1,3," and matches '%,3,%',
            ' while "13" becomes ",13," and does not.
            If mReservierungsZeitfenster = 0 Then
                sSQL = "Select  sum(Termin_Anzahl_Personen) as Raum_PersonenGesamtSum  From " _
                        & "dbo.DateRange('d', '" & Format(mDateRange, "dd.MM.yyyy") & "', '" & Format(mDateRange, "dd.MM.yyyy") & "') AS DateRange_1 " _
                        & " Left OUTER JOIN dbo.TermineViewFast On CAST(DateRange_1.IndividualDate As Date) = CAST(dbo.TermineViewFast.Termin_VonDatumUhrzeit As Date) " _
                    & "Or CAST(dbo.TermineViewFast.Termin_VonDatumUhrzeit As Date) <= CAST(DateRange_1.IndividualDate As Date) " _
                    & "And DATEADD(n, dbo.TermineViewFast.Termin_Dauer, dbo.TermineViewFast.Termin_VonDatumUhrzeit) > " _
                     & "CAST(DateRange_1.IndividualDate AS date) " _
                    & "where Termin_VonDatumUhrzeit>='" & DateAdd("d", -7, Now()) & "' and Termin_VonDatumUhrzeit Is Not null and (',' + Termin_Raum_ID_Collection + ',' like '%," & mRaum_ID & ",%') "
            Else
                ' With a window, an appointment counts when the minutes from its start to
                ' mDateRange lie between minus the window and Termin_Dauer. Take a window of 30
                ' and an appointment starting 19:00 that lasts 120 minutes. At 18:45 the
                ' difference is -15, so it counts. At 18:20 it is -40, so it does not. At 20:30 it
                ' is 90, so it counts. At 21:10 it is 130, so it does not.
                sSQL = "SELECT sum(Termin_Anzahl_Personen) as Raum_PersonenGesamtSum FROM TermineViewFast WHERE  Termin_VonDatumUhrzeit>='" & DateAdd("d", -7, Now()) & "' and datediff(n,Termin_VonDatumUhrzeit,'" & Format(mDateRange, "dd.MM.yyyy HH:mm:ss") & "')<=Termin_Dauer and datediff(n,Termin_VonDatumUhrzeit,'" & Format(mDateRange, "dd.MM.yyyy HH:mm:ss") & "')>=0-" & mReservierungsZeitfenster & " and ',' + Termin_Raum_ID_Collection + ',' like '%," & mRaum_ID & ",%'"
            End If
            mRS = ReceiveSQL(sSQL)
            ' Prefixing "0" lets a NULL sum, which means nothing matched, convert to 0. A sum of
            ' 12 becomes "012", which converts to 12.
            mRaum_FreiePlätze = CLng("0" & mRS.Fields("Raum_PersonenGesamtSum").Value)
            ' The free places are the capacity minus the booked persons. The result goes negative
            ' when the room is overbooked: a maximum of 40 with 46 booked returns -6.
            mRaum_FreiePlätze = mRaum_MaxPersonen - mRaum_FreiePlätze
            mRS.Close()
            mRS = Nothing
            Return mRaum_FreiePlätze
        End Get
    End Property


    ''' <summary>
    ''' Gibt die Personen zurück die NUR draussen sitzen obwohl diese Räume auch zur Verfügung standen
    ''' </summary>
    ''' <param name="mDateRange"></param>
    ''' <returns></returns>
    Public ReadOnly Property Raum_PersonenGesamtOhnePlatzSum(mDateRange As Date, Optional mReservierungsZeitfenster As Long = 0) As Long
        Get
            ' Uses the same switch short-circuit and the same two time modes as Raum_FreiePlätze.
            ' Note that the windowed branch reads TermineViewTischeFast instead of
            ' TermineViewFast.
            If KeineRaumberechnungSumme = 1 Then Return 0
            Dim mRS As New ADODB.Recordset
            Dim sSQL As String
            ' Both branches keep only appointments that have neither a room list nor a table list.
            ' The room ID is never used in these queries, so every Raum instance returns the same
            ' total for the same arguments.
            If mReservierungsZeitfenster = 0 Then
                sSQL = "Select  sum(Termin_Anzahl_Personen) as Raum_PersonenGesamtSum  From " _
                        & "dbo.DateRange('d', '" & Format(mDateRange, "dd.MM.yyyy") & "', '" & Format(mDateRange, "dd.MM.yyyy") & "') AS DateRange_1 " _
                        & " Left OUTER JOIN dbo.TermineViewFast On CAST(DateRange_1.IndividualDate As Date) = CAST(dbo.TermineViewFast.Termin_VonDatumUhrzeit As Date) " _
                    & "Or CAST(dbo.TermineViewFast.Termin_VonDatumUhrzeit As Date) <= CAST(DateRange_1.IndividualDate As Date) " _
                    & "And DATEADD(n, dbo.TermineViewFast.Termin_Dauer, dbo.TermineViewFast.Termin_VonDatumUhrzeit) > " _
                     & "CAST(DateRange_1.IndividualDate AS date) " _
                    & "where Termin_VonDatumUhrzeit>='" & DateAdd("d", -7, Now()) & "' and  Termin_VonDatumUhrzeit Is Not null and Termin_Raum_ID_Collection is null and Termin_Tisch_ID_Collection is null"
            Else
                sSQL = "SELECT sum(Termin_Anzahl_Personen) as Raum_PersonenGesamtSum FROM TermineViewTischeFast WHERE  Termin_VonDatumUhrzeit>='" & DateAdd("d", -7, Now()) & "' and datediff(n,Termin_VonDatumUhrzeit,'" & Format(mDateRange, "dd.MM.yyyy HH:mm:ss") & "')<=Termin_Dauer and datediff(n,Termin_VonDatumUhrzeit,'" & Format(mDateRange, "dd.MM.yyyy HH:mm:ss") & "')>=0-" & mReservierungsZeitfenster & " and Termin_Raum_ID_Collection is null and Termin_Tisch_ID_Collection is null"
            End If
            mRS = ReceiveSQL(sSQL)
            ' Assigning to the property name sets its return value. The "0" prefix turns a NULL
            ' sum into 0, as in Raum_FreiePlätze.
            Raum_PersonenGesamtOhnePlatzSum = CLng("0" & mRS.Fields("Raum_PersonenGesamtSum").Value)

            mRS.Close()
            mRS = Nothing
            Return Raum_PersonenGesamtOhnePlatzSum
        End Get
    End Property

    ''' <summary>
    ''' Gibt den Zeitablauf für die Kalender-Vorschau im Hauptkalender zurück
    ''' </summary>
    ''' <param name="mDateStart"></param>
    ''' <param name="mDateEnd"></param>
    ''' <returns></returns>
    Public ReadOnly Property Raum_PersonenGesamtTermineListe(mDateStart As Date, mDateEnd As Date, Optional mRaum_ID As Long = 0) As Array
        Get
            Dim mRS As New ADODB.Recordset
            Dim sSQL As String
            Dim modifiedDates As New List(Of Calendar.DateItem)
            Dim mRaumIDOk As Long
            ' The parameter shares its name with the field, so Me. is needed to reach the instance
            ' ID. A value of 0 means use this room.
            If mRaum_ID <> 0 Then
                mRaumIDOk = mRaum_ID
            Else
                mRaumIDOk = Me.mRaum_ID
            End If

            ' The query produces one row per calendar day and matching appointment; the column
            ' aliased Termin_VonDatumUhrzeit is the day, not the start. An appointment that spans
            ' three days therefore yields three rows. The WHERE tests the view's own start column,
            ' so days without a matching appointment drop out. Appointments with no room list are
            ' included as well.
            sSQL = "Select Termin_Raum_ID_Collection,CAST(DateRange_1.IndividualDate As Date) Termin_VonDatumUhrzeit From " _
                        & "dbo.DateRange('d', '" & Format(mDateStart, "dd.MM.yyyy") & "', '" & Format(mDateEnd, "dd.MM.yyyy") & "') AS DateRange_1 " _
                        & " Left OUTER JOIN dbo.TermineViewTischeFast On CAST(DateRange_1.IndividualDate As Date) = CAST(dbo.TermineViewTischeFast.Termin_VonDatumUhrzeit As Date) " _
                    & "Or CAST(dbo.TermineViewTischeFast.Termin_VonDatumUhrzeit As Date) <= CAST(DateRange_1.IndividualDate As Date) " _
                    & "And DATEADD(n, dbo.TermineViewTischeFast.Termin_Dauer, dbo.TermineViewTischeFast.Termin_VonDatumUhrzeit) > " _
                     & "CAST(DateRange_1.IndividualDate AS date) " _
                    & "where Termin_VonDatumUhrzeit>='" & DateAdd("d", -7, Now()) & "' and Termin_VonDatumUhrzeit Is Not null And (',' + Termin_Raum_ID_Collection + ',' like '%," & mRaumIDOk & ",%' or Termin_Raum_ID_Collection is null)"
            mRS = ReceiveSQL(sSQL)
            ' Each row becomes a bolded DateItem, so the same day can appear several times.
            Do Until mRS.EOF
                Dim mItem As New Calendar.DateItem
                mItem.Date = DateValue(mRS.Fields("Termin_VonDatumUhrzeit").Value)
                ' Rows whose room list reads as empty after mNull get no image. Other rows show
                ' this instance's icon from frm_Main's calendar image list, indexed by mRaumIcon,
                ' even when an override ID was passed.
                If mNull(mRS.Fields("Termin_Raum_ID_Collection").Value) = "" Then
                Else
                    mItem.Image = frm_Main.ImageListKalender.Images.Item(mRaumIcon)
                End If
                mItem.BoldedDate = True
                modifiedDates.Add(mItem)
                mRS.MoveNext()
            Loop
            mRS.Close()
            mRS = Nothing
            Return modifiedDates.ToArray()
        End Get
    End Property

    ''' <summary>
    ''' Returns one Tische object per table assigned to the room. An ID of 0 uses this instance's
    ''' Raum_ID.
    ''' </summary>
    Public ReadOnly Property Raum_GetTische(Optional mRaum_ID As Long = 0) As Collection
        Get
            Dim sSQL As String
            Dim mRS As New ADODB.Recordset
            Dim mTabelle As New Collection
            If mRaum_ID = 0 Then
                mRaum_ID = Raum_ID
            Else

            End If
            sSQL = "SELECT Tisch_ID from StammdatenTische where Tisch_Raum_ID=" & mRaum_ID
            mRS = ReceiveSQL(sSQL)
            Do Until mRS.EOF
                Dim mTisch As New Tische(mRS.Fields("Tisch_ID").Value, "")
                ' The key joins the ID, top, left, height and width with "|". A duplicate key
                ' would make Collection.Add throw.
                mTabelle.Add(mTisch, mTisch.Tisch_ID & "|" & mTisch.Tisch_Pos_Top & "|" & mTisch.Tisch_Pos_Left & "|" & mTisch.Tisch_Pos_Height & "|" & mTisch.Tisch_Pos_Width)
                mRS.MoveNext()
            Loop
            mRS.Close()
            mRS = Nothing
            Return mTabelle
        End Get
    End Property

End Class
