''' <summary>
''' Kunde holds one customer record from the Kunden table and moves it between the database and the
''' caller. Passing True to the constructor inserts a placeholder row first and keeps its new
''' Kunde_ID. LoadKundeWithID and LoadKundeWithCallNumber fill every field from a single matching
''' row. The properties let callers edit the fields in memory. Save then writes them back to the row
''' named by the current Kunden_ID and blanks its Kunde_GUID. All database traffic goes through
''' mod_Main.SendSQL and mod_Main.ReceiveSQL with SQL built as strings.
''' </summary>
Public Class Kunde
    Private mKunden_ID As Long
    Private mNachname As String
    Private mVorname As String
    Private mName As String
    Private mTelefon As String
    Private mMail As String
    Private mFax As String
    Private mHandy As String
    Private mStrasse As String
    Private mWohnort As String
    Private mPLZ As String
    ''' <summary>
    ''' Holds the GUID made by the constructor or read from Kunde_GUID. Save empties the column but
    ''' leaves this field as it was.
    ''' </summary>
    Private mmGuid As String
    Private mKunde_Angelegt_Am As Date
    Private mKundeBemerkung As String
    Private mKundeNotiz As String
    ''' <summary>
    ''' The three flags below are Integers in memory. They are written back inside quotes by Save.
    ''' </summary>
    Private mAlsMitarbeiter As Integer
    Private mKundeDeaktiviert As Integer
    Private mKundeIstAdministrator As Integer
    Private mKennwort As String

    ''' <summary>
    ''' With no argument or False, nothing touches the database and Kunden_ID stays 0, so a Load
    ''' call is needed to fill the object.
    ''' </summary>
    Public Sub New(Optional ByVal AddedNew As Boolean = False)
        If AddedNew = False Then Exit Sub
        Dim mRS As ADODB.Recordset
        Dim me_Guid As String
        Dim mSQL As String
        mRS = New ADODB.Recordset
        ' The terminal's ID leads the GUID, so a start clears only this terminal's unsaved rows.
        me_Guid = Terminal_ID & ":" & System.Guid.NewGuid.ToString
        ' The row starts with only its GUID and creation time. All other columns stay as the table
        ' defaults until Save runs.
        mSQL = "insert into Kunden (Kunde_GUID,Kunde_Angelegt_Am) VALUES ('" & me_Guid & "','" & Now() & "')"
        mod_Main.SendSQL(mSQL)
        ' The GUID was generated a moment ago, so it identifies the row just inserted. This is how
        ' the new auto-assigned Kunde_ID is found.
        mSQL = "Select Kunde_ID from Kunden where Kunde_GUID='" & me_Guid & "'"
        mRS = mod_Main.ReceiveSQL(mSQL)
        ' Reads the first row without an EOF check, so this relies on the insert above having
        ' succeeded.
        mKunden_ID = mRS.Fields("Kunde_ID").Value
        mmGuid = me_Guid
        mRS.Close()
        mRS = Nothing
    End Sub

    Public Property Kennwort As String
        Get
            Return mKennwort
        End Get
        Set(value As String)
            mKennwort = value
        End Set
    End Property
    Public Property KundeIstAdministrator As Integer
        Get
            Return mKundeIstAdministrator
        End Get
        Set(value As Integer)
            mKundeIstAdministrator = value
        End Set
    End Property
    Public Property KundeDeaktiviert As Integer
        Get
            Return mKundeDeaktiviert
        End Get
        Set(value As Integer)
            mKundeDeaktiviert = value
        End Set
    End Property

    Public Property AlsMitarbeiter As Integer
        Get
            Return mAlsMitarbeiter
        End Get
        Set(value As Integer)
            mAlsMitarbeiter = value
        End Set
    End Property
    Public Property Kunde_Angelegt_Am As Date
        Get
            Return mKunde_Angelegt_Am
        End Get
        Set(value As Date)
            mKunde_Angelegt_Am = value
        End Set
    End Property

    Public Property Kunde_Guid As String
        Get
            Return mmGuid
        End Get
        Set(value As String)
            mmGuid = value
        End Set
    End Property
    Public Property Kunden_ID As Long
        Get
            Kunden_ID = mKunden_ID
        End Get
        Set(value As Long)
            mKunden_ID = value
        End Set
    End Property
    Public Property Nachname As String
        Get
            Nachname = mNachname
        End Get
        Set(value As String)
            mNachname = value
        End Set
    End Property
    Public Property Vorname As String
        Get
            Vorname = mVorname
        End Get
        Set(value As String)
            mVorname = value
        End Set
    End Property
    ''' <summary>
    ''' Filled from Kunde_Name by both Load methods. Save does not write this value; it rebuilds
    ''' Kunde_Name from Nachname and Vorname instead.
    ''' </summary>
    Public Property Name As String
        Get
            Name = mName
        End Get
        Set(value As String)
            mName = value
        End Set
    End Property
    Public Property Telefon As String
        Get
            Telefon = mTelefon
        End Get
        Set(value As String)
            mTelefon = value
        End Set
    End Property
    Public Property Mail As String
        Get
            Mail = mMail
        End Get
        Set(value As String)
            mMail = value
        End Set
    End Property
    Public Property Fax As String
        Get
            Fax = mFax
        End Get
        Set(value As String)
            mFax = value
        End Set
    End Property
    Public Property Handy As String
        Get
            Handy = mHandy
        End Get
        Set(value As String)
            mHandy = value
        End Set
    End Property
    Public Property Strasse As String
        Get
            Strasse = mStrasse
        End Get
        Set(value As String)
            mStrasse = value
        End Set
    End Property
    Public Property Wohnort As String
        Get
            Wohnort = mWohnort
        End Get
        Set(value As String)
            mWohnort = value
        End Set
    End Property
    Public Property PLZ As String
        Get
            PLZ = mPLZ
        End Get
        Set(value As String)
            mPLZ = value
        End Set
    End Property
    Public Property Bemerkung As String
        Get
            Bemerkung = mKundeBemerkung
        End Get
        Set(value As String)
            mKundeBemerkung = value
        End Set
    End Property
    Public Property Notiz As String
        Get
            Notiz = mKundeNotiz
        End Get
        Set(value As String)
            mKundeNotiz = value
        End Set
    End Property

    ''' <summary>
    ''' Doubles each single quote so the text stays inside its SQL literal, e.g. O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Updates every editable column of the row whose Kunde_ID equals Kunden_ID. With Kunden_ID 0
    ''' the WHERE clause matches only a row with ID 0. Kunde_Angelegt_Am is not written.
    ''' </summary>
    Public Function Save()
        Dim mSQL As String
        ' Blanking Kunde_GUID marks the row as saved. Kunde_Name is composed as "Nachname,
        ' Vorname", e.g. Muster and Anna give "Muster, Anna".
        mSQL = "Update Kunden set Kunde_GUID='',Kunde_Name='" & SqlText(mNachname) & ", " &
            SqlText(mVorname) & "',Kunde_AlsMitarbeiter='" & mAlsMitarbeiter & "',Kunde_Deaktiviert='" &
            mKundeDeaktiviert & "',Kunde_IstAdministrator='" & mKundeIstAdministrator & "',Kunde_Vorname='" _
            & SqlText(mVorname) & "',Kunde_Nachname='" & SqlText(mNachname) & "',Kunde_Telefon='" & SqlText(mTelefon) & "',Kunde_Mail='" _
            & SqlText(mMail) & "',Kunde_Fax='" & SqlText(mFax) & "',Kunde_Handy='" & SqlText(mHandy) & "',Kunde_Strasse='" & SqlText(mStrasse) & "',Kunde_Wohnort='" _
            & SqlText(mWohnort) & "',Kunde_PLZ='" & SqlText(mPLZ) & "',Kunde_Bemerkung='" & SqlText(mKundeBemerkung) & "',Kunde_Notiz='" & SqlText(mKundeNotiz) & "',Kunde_Kennwort='" & SqlText(mKennwort) & "' where Kunde_ID=" & mKunden_ID

        mod_Main.SendSQL(mSQL)
    End Function


    ''' <summary>
    ''' Copies all columns of the row with this ID into the fields.
    ''' </summary>
    Public Function LoadKundeWithID(ByVal mID As Long)
        If Not IsNumeric(mID) Then
            Exit Function
        End If
        Dim mSQL As String
        Dim mRS As ADODB.Recordset
        mRS = New ADODB.Recordset
        mSQL = "Select * from Kunden where Kunde_ID=" & mID

        mRS = mod_Main.ReceiveSQL(mSQL)
        If mRS.EOF = False Then
            mVorname = mNull(mRS.Fields("Kunde_Vorname").Value)
            mNachname = mNull(mRS.Fields("Kunde_Nachname").Value)
            mName = mNull(mRS.Fields("Kunde_Name").Value)
            ' If mNull yields a string, the "0" prefix makes an empty value "0", which converts to
            ' 0. A stored "1" becomes "01", which is 1.
            mAlsMitarbeiter = "0" + mNull(mRS.Fields("Kunde_AlsMitarbeiter").Value)
            mKundeDeaktiviert = "0" + mNull(mRS.Fields("Kunde_Deaktiviert").Value)
            mKundeIstAdministrator = "0" + mNull(mRS.Fields("Kunde_IstAdministrator").Value)
            mTelefon = mNull(mRS.Fields("Kunde_Telefon").Value)
            mMail = mNull(mRS.Fields("Kunde_Mail").Value)
            mFax = mNull(mRS.Fields("Kunde_Fax").Value)
            mHandy = mNull(mRS.Fields("Kunde_Handy").Value)
            mStrasse = mNull(mRS.Fields("Kunde_Strasse").Value)
            mWohnort = mNull(mRS.Fields("Kunde_Wohnort").Value)
            mPLZ = mNull(mRS.Fields("Kunde_PLZ").Value)
            mKunden_ID = mRS.Fields("Kunde_ID").Value
            mKundeBemerkung = mNull(mRS.Fields("Kunde_Bemerkung").Value)
            mKundeNotiz = mNull(mRS.Fields("Kunde_Notiz").Value)
            mmGuid = mNull(mRS.Fields("Kunde_GUID").Value)
            mKunde_Angelegt_Am = mNull(mRS.Fields("Kunde_Angelegt_Am").Value)
            mKennwort = mNull(mRS.Fields("Kunde_Kennwort").Value)

        Else
            ' A Kunden_ID of 0 tells the caller nothing was found. The other fields keep whatever
            ' they held before.
            mKunden_ID = 0
        End If
        mRS.Close()
        mRS = Nothing
    End Function

    ''' <summary>
    ''' Finds a customer whose Kunde_Telefon contains the given digits in order, ignoring spaces,
    ''' plus signs and any characters between digits.
    ''' </summary>
    Public Function LoadKundeWithCallNumber(ByVal mCallNumber As String)
        ' Spaces and plus signs are removed before the numeric test. Empty or non-numeric input
        ' exits without touching any field, so Kunden_ID keeps its old value.
        If Not IsNumeric(Replace(Replace(mCallNumber, " ", ""), "+", "")) Then
            Exit Function
        End If
        Dim mSQL As String
        Dim mRS As ADODB.Recordset
        mRS = New ADODB.Recordset
        mCallNumber = Replace(mCallNumber, " ", "")
        mCallNumber = Replace(mCallNumber, "+", "")
        Dim mStr As String
        Dim i As Integer
        Dim mLen As Integer
        mLen = Len(mCallNumber)
        ' Each digit is followed by a wildcard, e.g. "+49 30 12" becomes "4930" then
        ' "4%9%3%0%1%2%". This lets stored numbers with slashes, dashes or spaces still match.
        For i = 1 To mLen
            mStr = mStr + Mid(mCallNumber, i, 1) + "%"
        Next
        ' The pattern also starts with %, so the digits may appear anywhere in the number. Only
        ' the first row returned is used, and with no ORDER BY its choice among several matches is
        ' left to the database.
        mSQL = "Select * from Kunden where Kunde_Telefon like '%" & mStr & "'"
        mRS = mod_Main.ReceiveSQL(mSQL)
        If mRS.EOF = False Then
            mVorname = mNull(mRS.Fields("Kunde_Vorname").Value)
            mNachname = mNull(mRS.Fields("Kunde_Nachname").Value)
            mName = mNull(mRS.Fields("Kunde_Name").Value)
            mAlsMitarbeiter = "0" + mNull(mRS.Fields("Kunde_AlsMitarbeiter").Value)
            mKundeDeaktiviert = "0" + mNull(mRS.Fields("Kunde_Deaktiviert").Value)
            mKundeIstAdministrator = "0" + mNull(mRS.Fields("Kunde_IstAdministrator").Value)
            mTelefon = mNull(mRS.Fields("Kunde_Telefon").Value)
            mMail = mNull(mRS.Fields("Kunde_Mail").Value)
            mFax = mNull(mRS.Fields("Kunde_Fax").Value)
            mHandy = mNull(mRS.Fields("Kunde_Handy").Value)
            mStrasse = mNull(mRS.Fields("Kunde_Strasse").Value)
            mWohnort = mNull(mRS.Fields("Kunde_Wohnort").Value)
            mPLZ = mNull(mRS.Fields("Kunde_PLZ").Value)
            mKunden_ID = mRS.Fields("Kunde_ID").Value
            mKundeBemerkung = mNull(mRS.Fields("Kunde_Bemerkung").Value)
            mKundeNotiz = mNull(mRS.Fields("Kunde_Notiz").Value)
            mmGuid = mNull(mRS.Fields("Kunde_GUID").Value)
            mKunde_Angelegt_Am = mNull(mRS.Fields("Kunde_Angelegt_Am").Value)
            mKennwort = mNull(mRS.Fields("Kunde_Kennwort").Value)

        Else
            mKunden_ID = 0
        End If
        mRS.Close()
        mRS = Nothing
    End Function
End Class
