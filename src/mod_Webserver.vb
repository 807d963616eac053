''' <summary>
''' Builds HTML fragments as strings for the web pages: select lists from a table or a number range,
''' input fields, customer datalist options, room occupancy bars and document links. Each database
''' helper opens a recordset with ReceiveSQL, appends markup row by row until EOF, then closes it.
''' Customer options end in "#ID#", which GetKundeIDFromWeb parses back into the numeric ID after a
''' form post.
''' </summary>
Module mod_Webserver

    Public Function HTMLDropdownLoad(mFieldNameHTML As String, mTableName As String, mFieldName As String, mFieldID As String, Optional mOrderbyFieldname As String = "", Optional mOrderBySort As String = "asc") As String
        Dim mRS As New ADODB.Recordset
        ' The caller supplies the table and column names, which go into the SQL as text. The ORDER
        ' BY clause is added only when a sort field is given.
        Dim sSQl As String = "Select * from " & mTableName
        If mOrderbyFieldname <> "" Then sSQl = sSQl & " order by " & mOrderbyFieldname & " " & mOrderBySort
        mRS = ReceiveSQL(sSQl)
        Dim mDropdown As String
        mDropdown = "<select class='select' name='" & mFieldNameHTML & "'>"
        Do Until mRS.EOF
            mDropdown = mDropdown & "<option value='" & mRS.Fields(mFieldID).Value & "'>" & mRS.Fields(mFieldName).Value & "</option>"
            mRS.MoveNext()
        Loop
        mDropdown = mDropdown & "</select>"
        mRS.Close()
        Return mDropdown
    End Function
    ''' <summary>
    ''' Lists every integer from mMin to mMax inclusive and marks mStandard as selected. For
    ''' example, (1, 3, 2) yields options 1, 2 (selected) and 3. If mMin is greater than mMax, the
    ''' select is empty.
    ''' </summary>
    Public Function HTMLDropdownCounterLoad(mFieldNameHTML As String, mMin As Long, mMax As Long, mStandard As Long) As String
        Dim mDropdown As String = "<select class='select' name='" & mFieldNameHTML & "'>"
        Dim mSelected As String
        For I As Long = mMin To mMax
            If mStandard = I Then
                mSelected = "selected"
            Else
                mSelected = ""
            End If
            mDropdown = mDropdown & "<option " & mSelected & " value='" & I & "'>" & I & "</option>"
        Next
        mDropdown = mDropdown & "</select>"
        Return mDropdown
    End Function
    Public Function HTMLTextBoxLoad(mFieldNameHTML As String, Optional mText As String = "") As String
        ' Unlike HTMLOnlyTextBoxLoad, the list attribute ties this box to a datalist with id
        ' Kundenliste.
        Dim mInput As String = "<input list='Kundenliste' type='text'  name='" & mFieldNameHTML & "' class='text' value='" & mText & "'>"
        Return mInput
    End Function
    Public Function HTMLOnlyTextBoxLoad(mFieldNameHTML As String, Optional mText As String = "") As String
        Dim mInput As String = "<input type='text'  name='" & mFieldNameHTML & "' class='text' value='" & mText & "'>"
        Return mInput
    End Function
    Public Function HTMLTextTimeBoxLoad(mFieldNameHTML As String, Optional mText As String = "") As String
        Dim mInput As String = "<input type='time'  name='" & mFieldNameHTML & "' class='text' value='" & mText & "'>"
        Return mInput
    End Function
    Public Function HTMLButtonSubmitLoad(mFieldNameHTML As String, Optional mText As String = "") As String
        Dim mInput As String = "<input type='submit' name='" & mFieldNameHTML & "' class='button' value='" & mText & "'>"
        Return mInput
    End Function
    Public Function HTMLCheckedLoad(mFieldNameHTML As String, Optional mText As String = "", Optional mChecked As Boolean = False) As String
        Dim mInput As String
        Dim mCheckedOk As String
        ' The "checked" attribute is appended only when mChecked is True. Otherwise mCheckedOk
        ' stays Nothing and adds no text.
        If mChecked = True Then
            mCheckedOk = "checked"
        End If
        mInput = "<input type='checkbox' " & mChecked & " name='" & mFieldNameHTML & "' class='button' value='" & mText & "' " & mCheckedOk & ">"
        Return mInput
    End Function
    ''' <summary>
    ''' Returns datalist options for active customers, either employees or non-employees, sorted by
    ''' last name. Both branches below build the same option text.
    ''' </summary>
    Function GetKundenliste(Optional mGetMitarbeiter As Boolean = False) As String
        Dim sSQL As String
        Dim mRS As New ADODB.Recordset
        Dim mKundenliste As String
        If mGetMitarbeiter = True Then
            sSQL = "Select * from Kunden where Kunde_AlsMitarbeiter=1 and Kunde_Deaktiviert=0 order by Kunde_Nachname asc"
            mRS = ReceiveSQL(sSQL)
        Else
            sSQL = "Select * from Kunden where Kunde_AlsMitarbeiter=0 and Kunde_Deaktiviert=0 order by Kunde_Nachname asc"
            mRS = ReceiveSQL(sSQL)
        End If

        Do Until mRS.EOF
            If mGetMitarbeiter = True Then
                mKundenliste = mKundenliste & "<option value='" & Web.HttpUtility.HtmlEncode(mRS.Fields("Kunde_Name").Value & " - " & mRS.Fields("Kunde_Wohnort").Value & " - " & mRS.Fields("Kunde_Strasse").Value) & " - #" & mRS.Fields("Kunde_ID").Value & "#' />"
            Else
                mKundenliste = mKundenliste & "<option value='" & Web.HttpUtility.HtmlEncode(mRS.Fields("Kunde_Name").Value & " - " & mRS.Fields("Kunde_Wohnort").Value & " - " & mRS.Fields("Kunde_Strasse").Value) & " - #" & mRS.Fields("Kunde_ID").Value & "#' />"
            End If
            ' Removes the gap left by an empty middle field. Name "X", an empty town and street
            ' "Y" give "X -  - Y - #7#", which becomes "X Y - #7#". The replace runs over the
            ' whole accumulated string on each row.
            mKundenliste = Replace(mKundenliste, " -  -", "")
            mRS.MoveNext()
        Loop


        mRS.Close()
        mRS = Nothing
        Return mKundenliste
    End Function
    ''' <summary>
    ''' Splitting "X - Y - #7#" on "#" gives three parts, so the upper bound is 2, and the middle
    ''' part "7" is returned. Any other shape, including text that contains a further "#", or a
    ''' non-numeric middle part, returns 0.
    ''' </summary>
    Function GetKundeIDFromWeb(mKundeString As String) As Long
        Dim mKundenTemp As String = mKundeString

        Dim mArray() As String
        mArray = Split(mKundenTemp, "#")
        If UBound(mArray) = 2 Then
            mKundenTemp = mArray(1)
            If IsNumeric(mKundenTemp) Then
                Return mKundenTemp
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Builds one progress bar per room, in Raum_Sortierung order. Each Raum runs its own load
    ''' query and a day-mode occupancy query. The bar value is capacity minus free places: a maximum
    ''' of 40 with 15 free shows 25 of 40.
    ''' </summary>
    Function HTMLProgressbarRäume(mDate As Date) As String
        Dim mRäumeHTML As String
        Dim sSQL As String = "Select * from StammdatenRaum order by Raum_Sortierung asc"
        Dim mRS As New ADODB.Recordset
        mRS = ReceiveSQL(sSQL)
        Do Until mRS.EOF
            Dim mRaum As New Raum(mRS.Fields("Raum_ID").Value)
            Dim mFreiePlätze As Long = mRaum.Raum_FreiePlätze(mDate)
            mRäumeHTML = mRäumeHTML & "<progress style='width:100px;' value='" & mRaum.Raum_MaxPersonen - mFreiePlätze & "' max='" & mRaum.Raum_MaxPersonen & "'></progress>&nbsp;<font style='font-family:Arial;font-size:12px;'>" & mRaum.Raum_Bezeichnung & "</font><br>"
            mRaum = Nothing
            mRS.MoveNext()
        Loop
        mRS.Close()
        mRS = Nothing
        Return mRäumeHTML
    End Function
    ''' <summary>
    ''' CLng throws on a non-numeric ID. Each active document becomes a link made of its escaped
    ''' name plus "?DID=" and its ID, with a type attribute derived from the name's extension.
    ''' </summary>
    Function LoadDokuments(mTermin_ID As String) As String
        Dim mDokumentenHTML As String
        Dim mDokuments As New ADODB.Recordset
        Dim mSQLDoku As String = "Select * from DokumenteView where Termin_ID=" & CLng(mTermin_ID) & " and Dokument_Deaktiviert=0"
        mDokuments = ReceiveSQL(mSQLDoku)
        Do Until mDokuments.EOF
            mDokumentenHTML = mDokumentenHTML & "<A HREF='" & Uri.EscapeDataString(mDokuments.Fields("Dokument_Name").Value) & "?DID=" & mDokuments.Fields("Dokument_ID").Value & "' type='" & GetContentType(mDokuments.Fields("Dokument_Name").Value) & "'><FONT FACE='Arial' SIZE=2>" & Web.HttpUtility.HtmlEncode(mDokuments.Fields("Dokument_Name").Value) & "</FONT></A>&nbsp;&nbsp;"
            mDokuments.MoveNext()
        Loop
        mDokuments.Close()
        mDokuments = Nothing
        Return mDokumentenHTML
    End Function

    Function GetContentType(mExt As String) As String
        Dim mContentType As String
        Dim mExtTemp As String = mExt
        ' Only the text from the last dot on counts. "Plan.V2.PDF" gives ".pdf", which maps to
        ' application/pdf. A name without a dot, or with an unlisted extension, returns Nothing,
        ' because mContentType is never assigned.
        Dim mPunkt As Integer = InStrRev(mExtTemp, ".")
        If mPunkt = 0 Then Return mContentType
        mExtTemp = Trim(LCase(Mid(mExtTemp, mPunkt)))
        If mExtTemp = ".css" Then
            mContentType = "text/css"
        End If
        If mExtTemp = ".htm" Or mExtTemp = ".html" Then
            mContentType = "text/html"
        End If
        If mExtTemp = ".png" Then
            mContentType = "image/png"
        End If
        If mExtTemp = ".jpg" Or mExtTemp = ".jpeg" Then
            mContentType = "image/jpeg"
        End If
        If mExtTemp = ".xls" Or mExtTemp = ".xlsx" Then
            mContentType = "application/msexcel"
        End If
        If mExtTemp = ".doc" Or mExtTemp = ".docx" Then
            mContentType = "application/msword"
        End If
        If mExtTemp = ".pdf" Then
            mContentType = "application/pdf"
        End If
        If mExtTemp = ".txt" Then
            mContentType = "text/plain"
        End If
        Return mContentType
    End Function
End Module
