''' <summary>
''' Represents one table of a room, loaded once from RaumTischView by table number or ID, with its
''' capacity and its position and size. GetPersonenVomTisch queries TermineViewTische for
''' appointments that include this table around a given time, adds up their guest counts and, as a
''' side effect, rebuilds the text exposed by TischReservierungToolTip. That text is therefore only
''' current after GetPersonenVomTisch has been read for the wanted time.
''' </summary>
Public Class Tische
    Private mTisch_ID As Long
    Private mTisch_Nummer As String
    Private mTisch_MaxPersonen As Long
    Private mRaum_ID As Long
    Private mGetPersonenVomTisch As Long
    ''' <summary>
    ''' Filled only by the GetPersonenVomTisch getter: one line per matching appointment with its
    ''' start time and guest name, plus a line for any remark.
    ''' </summary>
    Private mTischReservierungToolTip As String
    Private mTisch_Pos_Top As Long
    Private mTisch_Pos_Left As Long
    Private mTisch_Pos_Height As Long
    Private mTisch_Pos_Width As Long


    ''' <summary>
    ''' Tisch_Nummer takes precedence: when it is non-empty the ID is ignored. If no row matches,
    ''' every field keeps its default (0 or Nothing), so Tisch_ID = 0 marks an unknown table.
    ''' </summary>
    Sub New(Optional ByVal Tisch_ID As Long = 0, Optional ByVal Tisch_Nummer As String = "")

        Dim cmd As String
        Dim rs As New ADODB.Recordset

        If Tisch_Nummer <> "" Then
            cmd = "Select * from RaumTischView where Tisch_Nummer='" & Replace(Tisch_Nummer, "'", "''") & "'"
            rs = ReceiveSQL(cmd)
        Else
            cmd = "Select * from RaumTischView where Tisch_ID=" & Tisch_ID
            rs = ReceiveSQL(cmd)
        End If

        If rs.EOF = False Then
            Me.mTisch_ID = rs.Fields("Tisch_ID").Value
            Me.mTisch_Nummer = rs.Fields("Tisch_Nummer").Value
            Me.mTisch_MaxPersonen = rs.Fields("Tisch_MaxPersonen").Value
            Me.mRaum_ID = rs.Fields("Raum_ID").Value
            Me.mTisch_Pos_Top = rs.Fields("Tisch_Pos_Top").Value
            Me.mTisch_Pos_Left = rs.Fields("Tisch_Pos_Left").Value
            Me.mTisch_Pos_Height = rs.Fields("Tisch_Pos_Height").Value
            Me.mTisch_Pos_Width = rs.Fields("Tisch_Pos_Width").Value
        End If

        'aufräumen
        rs.Close()
        rs = Nothing

    End Sub

    Public Property Tisch_Pos_Top As Long
        Get
            Return mTisch_Pos_Top
        End Get
        Set(value As Long)
            mTisch_Pos_Top = value
        End Set
    End Property
    Public Property Tisch_Pos_Left As Long
        Get
            Return mTisch_Pos_Left
        End Get
        Set(value As Long)
            mTisch_Pos_Left = value
        End Set
    End Property
    Public Property Tisch_Pos_Height As Long
        Get
            Return mTisch_Pos_Height
        End Get
        Set(value As Long)
            mTisch_Pos_Height = value
        End Set
    End Property
    Public Property Tisch_Pos_Width As Long
        Get
            Return mTisch_Pos_Width
        End Get
        Set(value As Long)
            mTisch_Pos_Width = value
        End Set
    End Property
    Public Property Tisch_MaxPersonen As Long
        Get
            Return mTisch_MaxPersonen
        End Get
        Set(value As Long)
            mTisch_MaxPersonen = value
        End Set
    End Property



    Public Property Tisch_ID As Long
        Get
            Return mTisch_ID
        End Get
        Set(value As Long)
            mTisch_ID = value
        End Set
    End Property

    Public Property Tisch_Nummer As String
        Get
            Return mTisch_Nummer
        End Get
        Set(value As String)
            mTisch_Nummer = value
        End Set
    End Property

    Public Property Raum_ID As Long
        Get
            Return mRaum_ID
        End Get
        Set(value As Long)
            mRaum_ID = value
        End Set
    End Property
    Public ReadOnly Property TischReservierungToolTip As String
        Get
            Return mTischReservierungToolTip
        End Get

    End Property
    ''' <summary>
    ''' Each read runs a query; mDateRange is the moment to check, and mReservierungsZeitfenster
    ''' chooses between an exact start-time match and a window in minutes.
    ''' </summary>
    Public Property GetPersonenVomTisch(Optional ByVal mDateRange As Date = Nothing, Optional mDauer As Long = 0, Optional ByVal mReservierungsZeitfenster As Long = 0, Optional mRaumID As Long = 0, Optional ByVal mTischID As Long = 0) As Long
        Get
            Dim strLog As String = "Get Personen from Tisch"
            SetLog(strLog)


            Dim cmd As String
            Dim rs As New ADODB.Recordset

            Dim mKunde_Name As String

            ' Each read counts afresh, so a second read does not add the guests again.
            Me.mGetPersonenVomTisch = 0
            Me.mTischReservierungToolTip = ""

            ' Window 0 counts only appointments starting exactly at mDateRange, to the second. In
            ' both branches only appointments starting no earlier than seven days before now are
            ' considered.
            If mReservierungsZeitfenster = 0 Then
                ' Wrapping the list in commas and matching ",ID," finds whole IDs only: table 5
                ' matches ",3,5," but not ",15,25,".
                cmd = "SELECT Termin_Tisch_ID_Collection,Termin_Anzahl_Personen,Termin_FreierGastname,Kunde_Name,Termin_Bemerkung,Termin_VonDatumUhrzeit FROM TermineViewTische where Termin_VonDatumUhrzeit>='" & DateAdd("d", -7, Now) & "' " & " and ',' + Termin_Tisch_ID_Collection + ',' like '%," & mTisch_ID & ",%' and Termin_VonDatumUhrzeit='" & Format(mDateRange, "dd.MM.yyyy HH:mm:ss") & "' order by Termin_VonDatumUhrzeit"

            Else
                ' datediff(n, start, mDateRange) is the minutes from the appointment start to the
                ' checked moment and must lie between minus the window and the duration. Example
                ' with start 18:00, Termin_Dauer 120, window 30: 17:40 gives -20 and counts, 20:00
                ' gives 120 and counts, 20:01 gives 121 and does not. This branch has no ORDER BY,
                ' so tooltip lines follow the order the database returns.
                cmd = "SELECT Termin_Tisch_ID_Collection,Termin_Anzahl_Personen,Termin_FreierGastname,Kunde_Name,Termin_Bemerkung,Termin_VonDatumUhrzeit FROM TermineViewTische where Termin_VonDatumUhrzeit>='" & DateAdd("d", -7, Now) & "' and (',' + Termin_Tisch_ID_Collection + ',' like '%," & mTisch_ID & ",%') and datediff(n,Termin_VonDatumUhrzeit,'" & Format(mDateRange, "dd.MM.yyyy HH:mm:ss") & "')<=Termin_Dauer and datediff(n,Termin_VonDatumUhrzeit,'" & Format(mDateRange, "dd.MM.yyyy HH:mm:ss") & "')>=0-" & mReservierungsZeitfenster
            End If

            rs = ReceiveSQL(cmd)

            'Durch Tabelle durchwandern
            While Not rs.EOF

                ' The same whole-ID test, repeated on each returned row, so only rows that list
                ' this table add guests and tooltip lines.
                If InStr("," & rs.Fields("Termin_Tisch_ID_Collection").Value & ",", "," & mTisch_ID & ",") > 0 Then
                    Me.mGetPersonenVomTisch += rs.Fields("Termin_Anzahl_Personen").Value

                    ' A free guest name wins over the customer's name; one trailing comma is then
                    ' cut, so "Name," shows as "Name".
                    If mNull(rs.Fields("Termin_FreierGastname").Value) <> "" Then
                        mKunde_Name = mNull(rs.Fields("Termin_FreierGastname").Value)
                    Else
                        mKunde_Name = mNull(rs.Fields("Kunde_Name").Value)
                    End If

                    mKunde_Name = Trim(mKunde_Name)

                    If mKunde_Name <> "" Then
                        If Right(mKunde_Name, 1) = "," Then mKunde_Name = Left(mKunde_Name, Len(mKunde_Name) - 1)
                    End If

                    ' Each appointment adds "HH:mm name" and a line break, and a second line with
                    ' the trimmed remark only when one is present.
                    If Trim(mNull(rs.Fields("Termin_Bemerkung").Value)) = "" Then
                        Me.mTischReservierungToolTip = Me.mTischReservierungToolTip & Format(rs.Fields("Termin_VonDatumUhrzeit").Value, "HH:mm") & " " & Trim(mKunde_Name) & vbCrLf
                    Else
                        Me.mTischReservierungToolTip = Me.mTischReservierungToolTip & Format(rs.Fields("Termin_VonDatumUhrzeit").Value, "HH:mm") & " " & Trim(mKunde_Name) & vbCrLf & Trim(mNull(rs.Fields("Termin_Bemerkung").Value)) & vbCrLf
                    End If

                End If

                rs.MoveNext()

            End While


            'Aufräumen
            rs.Close()
            rs = Nothing

            Return mGetPersonenVomTisch

        End Get
        Set(value As Long)
            ' A value set here is lost on the next read, since the getter resets the field and
            ' recounts.
            mGetPersonenVomTisch = value
        End Set
    End Property
End Class
